' Owner-drawn ListView that paints each item as a filled cell with an inset border and its text
' centred both ways. DrawItem receives the Graphics and the item index, while the StringFormat and
' font are set once in the constructor.
Imports System.Windows, System.Windows.Forms, System.Drawing
Public Class clsListViewPianificazioni
	Inherits OwnerDrawnListView

	Private _format As New StringFormat
	Private _font As System.Drawing.Font

	Public Sub New()
		_format.Alignment = StringAlignment.Center
		_format.LineAlignment = StringAlignment.Center
		' The font is captured here, so later changes to Font do not affect drawn text.
		_font = Me.Font
	End Sub

	Protected Overrides Sub DrawItem(ByVal g As System.Drawing.Graphics, ByVal index As Integer)
		'individua l'item
		Dim MyItem As ListViewItem = Me.Items(index)
		'definisce il rettangolo
		Dim bounds As New RectangleF(MyItem.Bounds.X, MyItem.Bounds.Y, MyItem.Bounds.Width, MyItem.Bounds.Height)
		'crea pennelli per l'item
		Dim brush As New SolidBrush(Me.BackColor)
		Dim newbrush As New SolidBrush(System.Drawing.SystemColors.ActiveCaption)

		'riempimento in base al selezionato
		If MyItem.Selected Then
			g.FillRectangle(newbrush, bounds)
		Else
			g.FillRectangle(brush, bounds)
		End If

		'definisce un rettangolo
		bounds.Inflate(-5, -5) 'interno al precedente
		'definisce immagine e rettangolo
		If MyItem.Selected Then
			g.DrawRectangle(SystemPens.Highlight, New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height))
			' The border sits 5 px inside the cell and the text box is shifted 2 px further right
			' and down: an item at 0,0 sized 100x40 gets its border at 5,5 sized 90x30 and its
			' text box at 7,7 sized 90x30.
			bounds.Offset(2, 2)
			g.DrawString(MyItem.Text, _font, New SolidBrush(Color.WhiteSmoke), bounds, _format)
		Else
			g.DrawRectangle(SystemPens.Control, New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height))
			bounds.Offset(2, 2)
			g.DrawString(MyItem.Text, _font, New SolidBrush(Color.Black), bounds, _format)

		End If
		brush.Dispose()
	End Sub
End Class
