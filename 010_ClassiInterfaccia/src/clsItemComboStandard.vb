''' <summary>
''' Pairs a key with display text. ToString returns only the text, so a list showing items through
''' ToString displays the text while Id carries the key.
''' </summary>
Public Class clsItemComboStandard
    Private oID As Object = Nothing
    Private cText As String = ""
    Public Sub New()

    End Sub
    Public Sub New(Id As Object, Text As String)
        Me.Id = Id
        Me.Text = Text
    End Sub
    Public Property Id As Object
        Get
            Return oID
        End Get
        Set(value As Object)
            oID = value
        End Set
    End Property
    Public Property Text As String
        Get
            Return cText
        End Get
        Set(value As String)
            cText = value
        End Set
    End Property

    Overrides Function ToString() As String
        Return cText
    End Function
End Class
