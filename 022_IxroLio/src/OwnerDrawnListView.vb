''' <summary>
''' A ListView whose items are painted by the subclass: OwnerDraw is on and every item's draw
''' request is handed to DrawItem with the item's index.
''' </summary>
Public MustInherit Class OwnerDrawnListView
	Inherits System.Windows.Forms.ListView

	Public Sub New()
		MyBase.New()
		Me.OwnerDraw = True
	End Sub

	Protected Shadows MustOverride Sub DrawItem(ByVal g As System.Drawing.Graphics, ByVal index As Integer)

	Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawListViewItemEventArgs)
		DrawItem(e.Graphics, e.ItemIndex)
		MyBase.OnDrawItem(e)
	End Sub
End Class
