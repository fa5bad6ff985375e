''' <summary>
''' The buttons dock left, so the control added last sits leftmost.
''' </summary>
Public Class usrTopMenuArticoli

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

End Class
