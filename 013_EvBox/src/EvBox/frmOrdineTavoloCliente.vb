Namespace EvBox
Public Class frmOrdineTavoloCliente
    ''' <summary>
    ''' Stays empty unless a button was pressed; read it only after ShowDialog returns OK.
    ''' </summary>
    Public TipoOrdine As String = ""
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Private Sub btnTavolo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavolo.Click
        TipoOrdine = "TAVOLO"
        ' Setting DialogResult closes the modal dialog.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCliente.Click
        TipoOrdine = "CLIENTE"
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
