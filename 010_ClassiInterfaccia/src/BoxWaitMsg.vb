''' <summary>
''' The wait box as the screens call it: WaitMessage shows frmWaitMessage with a title and a
''' message, or updates the one already shown; Close ends it.
''' </summary>
Public Class BoxWaitMsg
    Inherits frmWaitMessage

    Public Sub WaitMessage(ByVal Title As String, ByVal Message As String)
        Me.Title = Title
        Me.Message = Message
        If Not Visible Then Show()
        Refresh()
    End Sub
End Class
