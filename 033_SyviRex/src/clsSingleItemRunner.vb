''' <summary>
''' ListView item that wraps a clsRunner. Setting Runner also sets the item text to the runner's
''' Name, so a Nothing runner throws.
''' </summary>
Public Class clsSingleItemRunner
    Inherits System.Windows.Forms.ListViewItem

    Private oRunner As clsRunner

    Sub New(ByVal oRunner As clsRunner)
        Me.Runner = oRunner
    End Sub

    Public Property Runner() As clsRunner
        Get
            Return oRunner
        End Get
        Set(ByVal Value As clsRunner)
            oRunner = Value
            Me.Text = oRunner.Name
        End Set
    End Property

End Class
