''' <summary>
''' ListView item that carries a TNS name with its user and password, and shows the name with image
''' index 0. The one-argument constructor reuses the name as both user and password.
''' </summary>
Public Class clsItemTns
    Inherits System.Windows.Forms.ListViewItem

    Public TnsName As String = ""
    Public User As String = ""
    Public Password As String = ""

    Sub New(ByVal TnsName As String)
        Me.ImageIndex = 0
        Me.TnsName = TnsName
        Me.User = TnsName
        Me.Password = TnsName
        Me.Text = TnsName
    End Sub

    Sub New(ByVal TnsName As String, ByVal User As String, ByVal Password As String)
        Me.ImageIndex = 0
        Me.TnsName = TnsName
        Me.User = User
        Me.Password = Password
        Me.Text = TnsName
    End Sub


End Class
