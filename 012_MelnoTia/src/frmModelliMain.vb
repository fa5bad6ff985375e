' Menu form that keeps the connection and table type given to its constructor and passes them to
' the dialogs its buttons open. Each dialog is shown modally, then closed and disposed before the
' handler returns.
#Region " Imports "

Imports ClassiInterfaccia

#End Region

Public Class frmModelliMain
    Inherits frmBase

    Private oConnection As Priradex.Data.IConnection = Nothing
    Private TipoTabella As String = ""

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal TipoTabella As String)

        ' Chiamata richiesta da Progettazione 
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata di InizializeComponent()
        oConnection = Connection
        Me.TipoTabella = TipoTabella
    End Sub

    Private Sub btnTipoDato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTipoDato.Click

    End Sub

    Private Sub btnProprieta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProprieta.Click
        ' apri maschera proprietà
        Dim oFrm As New frmNomiProprieta(oConnection, TipoTabella)
        oFrm.ShowDialog()
        oFrm.Close()
        oFrm.Dispose()
        oFrm = Nothing
    End Sub

    Private Sub btnModelli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModelli.Click
        ' apri maschera modelli
        Dim ofrm As New frmNomiModelli(oConnection, "LISTINI")
        ofrm.ShowDialog()
        ofrm.Close()
        ofrm.Dispose()
        ofrm = Nothing
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' If this form was shown modally, setting DialogResult closes it and returns OK to the
        ' caller.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
