Namespace EvBox
''' <summary>
''' Top and bottom edge of the receipt view (usrViewScontrino): a panel shaded from the receipt
''' colour to the background; Reverse turns the shading upside down for the bottom edge.
''' </summary>
Public Class clsPanelTopScontrino
    Inherits Panel

    Private lReverse As Boolean = False

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub

    Public Property Reverse() As Boolean
        Get
            Return lReverse
        End Get
        Set(ByVal value As Boolean)
            lReverse = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If Me.Width <= 0 OrElse Me.Height <= 0 Then Return
        Dim c1 As Color = Me.BackColor
        Dim c2 As Color = If(Me.Parent IsNot Nothing, Me.Parent.BackColor, Color.White)
        Using oBrush As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, If(lReverse, c2, c1), If(lReverse, c1, c2), Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(oBrush, Me.ClientRectangle)
        End Using
    End Sub
End Class

''' <summary>
''' The panel that holds the receipt's row controls (usrViewRigaScontrino), drawn double-buffered.
''' </summary>
Public Class clsPanelContainerRigheScontrino
    Inherits Panel

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
End Class
End Namespace
