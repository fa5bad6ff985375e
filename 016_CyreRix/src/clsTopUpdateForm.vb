''' <summary>
''' Title strip of the update window: shows Caption and moves its form when dragged.
''' </summary>
Public Class clsTopUpdateForm
    Inherits Label

    Private pDrag As Point = Point.Empty

    Public Property Caption As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Public Sub New()
        Me.TextAlign = ContentAlignment.MiddleLeft
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' The press point, in label coordinates, is the reference for the drag.
        If e.Button = MouseButtons.Left Then pDrag = e.Location
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If e.Button = MouseButtons.Left AndAlso Me.FindForm IsNot Nothing Then
            ' Moves the form by the cursor's drift from the press point. The label moves with the
            ' form, so the offset falls back to zero after each move.
            Me.FindForm.Location += New Size(e.X - pDrag.X, e.Y - pDrag.Y)
        End If
    End Sub
End Class
