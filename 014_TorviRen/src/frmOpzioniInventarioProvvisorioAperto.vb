' Shows a warning dialog for when a provisional inventory is open and the user is about to insert
' a document of a given type, and explains the two ways to proceed. The constructor stores the
' connection and document type, then InitLabels reads the provisional inventory date and fills the
' #DATA# and #TIPO_DOC# markers in all label texts. Each action button asks for confirmation,
' records the choice in TipoOperazione and sets DialogResult, so the caller reads TipoOperazione
' after the form closes.
Imports ClassiArticolo.ClassiArticoli

Public Class frmOpzioniInventarioProvvisorioAperto
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Used only by InitLabels to read the date of the open provisional inventory.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private nIdTipDocInsert As clsDocumento.DefTipiDocumento

    ''' <summary>
    ''' Choice read by the caller after the dialog closes: CONFERMA_DEFINITIVO, ELIMINA_PROVVISORIO
    ''' or EXIT; it stays EXIT if the form closes without a confirmed choice.
    ''' </summary>
    Public TipoOperazione As String = "EXIT"

    ''' <summary>
    ''' Both fields are assigned before InitLabels runs, because InitLabels reads them.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdTipDocInsert As clsDocumento.DefTipiDocumento)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        oConnection = Connection
        nIdTipDocInsert = IdTipDocInsert
        InitLabels()
        Exit Sub
    End Sub
    Private Sub InitLabels()
        Dim strConfermaDefinitivo As String = ""
        Dim strEliminaProvvisorio As String = ""

        ' Date of the open provisional inventory; a default Date value is treated below as no date
        ' found.
        Dim DataProvvisorio As Date = ClassiArticolo.ClassiArticoli.clsTipoDocumento.GetDataIdDocInventarioProvvisorioAperto(oConnection, 0)
        Dim DataInFormato As String = ""
        lblTitle.Text = "Attenzione !!! Inventario Provvisorio Aperto"
        ' Comparing with Nothing tests against the default Date value; a real date is shown as
        ' long date plus long time, and the title gains a line "alla data" followed by that text.
        If DataProvvisorio <> Nothing Then
            DataInFormato = DataProvvisorio.ToLongDateString + " " + DataProvvisorio.ToLongTimeString
            lblTitle.Text = lblTitle.Text.Replace("#DATA#", DataInFormato)
            lblTitle.Text += vbCrLf + "alla data " + DataInFormato
        Else
            ' Without a date the option text later reads "alla data del Provvisorio." instead of a
            ' timestamp.
            DataInFormato = "del Provvisorio."
        End If
        lblTitle.Text += vbCrLf + "E' possibile inserire una nuova #TIPO_DOC#"
        lblTitle.Text += vbCrLf + "scegliendo una delle due possibilità che seguono:"

        ' Replace binds to the last literal only, which is the one holding #DATA#; #TIPO_DOC# is
        ' left for the Select Case below.
        strConfermaDefinitivo = "Se la #TIPO_DOC# NON DEVE rientrare nei conteggi" + vbCrLf + "dell'Inventario Provvisorio perchè realmente successiva," + vbCrLf + _
                                            "prima creare l'Inventario DEFINITIVO alla data #DATA#".Replace("#DATA#", DataInFormato)

        strEliminaProvvisorio = "Se la #TIPO_DOC# DEVE rientrare nei conteggi" + vbCrLf + "dell'Inventario Provvisorio occorre:" + vbCrLf + _
                                "- eliminare l'Inventario Provvisorio mantenendo solo le quantità contate," + vbCrLf + _
                                "- inserire la #TIPO_DOC# con data appena successiva al Provvisorio," + vbCrLf + _
                                "- creare di nuovo l'Inventario Provvisorio" + vbCrLf + "  (Dove verranno proposte le quantità contate in precedenza)"


        ' Puts the document name in place of #TIPO_DOC# in the title and both option texts; any
        ' other type leaves the markers in the text as they are.
        Select Case nIdTipDocInsert
            Case clsDocumento.DefTipiDocumento.clsDocumento_BollaEntrata
                strConfermaDefinitivo = strConfermaDefinitivo.Replace("#TIPO_DOC#", "Bolla di Entrata")
                strEliminaProvvisorio = strEliminaProvvisorio.Replace("#TIPO_DOC#", "Bolla di Entrata")
                lblTitle.Text = lblTitle.Text.Replace("#TIPO_DOC#", "Bolla di Entrata")

            Case clsDocumento.DefTipiDocumento.clsDocumento_BollaReso
                strConfermaDefinitivo = strConfermaDefinitivo.Replace("#TIPO_DOC#", "Bolla di Reso")
                strEliminaProvvisorio = strEliminaProvvisorio.Replace("#TIPO_DOC#", "Bolla di Reso")
                lblTitle.Text = lblTitle.Text.Replace("#TIPO_DOC#", "Bolla di Reso")

            Case clsDocumento.DefTipiDocumento.clsDocumento_BollaUscita
                strConfermaDefinitivo = strConfermaDefinitivo.Replace("#TIPO_DOC#", "Bolla di Uscita")
                strEliminaProvvisorio = strEliminaProvvisorio.Replace("#TIPO_DOC#", "Bolla di Uscita")
                lblTitle.Text = lblTitle.Text.Replace("#TIPO_DOC#", "Bolla di Uscita")

            Case clsDocumento.DefTipiDocumento.clsDocumento_BollaUscitaDanni
                strConfermaDefinitivo = strConfermaDefinitivo.Replace("#TIPO_DOC#", "Bolla di Uscita per Danni")
                strEliminaProvvisorio = strEliminaProvvisorio.Replace("#TIPO_DOC#", "Bolla di Uscita per Danni")
                lblTitle.Text = lblTitle.Text.Replace("#TIPO_DOC#", "Bolla per Danni")

            Case clsDocumento.DefTipiDocumento.clsDocumento_BollaTrasferimento
                strConfermaDefinitivo = strConfermaDefinitivo.Replace("#TIPO_DOC#", "Bolla di Trasferimento")
                strEliminaProvvisorio = strEliminaProvvisorio.Replace("#TIPO_DOC#", "Bolla di Trasferimento")
                lblTitle.Text = lblTitle.Text.Replace("#TIPO_DOC#", "Bolla di Trasferimento")


        End Select

        lblConfermaDefinitivo.Text = strConfermaDefinitivo
        lblEliminaProvvisorio.Text = strEliminaProvvisorio


    End Sub

    ''' <summary>
    ''' Only a Yes in the confirmation box sets the choice and DialogResult OK, which closes the
    ''' modal form; No leaves the form open and TipoOperazione unchanged.
    ''' </summary>
    Private Sub btnConfermaDefinitivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfermaDefinitivo.Click
        If ClassiInterfaccia.BoxMsgBox.Message(btnConfermaDefinitivo.Text + vbCrLf + lblConfermaDefinitivo.Text + vbCrLf + "CONFERMARE ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
            TipoOperazione = "CONFERMA_DEFINITIVO"
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation flow as the definitive option, but it records ELIMINA_PROVVISORIO.
    ''' </summary>
    Private Sub btnEliminaProvvisorio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminaProvvisorio.Click
        If ClassiInterfaccia.BoxMsgBox.Message(btnEliminaProvvisorio.Text + vbCrLf + lblEliminaProvvisorio.Text + vbCrLf + "CONFERMARE ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
            TipoOperazione = "ELIMINA_PROVVISORIO"
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Returns Abort rather than OK, so the caller can tell leaving apart from a confirmed choice
    ''' without reading TipoOperazione.
    ''' </summary>
    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        TipoOperazione = "EXIT"
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub
End Class
