Public Class frmBrowserView
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' New Uri accepts only an absolute address. A relative, malformed or Nothing value throws
    ''' here.
    ''' </summary>
    Public WriteOnly Property Url() As String
        Set(ByVal value As String)
            WebBrowser.Navigate(New Uri(value))
        End Set
    End Property

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
    
    End Sub
End Class
