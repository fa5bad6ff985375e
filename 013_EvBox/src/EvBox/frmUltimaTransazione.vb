' Shows the last receipt issued by this workstation and, when a cinema till is set, the last
' ticket sale, then works out change on whichever totals the operator ticks. On first activation a
' worker thread reads both databases into the form's fields. After each group of reads it calls
' UpdateValues, which moves onto the UI thread to refresh labels and layout. The close button,
' keypad and checkboxes are only enabled once lLoading is false at the end of the load. Keypad
' presses build nPagato, and RicalcolaTotali recomputes total and change from the checkboxes.
Imports ClassiInterfaccia
Imports System.Threading
Imports Priradex.Data

Namespace EvBox
Public Class frmUltimaTransazione

    'VarGlobali
    Private nIdPostazione As Long = 0
    Private nIdCassaCinema As Long = 0

    ''' <summary>
    ''' Receipt figures are written by the worker thread and read by UpdateValues on the UI thread;
    ''' each keeps its initial value when no document is found.
    ''' </summary>
    Private nImportoScontrino As Decimal = 0
    Private dDataScontrino As Date = Date.MinValue
    Private nPagatoScontrino As Decimal = 0
    Private nRestoScontrino As Decimal = 0

    ''' <summary>
    ''' Ticket figures come from the cinema connection and stay at 0 / MinValue when the cinema
    ''' lookup is skipped.
    ''' </summary>
    Private dDataBiglietti As Date = Date.MinValue
    Private lFlagTransazioni As Boolean = False
    Private nMaxIdVend As Long = 0
    Private nImportoBiglietti As Decimal = 0

    ''' <summary>
    ''' Amount tendered, typed on the numeric keypad.
    ''' </summary>
    Private nPagato As Decimal = 0

    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag limits the load to the first
    ''' activation.
    ''' </summary>
    Private lFirstTime As Boolean = True
    Private oClientPc As ClientPC
    Private oConnection As IConnection
    Private oConnectionCinema As IConnection
    ''' <summary>
    ''' Keypad entry state: 0 means digits extend the integer part, 1 means the point was pressed
    ''' and the next digit becomes tenths, and 2 means tenths exist and a further digit is appended
    ''' after them.
    ''' </summary>
    Private nDecimal As Integer = 0
    ''' <summary>
    ''' While true, UpdateValues refreshes figures but leaves the input controls as they are.
    ''' </summary>
    Private lLoading As Boolean = True

    Public Sub New(ByVal oClientPc As ClientPC, ByVal oConnection As IConnection, ByVal oConnectionCinema As IConnection)

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        Me.oClientPc = oClientPc
        Me.oConnection = oConnection
        Me.oConnectionCinema = oConnectionCinema
        UsrKeyboardNumeric.SetTastoINVIO(".", ",")
        AddHandler UsrKeyboardNumeric.ButtonPressed, AddressOf CaptureNumberPressed
        pnlEvolution.Visible = True
        pnlCINEMA.Visible = False

        ' The cinema panel is hidden at this point, so the first width covers only the Evolution
        ' and calculator panels; UpdateValues widens the form later.
        Width = Padding.Horizontal + pnlEvolution.Width + IIf(pnlCINEMA.Visible, pnlCINEMA.Width, 0) + pnlCALC.Width
        pnlMsg.Location = New Point((Width - pnlMsg.Width) / 2, (Height - pnlMsg.Height) / 2)
    End Sub

    ''' <summary>
    ''' Digits are appended as text and parsed back. Example: 12 then "5" gives 125; "." then "3"
    ''' gives 125 + 0.3 = 125.3 and state 2; "7" then gives "125.3" &amp; "7" = 125.37.
    ''' </summary>
    Private Sub CaptureNumberPressed(ByVal oUsrTasto As usrTasto)
        Dim sNumberPressed As String = oUsrTasto.ValueChar
        If "0123456789".Contains(sNumberPressed) Then
            If nDecimal = 0 Then
                nPagato = Decimal.Parse(nPagato.ToString("#0") + sNumberPressed)
            ElseIf nDecimal = 1 Then
                nPagato = Decimal.Parse(nPagato.ToString("#0")) + (Decimal.Parse(sNumberPressed) / 10)
                nDecimal = 2
            ElseIf nDecimal = 2 Then
                nPagato = Decimal.Parse(nPagato.ToString("#0.0") + sNumberPressed)
            End If
        ElseIf oUsrTasto.ValueText.Trim.ToUpper = "CANC" Then
            nPagato = 0
            nDecimal = 0
        ElseIf oUsrTasto.ValueChar.Trim.ToUpper = "." Then
            ' A second "." with no digit moves straight to state 2, so 125, ".", "." and "7" give
            ' 125.07.
            nDecimal = Math.Min(nDecimal + 1, 2)
        End If
        ' Every key, including ones that change nothing, refreshes the paid and change labels.
        RicalcolaTotali()
    End Sub

    Private Sub frmUltimaTransazione_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lFirstTime Then
            ' Lets the form paint before UpdateValues runs and the worker thread starts.
            My.Application.DoEvents()
            lFirstTime = False
            UpdateValues()
            ' The queries run off the UI thread so the form stays responsive; results reach the
            ' screen only through UpdateValues.
            Dim oThread As New Thread(AddressOf InitUltimaTransazione)
            oThread.Start()
        End If
    End Sub

    Private Sub btnCloseResto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseResto.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and fills the form's fields in stages, calling UpdateValues after
    ''' the receipt stage and the ticket stage. Any exception ends the load quietly and keeps the
    ''' values read so far, and lLoading is cleared anyway so the form becomes usable.
    ''' </summary>
    Private Sub InitUltimaTransazione()
        Dim nIdPostazione As Long = Me.oClientPc.ClientID
        Dim nIdCassaCinema As Long = Me.oClientPc.ClientIdCinema
        Try
            Dim sSQL As String = ""
            Dim oRecordSet As IRecordSet = Nothing

            'Recupero ultimo idDoc inserito dalla postazione
            sSQL = "select max(IDDOC) as IDDOC from DOCUMENTI where IDPOSTAZIONE = :pIDPOSTAZIONE and IDTIP_DOC = 10"
            oRecordSet = oConnection.ExecuteQuery(sSQL, New clsParameters(":pIDPOSTAZIONE", nIdPostazione))
            ' Latest document of type 10 for this workstation; 0 when none exists, which skips the
            ' receipt queries.
            Dim nMaxIdDoc As Long = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("iddoc").IsNull, oRecordSet.Fields("iddoc").Value, 0)
            oRecordSet.Close()
            If nMaxIdDoc > 0 Then
                'Recupero Importo Objetto Evolution
                sSQL = "select IMPORTO_SCONTATO, DATA_INS from DOCUMENTI where IDDOC = :pIDDOC"
                oRecordSet = oConnection.ExecuteQuery(sSQL, New clsParameters(":pIDDOC", nMaxIdDoc))
                nImportoScontrino = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("importo_scontato").IsNull, oRecordSet.Fields("importo_scontato").Value, 0)
                dDataScontrino = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("data_ins").IsNull, oRecordSet.Fields("data_ins").Value, Date.MinValue)
                oRecordSet.Close()

                'Recupero Pagamenti
                sSQL = "select sum(P.IMPORTO) as IMPORTO, SUM(RESTO) as RESTO from SCADENZE S, PAGAMENTI P, MOD_PAG MP where MP.TIPO = 'C' and S.IDDOC = :pIDDOC and P.IDSCAD = S.IDSCAD and P.IDMOD_PAG = MP.IDMOD_PAG"
                oRecordSet = oConnection.ExecuteQuery(sSQL, New clsParameters(":pIDDOC", nMaxIdDoc))
                nPagatoScontrino = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("importo").IsNull, oRecordSet.Fields("importo").Value, 0)
                nRestoScontrino = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("resto").IsNull, oRecordSet.Fields("resto").Value, 0)
                oRecordSet.Close()
            End If
            UpdateValues()
            Dim nIdTransaction As Long = 0
            ' The cinema stage needs a till id, a connection object and an open connection;
            ' otherwise the ticket figures stay at their defaults.
            If nIdCassaCinema > 0 Then
                If oConnectionCinema IsNot Nothing Then
                    If oConnectionCinema.State = ConnectionState.Open Then
                        'Recupero idVend piu' alto della cassa corrente
                        sSQL = "select MAX(IDVEND) as IDVEND from VENDITE where IDCASSA = :pIDCASSA"
                        oRecordSet = oConnectionCinema.ExecuteQuery(sSQL, New clsParameters(":pIDCASSA", nIdCassaCinema))
                        nMaxIdVend = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("idvend").IsNull, oRecordSet.Fields("idvend").Value, 0)
                        oRecordSet.Close()
                        If nMaxIdVend > 0 Then
                            'Verifico se è abilitata la transazione dell'utente
                            sSQL = "select * from PARAMETRI_CASSA where PROPERTY_NAME = 'ABILITAZIONE_TRANSAZIONI' and PROPERTY_VALUE = 'ABILITATO'"
                            oRecordSet = oConnectionCinema.ExecuteQuery(sSQL)
                            Dim lAbilitaTransazione As Boolean = Not oRecordSet.EOF
                            oRecordSet.Close()
                            If lAbilitaTransazione Then
                                'Recupero idTransaction
                                sSQL = "select IDTRANSACTION from TRANSACTION where IDVEND = :pIDVEND"
                                oRecordSet = oConnectionCinema.ExecuteQuery(sSQL, New clsParameters(":pIDVEND", nMaxIdVend))
                                nIdTransaction = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("idtransaction").IsNull, oRecordSet.Fields("idtransaction").Value, 0)
                                oRecordSet.Close()
                            End If
                            'Recupero vendita biglietti/abbonamenti
                            sSQL = "select MAX(V.DATA_EMI) as DATA_EMI, SUM(B.PREZZO_LORDO + DECODE(V.TIPO, 'P',B.DIR_PREN,'K',B.DIR_INTERNET,'I',B.DIR_INTERNET,B.DIR_PREV)) as TOTALE"
                            sSQL += " from VENDITE V, SMART_VENDITE SV, BIGLIETTO B, TIPO_BIGLIETTO TB"
                            ' With a transaction, the inline view yields every sale in it, so the
                            ' total covers the whole transaction; without one, only the last sale
                            ' is summed.
                            If nIdTransaction > 0 Then
                                sSQL += ", (select IDVEND from TRANSACTION where IDTRANSACTION = :pIDTRANSACTION) T"
                            End If
                            sSQL += " where "
                            ' Only ticket types whose key starts with F count, and sales of type
                            ' 'A' are excluded.
                            sSQL += " TB.TASTO LIKE 'F%' "
                            sSQL += " and "
                            sSQL += " V.TIPO <> 'A' "
                            sSQL += " and "
                            sSQL += " V.IDVEND = SV.IDVEND"
                            sSQL += " and "
                            sSQL += " B.IDTIPOBIGL = TB.IDTIPOBIGL "
                            sSQL += " and "
                            sSQL += " V.IDBIGLIETTO = B.IDBIGLIETTO"
                            If nIdTransaction > 0 Then
                                sSQL += " and V.IDVEND = T.IDVEND"
                                oRecordSet = oConnectionCinema.ExecuteQuery(sSQL, New clsParameters(":pIDTRANSACTION", nIdTransaction))
                                nImportoBiglietti = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("totale").IsNull, oRecordSet.Fields("totale").Value, 0)
                                dDataBiglietti = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("data_emi").IsNull, oRecordSet.Fields("data_emi").Value, Date.MinValue)
                                oRecordSet.Close()
                            Else
                                sSQL += " and V.IDVEND = :pIDVEND"
                                oRecordSet = oConnectionCinema.ExecuteQuery(sSQL, New clsParameters(":pIDVEND", nMaxIdVend))
                                nImportoBiglietti = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("totale").IsNull, oRecordSet.Fields("totale").Value, 0)
                                dDataBiglietti = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("data_emi").IsNull, oRecordSet.Fields("data_emi").Value, Date.MinValue)
                                oRecordSet.Close()
                            End If
                            UpdateValues()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' Cleared after the Try block so it also runs when a query fails, which lets the final
        ' UpdateValues enable the controls.
        lLoading = False
        UpdateValues()
    End Sub

    ''' <summary>
    ''' Can be called from either thread. Invoke runs it again on the UI thread and blocks the
    ''' worker until it finishes, so the fields read here are not changed by the worker meanwhile.
    ''' </summary>
    Private Sub UpdateValues()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf UpdateValues))
        Else
            ' The cinema panel is shown once for a client with a cinema till, and the width,
            ' message panel, menu width and screen position are then recomputed on every call.
            If oClientPc.ClientIdCinema > 0 And Not pnlCINEMA.Visible Then
                pnlCINEMA.Visible = True
            End If
            Width = Padding.Horizontal + pnlEvolution.Width + IIf(pnlCINEMA.Visible, pnlCINEMA.Width, 0) + pnlCALC.Width
            pnlMsg.Location = New Point((Width - pnlMsg.Width) / 2, (Height - pnlMsg.Height) / 2)
            pnlMENU.Width = Width - Padding.Horizontal - pnlCALC.Width
            Me.CenterToScreen()

            'Evolution
            lblSCONTRINO_VAL_TOT.Text = nImportoScontrino.ToString("#,##0.00") + " €"
            lblSCONTRINO_VAL_PAG.Text = nPagatoScontrino.ToString("#,##0.00") + " €"
            lblSCONTRINO_VAL_RES.Text = nRestoScontrino.ToString("#,##0.00") + " €"
            ' The title changes only when a date was read; otherwise it keeps the text it already
            ' had.
            If dDataScontrino <> Date.MinValue Then
                lblTitleSCONTRINO.Text = "Ultimo Scontrino" & vbNewLine & dDataScontrino.ToShortDateString & " " & dDataScontrino.ToShortTimeString
            End If
            'Cinema
            lblCINEMA_VAL_TOT.Text = nImportoBiglietti.ToString("#,##0.00") + " €"
            If dDataBiglietti <> Date.MinValue Then
                lblTitleCINEMA.Text = "Ultima Emissione Biglietteria" & vbNewLine & dDataBiglietti.ToShortDateString & " " & dDataBiglietti.ToShortTimeString
            End If
            RicalcolaTotali()

            ' Input controls are enabled only once the load has finished.
            If Not lLoading Then
                pnlMsg.Visible = False
                btnCloseResto.Enabled = True
                UsrKeyboardNumeric.Enabled = True
                chkSCONTRINO.Enabled = True
                chkBIGLIETTI.Enabled = True
            End If

            My.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' The total reads only the Checked state, so it is recomputed right after the state is flipped
    ''' here.
    ''' </summary>
    Private Sub chkSCONTRINO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSCONTRINO.Click
        chkSCONTRINO.Checked = Not chkSCONTRINO.Checked
        RicalcolaTotali()
    End Sub

    Private Sub chkBIGLIETTI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBIGLIETTI.Click
        chkBIGLIETTI.Checked = Not chkBIGLIETTI.Checked
        RicalcolaTotali()
    End Sub

    ''' <summary>
    ''' Example: receipt 12.50 ticked and tickets 8.00 unticked give a total of 12.50, and 20.00
    ''' tendered gives 7.50 change. When less is tendered than the total, the change comes out
    ''' negative.
    ''' </summary>
    Private Sub RicalcolaTotali()
        'CALCOLO TOTALE
        Dim nTotale As Decimal = IIf(chkSCONTRINO.Checked, nImportoScontrino, 0) + IIf(chkBIGLIETTI.Checked, nImportoBiglietti, 0)
        lblTOT_VAL.Text = nTotale.ToString("#,##0.00") + " €"

        'CALCOLO RESTO
        If nPagato > 0 Then
            Dim nResto As Decimal = nPagato - nTotale

            lblPAG_VAL.Text = nPagato.ToString("#,##0.00") + " €"
            lblRES_VAL.Text = nResto.ToString("#,##0.00") + " €"
        Else
            ' When nothing is tendered, fixed zero texts are shown instead of a change figure.
            lblPAG_VAL.Text = "0,00 €"
            lblRES_VAL.Text = "0,00 €"
        End If
    End Sub

    Private nContaScontrini As Decimal = 0
    Private nContaBiglietti As Decimal = 0

    ''' <summary>
    ''' Each tick bumps its counter by 1.1 and refreshes the whole display.
    ''' </summary>
    Private Sub TimerSCONTRINI_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        nContaScontrini += 1.1
        UpdateValues()
    End Sub

    Private Sub TimerBIGLIETTI_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        nContaBiglietti += 1.1
        UpdateValues()
    End Sub

End Class
End Namespace
