' A login dialog that identifies an operator either by login and password or by a scanned or typed
' access code, depending on how the client PC is set up. The constructor stores the connection,
' builds the operator object and greeting, wires the on-screen keyboard and appends the version
' numbers to the title. The first activation picks which panel to show and may open a serial badge
' reader. The GotFocus handlers record the focused control in Position, and that value routes the
' virtual keyboard's keys. OK checks the connection, rebuilding it from ConnectionString when the
' check throws, then tries the login and, if an operation was requested, the operator's right to
' it. On success it closes the reader and ends with DialogResult OK.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports HardwareInterfaces

Namespace EvBox
Public Class frmLoginUser
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Guards the one-time panel setup in OnActivated, which can fire many times.
    ''' </summary>
    Private FirstTime As Boolean = True ' obbligatoria

    ''' <summary>
    ''' Focus code used by the virtual keyboard: 1 login, 2 password, 3 OK, 4 Exit, 5 access code.
    ''' While it is 0, before any of these controls gets focus, keys are ignored.
    ''' </summary>
    Private Position As Integer = 0
    Private oConnection As IConnection
    ''' <summary>
    ''' Operator object that the login calls work on; callers read it through Operatore after the
    ''' dialog returns OK.
    ''' </summary>
    Private oUser As clsOperatoreBox
    Private oCinemaUser As clsOperatoreBox
    ''' <summary>
    ''' When positive, the operator is preloaded in the constructor and this id is passed to every
    ''' login attempt.
    ''' </summary>
    Private nIdOperatore As Long
    Private oClientPc As ClientPC = Nothing
    ''' <summary>
    ''' Set by ImpostaTipoAccesso and read on Enter in the access-code field, to decide whether the
    ''' password field comes next.
    ''' </summary>
    Private lAskPasswordTipoAccesso As Boolean = False
    ''' <summary>
    ''' When non-blank, a valid login also needs TryLoginByOperazione to succeed for this operation.
    ''' </summary>
    Private cOperazione As String = ""
    ''' <summary>
    ''' Created only in BARCODE mode with a COM reader configured; stays Nothing otherwise, so
    ''' CloseBadgeReader does nothing.
    ''' </summary>
    Private oBadgeReaderCom As HardwareInterfaces.clsBadgeReaderCom = Nothing
    Private lFirstTime As Boolean = True

    ''' <summary>
    ''' Used only by CheckConnessione to build a fresh Oracle connection; left blank, no
    ''' reconnection is tried.
    ''' </summary>
    Public ConnectionString As String = ""

    Public Sub New(ByVal oConnection As IConnection, ByVal ClientPc As ClientPC, Optional ByVal IdOperatore As Long = 0, Optional ByVal cOperazione As String = "")

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Connection = oConnection

        nIdOperatore = IdOperatore
        Me.cOperazione = cOperazione

        ' A positive id loads that operator now and greets them by description; otherwise an empty
        ' operator is filled in by the login call.
        If nIdOperatore > 0 Then
            ' Opertore precaricato
            oUser = New clsOperatoreBox(nIdOperatore, Connection)
            lblOperatoreRichiesto.Text = clsCulturMessages.Translate("Buongiorno") & " " & oUser.Descrizione
        Else
            oUser = New clsOperatoreBox(Connection)
            lblOperatoreRichiesto.Text = clsCulturMessages.Translate("Buongiorno")
        End If

        ' Keys from the on-screen keyboard arrive here and are routed by Position.
        AddHandler UsrKeyboardLogin.ButtonPressed, AddressOf MyCaptureButtonPressed

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        oClientPc = ClientPc
        ' Runs after Connection is assigned, because it queries the database.
        ShowVersion()
        lFirstTime = True
    End Sub

    Private Sub ShowVersion()
        ' Any failure here, for example a missing table, is swallowed so the dialog still opens;
        ' text appended before the failure stays in the title.
        Try

            ' First the database version is appended after " Versione ", then the application's
            ' own version after a space; a missing row or a null value skips that part.
            Dim cSQL As String = "select * from VERSIONE_DATABASE"

            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL)
            If Not oRs.EOF Then
                If Not oRs.Fields("versione").IsNull Then
                    Me.TextForm &= " Versione " & oRs.Fields("versione").Value.ToString()
                End If
            End If
            oRs.Close()

            cSQL = "SELECT VERSIONE FROM VERSIONE_APPLICAZIONI_ID WHERE NOME_APPLICAZIONE = :pNOME_APPLICAZIONE"
            oRs = Connection.ExecuteQuery(cSQL, New clsParameters(":pNOME_APPLICAZIONE", "EvBox.exe"))
            If Not oRs.EOF Then
                If Not oRs.Fields("versione").IsNull Then
                    Me.TextForm &= " " & oRs.Fields("versione").Value.ToString()
                End If
            End If
            oRs.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ImpostaTipoAccesso()
        ' With no ClientPC, or with manual access, only the login and password panel is used.
        If oClientPc Is Nothing OrElse (Not oClientPc Is Nothing AndAlso oClientPc.TipoAccesso.Tipo = clsTipoAccesso.DefTipoAccesso.Manual) Then
            pnlTipoAccesso.Visible = False
            pnlLoginText.Visible = True
            txtLOGIN.Select()
        Else
            pnlTipoAccesso.Visible = True
            pnlLoginText.Visible = False

            lblTipoAccesso.Text = clsTipoAccesso.TipoAccessoDescription(oClientPc.TipoAccesso.Tipo)

            ' Only the exact value "ABILITATO" asks for a password; a missing property defaults to
            ' "DISABILITATO".
            lAskPasswordTipoAccesso = oClientPc.GetProprieta("RICHIEDI_SEMPRE_PASSWORD", "DISABILITATO") = "ABILITATO"
            If lAskPasswordTipoAccesso Then
                txtPasswordTipoAccesso.Visible = True
                lblPswTipoAccessp.Visible = True
            Else
                txtPasswordTipoAccesso.Visible = False
                lblPswTipoAccessp.Visible = False
            End If

            ' Each code type gets its own image index 1 to 4; any other type leaves the picture
            ' unchanged.
            Select Case oClientPc.TipoAccesso.Tipo
                Case clsTipoAccesso.DefTipoAccesso.PIN
                    pctTipoAccesso.Image = ImageListTipoAccesso.Images(1)

                Case clsTipoAccesso.DefTipoAccesso.BARCODE
                    pctTipoAccesso.Image = ImageListTipoAccesso.Images(2)

                    ' Apro il Badge Reader
                    If oClientPc.GetProprieta("BADGE_READER_CASSA", "DISABILITATO") <> "DISABILITATO" Then
                        If oClientPc.GetProprieta("BADGE_READER_CASSA", "DISABILITATO") = "BADGEREADER_COM" Then
                            Dim cParams As String = oClientPc.GetProprieta("BADGE_READER_PARAMS", "")
                            If cParams.Trim <> "" Then
                                oBadgeReaderCom = New HardwareInterfaces.clsBadgeReaderCom
                                oBadgeReaderCom.PortSettings = cParams
                                oBadgeReaderCom.OpenPort()
                                ' After this, every read is fed to CaptureBadgeReaderDataReceived,
                                ' which submits the login by itself.
                                AddHandler oBadgeReaderCom.DataReceived, AddressOf CaptureBadgeReaderDataReceived
                            End If
                        End If
                    End If

                Case clsTipoAccesso.DefTipoAccesso.Magnet
                    pctTipoAccesso.Image = ImageListTipoAccesso.Images(3)

                Case clsTipoAccesso.DefTipoAccesso.IrisEye
                    pctTipoAccesso.Image = ImageListTipoAccesso.Images(4)

            End Select

            ' Focus on the code field also sets Position to 5 and clears the field through its
            ' GotFocus handler.
            txtTipoAccesso.Select()

        End If
    End Sub

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)

        MyBase.OnActivated(e) ' obbligatoria prima riga

        If FirstTime Then
            FirstTime = False
            Me.Select()   ' Mettiamo il focus sulla form per evitare che al form che ci ha istanziato arrivi l'evento KeyPress
            ImpostaTipoAccesso()
        End If
    End Sub

    ''' <summary>
    ''' Edits the field named by Position; key presses while Position is 3 or 4 have no effect on
    ''' text.
    ''' </summary>
    Private Sub MyCaptureButtonPressed(ByVal oTasto As usrTasto)
        ' Quando viene premuto un pulsante della tastiera virtuale

        Dim [cChar] As String = oTasto.ValueChar

        ' A blank selection, including one made only of spaces, means append at the end wherever
        ' the caret is: "AB" with the caret after A plus key C gives "ABC".
        If oTasto.TipoTasto = usrTasto.EnumTipoTasto.Normal Then
            ' Tasto normale
            If Position = 1 Then
                ' Ha il focus In txtLOGIN
                If txtLOGIN.SelectedText.Trim = "" Then
                    txtLOGIN.Text += [cChar]
                    txtLOGIN.SelectionStart = txtLOGIN.TextLength
                    txtLOGIN.SelectionLength = 0
                Else
                    ' Only the selected text is replaced by the key.
                    ' With the whole text selected, as GotFocus and MouseClick do, the first key
                    ' restarts the field.
                    txtLOGIN.SelectedText = [cChar]
                    txtLOGIN.SelectionStart = txtLOGIN.TextLength
                    txtLOGIN.SelectionLength = 0
                End If

            ElseIf Position = 2 Then
                ' Ha il focus In txtPASSWORD
                If txtPASSWORD.SelectedText.Trim = "" Then
                    txtPASSWORD.Text += [cChar]
                    txtPASSWORD.SelectionStart = txtPASSWORD.TextLength
                    txtPASSWORD.SelectionLength = 0
                Else
                    txtPASSWORD.SelectedText = [cChar]
                    txtPASSWORD.SelectionStart = txtPASSWORD.TextLength
                    txtPASSWORD.SelectionLength = 0
                End If

            ElseIf Position = 5 Then
                ' The access-code field has no selection handling; keys always append.
                txtTipoAccesso.Text += [cChar]

            End If

        ElseIf oTasto.TipoTasto = usrTasto.EnumTipoTasto.Special Then
            ' ENTER and TAB both move focus around the cycle login, password, OK, Exit, login;
            ' from the code field they go to OK. From OK they move to Exit instead of pressing it.
            If oTasto.ValueChar = "ENTER" Or oTasto.ValueChar = "TAB" Then
                If Position = 1 Then
                    txtPASSWORD.Select()
                    txtPASSWORD.Focus()
                ElseIf Position = 2 Or Position = 5 Then
                    btnOK.Select()
                    btnOK.Focus()
                ElseIf Position = 3 Then
                    btnEXIT.Select()
                    btnEXIT.Focus()
                ElseIf Position = 4 Then
                    txtLOGIN.Select()
                    txtLOGIN.Focus()
                End If

            ElseIf oTasto.ValueChar = "DELETE" Then
                ' DELETE removes the last character, not the one at the caret: "abc" becomes "ab";
                ' an empty field stays empty.
                If Position = 1 Then
                    ' Sono in txtLOGIN
                    If txtLOGIN.TextLength > 0 Then
                        txtLOGIN.Text = txtLOGIN.Text.Substring(0, txtLOGIN.TextLength - 1)
                    End If
                    txtLOGIN.SelectionStart = txtLOGIN.TextLength
                    txtLOGIN.SelectionLength = 0

                ElseIf Position = 2 Then
                    ' Sono in txtPASSWORD
                    If txtPASSWORD.TextLength > 0 Then
                        txtPASSWORD.Text = txtPASSWORD.Text.Substring(0, txtPASSWORD.TextLength - 1)
                    End If
                    txtPASSWORD.SelectionStart = txtPASSWORD.TextLength
                    txtPASSWORD.SelectionLength = 0

                ElseIf Position = 5 Then
                    ' In the access-code field DELETE clears the whole code rather than one
                    ' character.
                    txtTipoAccesso.Text = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting everything here lets the next virtual key replace the old text through the
    ''' SelectedText branch.
    ''' </summary>
    Private Sub txtLOGIN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLOGIN.GotFocus
        Position = 1
        txtLOGIN.SelectAll()
    End Sub

    Private Sub txtPASSWORD_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPASSWORD.GotFocus
        Position = 2
        txtPASSWORD.SelectAll()
    End Sub

    ''' <summary>
    ''' Positions 3 and 4 only steer the ENTER/TAB cycle; they are never used for text.
    ''' </summary>
    Private Sub btnOK_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.GotFocus
        Position = 3
    End Sub

    Private Sub btnEXIT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEXIT.GotFocus
        Position = 4
    End Sub

    ''' <summary>
    ''' The handler is removed before the port closes so that no late read can submit the login
    ''' again.
    ''' </summary>
    Private Sub CloseBadgeReader()
        If Not oBadgeReaderCom Is Nothing Then
            RemoveHandler oBadgeReaderCom.DataReceived, AddressOf CaptureBadgeReaderDataReceived
            oBadgeReaderCom.ClosePort()
        End If
    End Sub

    ''' <summary>
    ''' Also called directly by the Enter handlers and the badge reader, with Nothing as the event
    ''' arguments.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        lblHelp.Text = ""
        ' A failed connection check skips every login attempt and only shows a message.
        If CheckConnessione() Then
            Try
                Dim lRet As Boolean = False

                Me.Cursor = Cursors.WaitCursor

                ' The visible panel, chosen in ImpostaTipoAccesso, decides between code login and
                ' login/password.
                If pnlTipoAccesso.Visible Then
                    ' This field is visible exactly when RICHIEDI_SEMPRE_PASSWORD is enabled, so
                    ' the code is checked together with a password.
                    If txtPasswordTipoAccesso.Visible Then
                        Me.Cursor = Cursors.WaitCursor
                        ' The access type is passed so the code is matched against the same kind
                        ' of credential the station reads.
                        lRet = oUser.TryLoginByCode(txtTipoAccesso.Text, oClientPc.TipoAccesso.Tipo, txtPasswordTipoAccesso.Text, nIdOperatore)

                        If lRet Then
                            ' Se arrivo qui l'Utente è stata riconosciuto come valido e abilitato, ora verifico che possa accedere all'operazione
                            If Me.cOperazione.Trim <> "" Then
                                ' A recognised operator can still be refused here if they lack the
                                ' requested operation; the dialog then stays open.
                                lRet = oUser.TryLoginByOperazione(Me.cOperazione)

                                If lRet = True Then
                                    Me.Cursor = Cursors.Default
                                    CloseBadgeReader()
                                    ' Setting DialogResult closes the modal dialog; the badge
                                    ' reader is closed first so it stops raising events.
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                Else
                                    Me.Cursor = Cursors.Default
                                    Me.lblHelp.Text = "Operazione non consentita."
                                End If

                            Else
                                ' L'Operatore può svolgere qualunque operazione
                                Me.Cursor = Cursors.Default
                                CloseBadgeReader()
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If

                        Else
                            Me.Cursor = Cursors.Default
                            Me.lblHelp.Text = "Accesso negato."

                        End If
                    Else
                        Me.Cursor = Cursors.WaitCursor
                        lRet = oUser.TryLoginByCode(txtTipoAccesso.Text, oClientPc.TipoAccesso.Tipo, nIdOperatore)

                        If lRet Then
                            ' Se arrivo qui l'Utente è stata riconosciuto come valido e abilitato, ora verifico che possa accedere all'operazione
                            If Me.cOperazione.Trim <> "" Then
                                lRet = oUser.TryLoginByOperazione(Me.cOperazione)

                                If lRet = True Then
                                    Me.Cursor = Cursors.Default
                                    CloseBadgeReader()
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                Else
                                    Me.Cursor = Cursors.Default
                                    Me.lblHelp.Text = "Operazione non consentita."
                                End If

                            Else
                                ' L'Operatore può svolgere qualunque operazione
                                Me.Cursor = Cursors.Default
                                CloseBadgeReader()
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If

                        Else
                            Me.Cursor = Cursors.Default
                            Me.lblHelp.Text = "Accesso negato."

                        End If
                    End If
                Else
                    ' Manual mode: login and password as typed, plus any preloaded operator id.
                    lRet = oUser.TryLogin(txtLOGIN.Text, txtPASSWORD.Text, nIdOperatore)

                    If lRet Then
                        ' Se arrivo qui l'Utente è stata riconosciuto come valido e abilitato, ora verifico che possa accedere all'operazione
                        If Me.cOperazione.Trim <> "" Then
                            lRet = oUser.TryLoginByOperazione(Me.cOperazione)

                            If lRet = True Then
                                Me.Cursor = Cursors.Default
                                CloseBadgeReader()
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            Else
                                Me.Cursor = Cursors.Default
                                Me.lblHelp.Text = "Operazione non consentita."
                            End If

                        Else
                            ' L'Operatore può svolgere qualunque operazione
                            Me.Cursor = Cursors.Default
                            CloseBadgeReader()
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If

                    Else
                        Me.Cursor = Cursors.Default
                        Me.lblHelp.Text = "Accesso negato."

                    End If
                End If

                ' After a failed code login the code is cleared ready for the next scan; typed
                ' login and password are kept.
                If lRet = False AndAlso pnlTipoAccesso.Visible Then
                    txtTipoAccesso.Text = ""
                End If

            Catch ex As Exception
                ' Any exception restores the cursor and shows its message, and the dialog
                ' stays open.
                Me.Cursor = Cursors.Default
                Me.lblHelp.Text = ex.Message
            End Try
        Else
            BoxMsgBox.Message("Errore di connessione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when no operation was requested; with any operation set it returns False.
    ''' </summary>
    Private Function CheckOperazione(ByVal nIdOperatore As Long) As Boolean
        Dim lRet As Boolean = False


        If Me.cOperazione.Trim = "" Then
            ' Non devo controllare nessuna operazione
            lRet = True
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Abort tells the caller no login happened; the badge reader is released first.
    ''' </summary>
    Private Sub btnEXIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        CloseBadgeReader()
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Returns the same object the login calls filled in; its contents are meaningful only after an
    ''' OK result.
    ''' </summary>
    Public ReadOnly Property Operatore() As clsOperatoreBox
        Get
            Return oUser
        End Get
    End Property

    ''' <summary>
    ''' Hardware Enter moves from login to password, matching the virtual ENTER key.
    ''' </summary>
    Private Sub txtLOGIN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLOGIN.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.LineFeed Then
            txtPASSWORD.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the password field submits straight away.
    ''' </summary>
    Private Sub txtPASSWORD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPASSWORD.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.LineFeed Then
            btnOK_Click(btnOK, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Clearing on focus makes every scan or typed code start from an empty field.
    ''' </summary>
    Private Sub txtTipoAccesso_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTipoAccesso.GotFocus
        txtTipoAccesso.Text = ""
        Position = 5
    End Sub

    ''' <summary>
    ''' Enter goes to the password field only when one is required; otherwise it submits the code at
    ''' once.
    ''' </summary>
    Private Sub txtTipoAccesso_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTipoAccesso.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.LineFeed Then
            If lAskPasswordTipoAccesso Then
                txtPasswordTipoAccesso.Select()
                txtPasswordTipoAccesso.Focus()
            Else
                btnOK_Click(btnOK, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the code password submits the login.
    ''' </summary>
    Private Sub txtPasswordTipoAccesso_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPasswordTipoAccesso.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.LineFeed Then
            btnOK_Click(btnOK, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Clicking selects the whole text so the next key replaces it, the same as on focus.
    ''' </summary>
    Private Sub txtLOGIN_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtLOGIN.MouseClick
        txtLOGIN.SelectAll()
    End Sub

    Private Sub txtLOGIN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLOGIN.TextChanged
    End Sub

    ''' <summary>
    ''' Same select-all on click for the password field.
    ''' </summary>
    Private Sub txtPASSWORD_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPASSWORD.MouseClick
        txtPASSWORD.SelectAll()
    End Sub

    Private Sub txtPASSWORD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPASSWORD.TextChanged
    End Sub

    ''' <summary>
    ''' The scanned text replaces whatever is in the code field and the login is submitted with no
    ''' further input.
    ''' </summary>
    Private Sub CaptureBadgeReaderDataReceived(ByVal Text As String)

        If Not oClientPc Is Nothing Then
            If oClientPc Is Nothing OrElse oClientPc.TipoAccesso.Tipo <> clsTipoAccesso.DefTipoAccesso.Manual Then
                txtTipoAccesso.Text = Text
                btnOK_Click(btnOK, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the connection is open and answers a probe query. If that first check
    ''' throws and ConnectionString is set, the old connection is discarded and a new Oracle one is
    ''' opened.
    ''' </summary>
    Private Function CheckConnessione() As Boolean
        Dim lRet As Boolean = False
        Dim lOpen As Boolean = False
        Try
            If Connection Is Nothing Then
                lRet = False
            Else
                ' An existing but closed connection is reopened before the check.
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If
                lRet = Connection.State = ConnectionState.Open
                If lRet Then
                    ' A trivial Oracle query on dual proves the session really works, not just
                    ' that State reports Open.
                    Dim cSQL As String = "select sysdate from dual"
                    Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL)
                    lRet = True
                    oRs.Close()
                End If

            End If
        Catch ex As Exception
            lRet = False
            ' lOpen becomes True only here, so a reconnect is tried only after an exception, not
            ' after a plain closed state.
            lOpen = ConnectionString.Trim <> ""
        End Try

        If lRet = False Then

            ' Close and Dispose are each wrapped separately so a failure in one still lets the
            ' other and the reconnect run.
            If lOpen Then
                Try
                    If Not Connection Is Nothing Then
                        Connection.Close()
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not Connection Is Nothing Then
                        Connection.Dispose()
                    End If
                Catch ex As Exception
                End Try

                Try
                    ' The replacement is always an Oracle connection built from ConnectionString,
                    ' whatever type the original was.
                    Connection = New Priradex.Data.oracle.CConnectionOracle
                    Connection.ConnectionString = ConnectionString
                    Connection.Open()
                    lRet = Connection.State = ConnectionState.Open
                    If lRet Then
                        Dim cSQL As String = "select sysdate from dual"
                        Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL)
                        lRet = True
                        oRs.Close()
                        ' The operator object gets the new connection so later login calls use the
                        ' working session.
                        If Not oUser Is Nothing Then
                            oUser.Connection = Connection
                        End If
                    End If
                Catch ex As Exception
                    lRet = False
                End Try
            End If
        End If

        Return lRet
    End Function

End Class
End Namespace
