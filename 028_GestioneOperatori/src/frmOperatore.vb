' Edits one operator record in a modal Windows Forms dialog. The constructor opens the shared
' connection, loads the operator object and fills the text boxes, sets buttons and form height
' from the concession and password-policy flags, and then translates every caption through
' ml_string. Each TextChanged handler writes its box back into the operator object, whose
' ValidChanged event drives the Save button. Saving calls SaveOperatore and logs the action, and
' when concession is enabled SaveConcession then upserts qualifying operators into the utenti
' table and copies that table into each listed MDB file. Group and operation edits change only the
' in-memory collections, while hide/restore and enable/disable act on the database at once.
Imports System.ComponentModel
Imports System.IO
Imports Priradex
Imports Priradex.Data

Public Class frmOperatore
    ''' <summary>
    ''' Operator being edited, read and written by every handler; CaptureValidChanged is attached to
    ''' its ValidChanged event in the constructor by AddHandler rather than through Handles.
    ''' </summary>
    Private WithEvents oOperatore As ClasseOperatore.clsOperatore
    ''' <summary>
    ''' Main database connection supplied by the caller and shared with every helper object and
    ''' dialog opened from this form.
    ''' </summary>
    Private Connection As IConnection
    ''' <summary>
    ''' Second connection used only by SaveConcession; it is created there on first use and reused
    ''' by later saves from the same form.
    ''' </summary>
    Private ConnectionConcession As IConnection
    ''' <summary>
    ''' Set while LoadGruppiOperatore fills the lists and cleared each time the form is activated.
    ''' </summary>
    Private Loading As Boolean = False
    ''' <summary>
    ''' Id of the administrator doing the edit; passed to every WriteLogAdminUser call so each audit
    ''' entry names who acted.
    ''' </summary>
    Private IdOperatoreAdminUser As Long = 0

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Globalization", "CA1300:SpecifyMessageBoxOptions")> _
    Public Sub New(ByVal Connection As IConnection, ByVal idOperatore As Long, ByVal IdOperatoreAdminUser As Long)
        ' Order matters: the connection must be open before clsOperatore loads the record, and the
        ' fields are filled before ValidChanged is subscribed.
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        Me.Connection = Connection
        ' Any error while opening is ignored, and construction goes on with the connection in
        ' whatever state it is.
        Try
            If Me.Connection.State <> ConnectionState.Open Then
                Me.Connection.Open()
            End If
        Catch ex As Exception
        End Try
        ' An idOperatore of 0 is treated below as a new operator: groups are not loaded and, under
        ' the password policy, the password box stays editable and no enable/disable button
        ' appears.
        Me.oOperatore = New ClasseOperatore.clsOperatore(Me.Connection, idOperatore)
        Me.IdOperatoreAdminUser = IdOperatoreAdminUser
        ' The audit log gets an entry as soon as the edit form is built, before any field is
        ' changed.
        ClasseOperatore.clsOperatore.WriteLogAdminUser(Me.Connection, Me.IdOperatoreAdminUser, ClasseOperatore.clsMultiLanguageOperatori.ml_string("Modifica Operatore"), idOperatore)
        'Add any initialization after the InitializeComponent() call.
        If oOperatore.ConcessionEnabled Then
            GroupBoxConcession.Visible = True
            btnAbilitaPrelievo.Visible = True
            btnHideRestore.Visible = True
            Me.Height = MaximumSize.Height
        Else
            GroupBoxConcession.Visible = False
            btnAbilitaPrelievo.Visible = True
            btnHideRestore.Visible = False
            Me.Height = MinimumSize.Height
        End If
        ' Fits the group panel above the toggle button with a 20-pixel margin, e.g. a 300-pixel
        ' group box and a 40-pixel button give a 240-pixel panel.
        PanelGruppiTOP.Height = GroupBoxGRUPPI.Height - btnGruppiFunzioni.Height - 20

        ' Each assignment raises TextChanged, which writes the trimmed value back into oOperatore,
        ' so loaded values with surrounding spaces come back trimmed.
        txtLOGIN.Text = oOperatore.Login
        txtPASSWORD.Text = oOperatore.Password
        txtNOME.Text = oOperatore.Nome
        txtCOGNOME.Text = oOperatore.Cognome
        txtTELEFONO.Text = oOperatore.Telefono
        txtEMAIL.Text = oOperatore.EMail
        txtCodiceCONCESSION.Text = oOperatore.CodiceCONCESSION
        txtLoginCONCESSION.Text = oOperatore.LoginCONCESSION
        txtPasswordCONCESSION.Text = oOperatore.PasswordCONCESSION
        txtPIN.Text = oOperatore.PIN
        ' Only a saved operator has groups and operations to show.
        If oOperatore.IdOperatore > 0 Then
            LoadGruppiOperatore()
        End If
        ' Syncs the Save button once by hand, because ValidChanged events raised while the boxes
        ' were filled were not yet being captured.
        btnSave.Enabled = oOperatore.Valid
        AddHandler oOperatore.ValidChanged, AddressOf CaptureValidChanged

        ' The caption shows the opposite of the current state, checked by looking for this
        ' operator in operatori_cancellati.
        If Not oOperatore.ConcessionEnabled Then
            If IsOperatoreHide() Then
                btnHideRestore.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Ripristina operatore")
            Else
                btnHideRestore.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Nascondi operatore")
            End If
        Else
            btnHideRestore.Visible = False
        End If
        ' Hidden by default; only an existing operator under the password policy gets the
        ' enable/disable button, with a caption matching its current state.
        btnDisableOperatore.Visible = False
        btnDisableOperatore.Enabled = False

        ' Under the policy, the password button opens a change-password dialog instead of
        ' revealing the text, and an existing operator's password box is read-only.
        If oOperatore.PolicyEnabled Then

            If idOperatore = 0 Then
                btnMostraPassword.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Cambia password")
                txtPASSWORD.Enabled = True
            Else
                btnMostraPassword.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Cambia password")
                txtPASSWORD.Enabled = False

                btnDisableOperatore.Visible = True
                btnDisableOperatore.Enabled = True
                If oOperatore.OperatoreAbilitato Then
                    btnDisableOperatore.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Disabilita Operatore")
                Else
                    btnDisableOperatore.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Abilita Operatore")
                End If
            End If
        Else
            btnMostraPassword.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Mostra password")
        End If

        'Controllo la presenza dei codici operatori e abilito il pulsante
        If ClasseOperatore.clsOperatore.CheckExistCodiciOperatori(Connection) Then
            btnCodici.Enabled = True
        Else
            btnCodici.Enabled = False
        End If

        'TRADUZIONI
        Me.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(Me.Text)
        GroupBoxCINEMA.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(GroupBoxCINEMA.Text)
        GroupBoxConcession.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(GroupBoxConcession.Text)
        GroupBoxGRUPPI.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(GroupBoxGRUPPI.Text)

        lblLogin.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(lblLogin.Text)
        Label1.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(Label1.Text)
        Label2.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(Label2.Text)
        Label3.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(Label3.Text)
        Label4.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(Label4.Text)
        Label5.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(Label5.Text)
        Label6.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(Label6.Text)

        lblCodiceCONCESSION.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(lblCodiceCONCESSION.Text)
        lblLoginCONCESSION.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(lblLoginCONCESSION.Text)
        lblPasswordCONCESSION.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(lblPasswordCONCESSION.Text)

        btnAbilitaPrelievo.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnAbilitaPrelievo.Text)
        btnAdd.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnAdd.Text)
        btnCodici.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnCodici.Text)
        btnExit.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnExit.Text)
        btnGruppiFunzioni.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnGruppiFunzioni.Text)
        btnHideRestore.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnHideRestore.Text)
        btnMostraPassword.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnMostraPassword.Text)
        btnRemove.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnRemove.Text)
        btnSave.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string(btnSave.Text)

    End Sub


    ''' <summary>
    ''' True when operatori_cancellati holds at least one row for this id, e.g. "... where
    ''' idoperatore = 42" for operator 42; any query error gives False.
    ''' </summary>
    Private Function IsOperatoreHide() As Boolean
        Dim ret As Boolean = False
        Try
            Dim SQL As String = "select * from operatori_cancellati where idoperatore = " & oOperatore.IdOperatore.ToString
            Dim rs As IRecordSet = Connection.ExecuteQuery(SQL)
            ret = Not rs.EOF
            rs.Close()
        Catch ex As Exception
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Fills lstGruppi from the operator's groups, then walks all operations by description and
    ''' lists only those the operator holds, checked and carrying their HardLinked flag.
    ''' </summary>
    Private Sub LoadGruppiOperatore()

        Loading = True
        Me.lstGruppi.Items.Clear()
        ' Group objects are added directly, so the list shows whatever clsGruppoOperatori returns
        ' from ToString.
        For Each oGruppo As ClasseOperatore.clsGruppoOperatori In oOperatore.Gruppi
            Me.lstGruppi.Items.Add(oGruppo)
        Next

        Me.ListBoxOperazioni.Items.Clear()

        Dim SQL As String = ""
        Dim rs As IRecordSet
        Try
            SQL = "select * from operazioni order by descrizione"
            rs = Connection.ExecuteQuery(SQL)
            With rs
                Do While Not rs.EOF
                    Dim oItem As New ListViewItemOperazione
                    ' A new clsOperazione is loaded for each row; HardLinked is copied from the
                    ' operator's own copy below rather than taken from this one.
                    oItem.Operazione = New ClasseOperatore.clsOperazione(Connection, .Fields("idoperazione").Value, False)
                    ' Operazioni is keyed by the idoperazione value, so Contains and Item use the
                    ' raw field value as the key.
                    If oOperatore.Operazioni.Contains(.Fields("idoperazione").Value) Then
                        oItem.Checked = True
                        If CType(oOperatore.Operazioni.Item(.Fields("idoperazione").Value), ClasseOperatore.clsOperazione).HardLinked Then
                            oItem.Operazione.HardLinked = True
                        End If
                        ' Operations the operator does not hold are skipped, so every listed item
                        ' is checked.
                        Me.ListBoxOperazioni.Items.Add(oItem)
                    End If
                    rs.MoveNext()
                Loop
                .Close()
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the operator's validity onto the Save button each time the object raises
    ''' ValidChanged.
    ''' </summary>
    Private Sub CaptureValidChanged(ByVal Valid As Boolean)
        btnSave.Enabled = Valid
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves only when the operator reports itself valid; otherwise it asks for the missing data
    ''' and leaves the form open.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If oOperatore.Valid Then
            Me.UseWaitCursor = True
            ' DoEvents lets the wait cursor paint before the blocking save starts.
            System.Windows.Forms.Application.DoEvents()
            Dim ret As Boolean = False
            Try
                ' Only this result decides whether the form closes; the SaveConcession result is
                ' not used.
                ret = oOperatore.SaveOperatore(False)
                If ret Then
                    ClasseOperatore.clsOperatore.WriteLogAdminUser(Connection, IdOperatoreAdminUser, ClasseOperatore.clsMultiLanguageOperatori.ml_string("Salvataggio Operatore"), oOperatore.IdOperatore)
                    ' The concession sync runs only after the main save has succeeded and its
                    ' audit entry is written.
                    If oOperatore.ConcessionEnabled Then
                        SaveConcession()
                    End If
                End If
            Catch ex As Exception
            End Try
            ' The cursor is restored on every path, including when the save threw.
            Me.UseWaitCursor = False
            System.Windows.Forms.Application.DoEvents()
            If ret Then
                Me.Close()
            Else
                ' A failed save stays silent when LastErrorSave is blank or only spaces.
                If oOperatore.LastErrorSave.Trim <> "" Then
                    MsgBox(oOperatore.LastErrorSave)
                End If
            End If
        Else
            MsgBox(ClasseOperatore.clsMultiLanguageOperatori.ml_string("Completare i dati."), MsgBoxStyle.Information, ClasseOperatore.clsMultiLanguageOperatori.ml_string("Operatore"))
        End If
    End Sub

    ''' <summary>
    ''' Shows a progress window, upserts operators into the concession utenti table, commits, and
    ''' outside NCR mode copies utenti into each listed MDB file; returns whether the last step that
    ''' set Esito succeeded.
    ''' </summary>
    Private Function SaveConcession() As Boolean
        Dim Esito As Boolean = False
        Dim cPathcorrenteLettoDaDB As String = ""
        ' A 400x400 tool window kept on top, with one read-only text box filling it, that logs
        ' each step for the user.
        Dim frmSaving As New System.Windows.Forms.Form()
        Dim txtSaving As New System.Windows.Forms.TextBox()
        ' Set when any MDB target cannot be reached or opened, so the window stays up three
        ' seconds before closing.
        Dim TimeOutOraSeverRemoti As Boolean = False
        frmSaving.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        frmSaving.Size = New System.Drawing.Size(400, 400)
        frmSaving.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frmSaving.TopMost = True
        If oOperatore Is Nothing OrElse Not oOperatore.ConcessionNcr Then
            frmSaving.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Aggiornamento servers concession...")
        Else
            frmSaving.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Aggiornamento Operatori Concession NCR...")
        End If
        frmSaving.Controls.Add(txtSaving)
        txtSaving.BringToFront()
        txtSaving.Dock = DockStyle.Fill
        txtSaving.Multiline = True
        txtSaving.ReadOnly = True
        txtSaving.WordWrap = False
        txtSaving.ScrollBars = ScrollBars.Both
        txtSaving.BackColor = Color.White
        frmSaving.Show()
        frmSaving.Refresh()
        Try
            With txtSaving
                .Text &= ClasseOperatore.clsMultiLanguageOperatori.ml_string("Connessione...")
                ' Moving the caret to the end and scrolling keeps the newest line visible; Refresh
                ' repaints because the UI thread stays busy and no messages are pumped.
                .SelectionStart = .Text.Length
                .SelectionLength = 0
                .ScrollToCaret()
                frmSaving.Refresh()
            End With
            ' Created lazily with a fixed connection string; later saves from the same form reuse
            ' it.
            If ConnectionConcession Is Nothing Then
                ConnectionConcession = New Priradex.Data.oracle.CConnectionOracle()
                ConnectionConcession.ConnectionString = "user id=concession;password=<password>;data source=concession;"
            End If
            If Not ConnectionConcession Is Nothing Then
                If ConnectionConcession.State <> ConnectionState.Open Then
                    ConnectionConcession.Open()
                End If
                ' If the connection is not open after Open returns, nothing is synced and Esito
                ' stays False.
                If ConnectionConcession.State = ConnectionState.Open Then
                    With txtSaving
                        .Text &= vbCrLf & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Connessione Avvenuta.")
                        .SelectionStart = .Text.Length
                        .SelectionLength = 0
                        .ScrollToCaret()
                        frmSaving.Refresh()
                    End With
                    ' 17-01-2013
                    ' Aggiunta funzionalità creazione, cancellazione e modifica utenti concession
                    Dim SQL As String = ""
                    ' The inner query picks each operator id in a group that grants a matching
                    ' operation, with GROUP BY removing duplicates. The outer join keeps only
                    ' those with a row in operatori_concession.
                    SQL = " select "
                    SQL &= " o.* "
                    SQL &= " from"
                    SQL &= " operatori_concession o,"
                    SQL &= " ("
                    SQL &= " select "
                    SQL &= " l.idoperatore"
                    SQL &= " from "
                    SQL &= " operazioni_abilitate_gruppi op, gruppi_operatori g, operazioni o, gruppi_operatori_link l"
                    SQL &= " where"
                    ' Outside NCR mode only CASH_MANAGER, USER_MANAGER or SUPERUSER qualify; in
                    ' NCR mode any operator whose group grants any operation is included.
                    If oOperatore Is Nothing OrElse Not oOperatore.ConcessionNcr Then
                        SQL &= " ("
                        SQL &= " op.idoperazione = 'CASH_MANAGER'"
                        SQL &= " or"
                        SQL &= " op.idoperazione = 'USER_MANAGER'"
                        SQL &= " or"
                        SQL &= " op.idoperazione = 'SUPERUSER'"
                        SQL &= " )"
                        SQL &= " and "
                    End If
                    SQL &= " op.idgruppo = g.idgruppo "
                    SQL &= " and"
                    SQL &= " g.idgruppo = l.idgruppo"
                    SQL &= " and "
                    SQL &= " op.idoperazione = o.idoperazione"
                    SQL &= " group by"
                    SQL &= " l.idoperatore"
                    SQL &= " order by"
                    SQL &= " l.idoperatore"
                    SQL &= " ) m"
                    SQL &= " where"
                    SQL &= " o.idoperatore = m.idoperatore"
                    SQL &= " order by o.idoperatore"
                    ' The source rows are read from the main connection, while every write below
                    ' goes to the concession connection.
                    Dim rs As IRecordSet = Connection.ExecuteQuery(SQL)
                    ' Set before the loop so that zero qualifying operators still count as
                    ' success.
                    Esito = True
                    With txtSaving
                        .Text &= vbCrLf & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Aggiornamento di") & " " & rs.RecordCount.ToString & " " & ClasseOperatore.clsMultiLanguageOperatori.ml_string("operatori") & "..."
                        .SelectionStart = .Text.Length
                        .SelectionLength = 0
                        .ScrollToCaret()
                        frmSaving.Refresh()
                    End With
                    ' Stops at the first write that affects no row, leaving Esito False so the
                    ' commit below is skipped.
                    Do While Not rs.EOF And Esito
                        SQL = "select * from utenti where "
                        ' codice is written without quotes, so it is compared as a number.
                        SQL &= " codice = " & rs.Fields("codice").Value.ToString
                        ' No existing user with this codice means insert; otherwise the user's
                        ' login, password, level and name are overwritten.
                        If CType(ConnectionConcession.ExecuteQuery(SQL), IRecordSet).EOF Then
                            SQL = "insert into utenti "
                            SQL &= " ("
                            SQL &= "  codice,"
                            SQL &= "  login,"
                            SQL &= "  password,"
                            SQL &= "  livello,"
                            SQL &= "  nome"
                            SQL &= " )"
                            SQL &= " values"
                            SQL &= " ("
                            SQL &= rs.Fields("codice").Value.ToString & ","
                            ' Single quotes are doubled so the values fit inside SQL string
                            ' literals.
                            SQL &= " '" & rs.Fields("login").Value.ToString.Replace("'", "''") & "',"
                            SQL &= " '" & rs.Fields("password").Value.ToString.Replace("'", "''") & "',"
                            ' Every synced user gets level 1, both on insert and on update.
                            SQL &= " 1,"
                            ' The user name is the first five characters of the login, e.g. login
                            ' "mrossi01" gives nome "mross".
                            SQL &= " '" & TruncNomeUtente(rs.Fields("login").Value.ToString).Replace("'", "''") & "'"
                            SQL &= " )"
                            ' Success means at least one row was affected.
                            Esito = ConnectionConcession.ExecuteNonQuery(SQL, False) > 0
                        Else
                            SQL = "update utenti "
                            SQL &= " set "
                            SQL &= " login = '" & rs.Fields("login").Value.ToString.Replace("'", "''") & "',"
                            SQL &= " password = '" & rs.Fields("password").Value.ToString.Replace("'", "''") & "',"
                            SQL &= " livello = 1,"
                            SQL &= " nome = '" & TruncNomeUtente(rs.Fields("login").Value.ToString).Replace("'", "''") & "'"
                            SQL &= " where "
                            SQL &= " codice = " & rs.Fields("codice").Value.ToString
                            Esito = ConnectionConcession.ExecuteNonQuery(SQL, False) > 0
                        End If
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    If Esito Then
                        ' The explicit commit runs only when every write succeeded.
                        ConnectionConcession.ExecuteNonQuery("commit", False)
                    End If

                    ' The MDB step runs whether or not the upsert succeeded.
                    If Not oOperatore.ConcessionNcr Then
                        With txtSaving
                            .Text &= vbCrLf & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Aggiornamento database MDB dei servers concession...")
                            .SelectionStart = .Text.Length
                            .SelectionLength = 0
                            .ScrollToCaret()
                            frmSaving.Refresh()
                        End With
                        Dim MDBInConcession As New Collection()
                        ' Paths come from the CINEMA_PATH_MDB_SERVER_CONCESSION property plus
                        ' every non-null path_mdb in sync_servers; UNION ALL keeps duplicates, so
                        ' one file can be processed twice.
                        SQL = " select value from sync_mdb_to_oracle where property='CINEMA_PATH_MDB_SERVER_CONCESSION' union all " &
                              " select path_mdb as value from sync_servers where path_mdb is not null"
                        rs = ConnectionConcession.ExecuteQuery(SQL)
                        Do While Not rs.EOF
                            ' Each path row read sets Esito to True, so from here the result
                            ' reflects reading this list, not the upsert above.
                            Esito = True
                            ' Added without a key, so duplicate paths are allowed.
                            MDBInConcession.Add(rs.Fields("value").Value.ToString, Nothing, Nothing, Nothing)
                            rs.MoveNext()
                        Loop
                        rs.Close()
                        Dim TimeoutConcession As Boolean = False
                        For Each cPathcorrenteLettoDaDB In MDBInConcession
                            With txtSaving
                                ' A line of 500 underscores separates each file's messages in the
                                ' log.
                                .Text &= vbCrLf & "".PadRight(500, "_")
                                .Text &= vbCrLf & cPathcorrenteLettoDaDB
                                .SelectionStart = .Text.Length
                                .SelectionLength = 0
                                .ScrollToCaret()
                                frmSaving.Refresh()
                            End With
                            ' The path is checked with a 5-second ping before any copy is tried.
                            If CheckFileConcessionNetworkExist(cPathcorrenteLettoDaDB, TimeoutConcession, 5) Then
                                ' Each MDB copier pairs one file with the same concession database
                                ' credentials used above.
                                Dim MDBOperatoriConcession As MDBCopy.clsMDBtoORACLE = New MDBCopy.clsMDBtoORACLE(cPathcorrenteLettoDaDB, "user id=concession;password=<password>;data source=concession;")

                                Dim oORAtoOLERow As New MDBCopy.clsRowFromORAtoOLE_NewAndUpdates
                                ' Rows are matched on codice, and the listed fields are the ones
                                ' copied into the MDB row.
                                oORAtoOLERow.AddFieldKey("codice")
                                oORAtoOLERow.AddFieldUpd("login")
                                oORAtoOLERow.AddFieldUpd("codice")
                                oORAtoOLERow.AddFieldUpd("password")
                                oORAtoOLERow.AddFieldUpd("livello")
                                oORAtoOLERow.AddFieldUpd("ultimoaccesso")
                                oORAtoOLERow.AddFieldUpd("nome")
                                ' Both ends must open; AndAlso skips OpenORA when the MDB file
                                ' cannot be opened.
                                If MDBOperatoriConcession.OpenMDB AndAlso MDBOperatoriConcession.OpenORA Then
                                    ' The whole utenti table is read with select * and copied into
                                    ' the MDB file.
                                    MDBOperatoriConcession.CopyOracleTableToMDB("utenti", "select * from utenti", oORAtoOLERow, True)
                                    With txtSaving
                                        .Text &= vbCrLf & "Aggiornamento eseguito."
                                        .SelectionStart = .Text.Length
                                        .SelectionLength = 0
                                        .ScrollToCaret()
                                        frmSaving.Refresh()
                                    End With
                                Else
                                    With txtSaving
                                        .Text &= vbCrLf & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Impossibile aggiornare il database Concession !!!")
                                        .SelectionStart = .Text.Length
                                        .SelectionLength = 0
                                        .ScrollToCaret()
                                        frmSaving.Refresh()
                                    End With
                                    ' A failure here flags a three-second pause so the message can
                                    ' be read before the window closes.
                                    TimeOutOraSeverRemoti = True
                                End If
                                ' The copier is disposed whether or not the copy ran.
                                MDBOperatoriConcession.Dispose(True, True)
                            Else
                                With txtSaving
                                    .Text &= vbCrLf & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Impossibile aggiornare il database Concession !!!")
                                    .SelectionStart = .Text.Length
                                    .SelectionLength = 0
                                    .ScrollToCaret()
                                    frmSaving.Refresh()
                                End With
                                TimeOutOraSeverRemoti = True
                            End If
                        Next

                    End If
                End If
            End If
            ' Normal exit: the window is closed and Esito returned here, so the block after the
            ' outer catch runs only when an exception escaped.
            Try
                With txtSaving
                    .Text &= vbCrLf & vbCrLf & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Questa finestra verrà chiusa tra qualche secondo. Attendere...")
                    .SelectionStart = .Text.Length
                    .SelectionLength = 0
                    .ScrollToCaret()
                    frmSaving.Refresh()
                End With
                If TimeOutOraSeverRemoti Then
                    ' Waits three seconds only when some MDB target failed, so its message stays
                    ' readable.
                    System.Threading.Thread.Sleep(3000)
                End If
                frmSaving.Close()
                frmSaving.Dispose()
            Catch ex As Exception

            End Try
            Return Esito
        Catch exOuter As Exception
            ' Any exception marks the whole sync as failed and falls through to the closing block
            ' below.
            Esito = False
        End Try
        Try
            ' This point is reached only after the outer catch set Esito to False, so the error
            ' line is written.
            If Not Esito Then
                With txtSaving
                    .Text &= vbCrLf & " " & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Aggiornamento terminato con errori.")
                End With
            End If
            With txtSaving
                .Text &= vbCrLf & vbCrLf & ClasseOperatore.clsMultiLanguageOperatori.ml_string("Questa finestra verrà chiusa tra qualche secondo. Attendere...")
                .SelectionStart = .Text.Length
                .SelectionLength = 0
                .ScrollToCaret()
                frmSaving.Refresh()
            End With
            If TimeOutOraSeverRemoti Then
                System.Threading.Thread.Sleep(3000)
            End If
            frmSaving.Close()
            frmSaving.Dispose()
        Catch ex As Exception
        End Try
        Return Esito
    End Function

    ''' <summary>
    ''' For a UNC path such as "\\srv\share\db.mdb" it pings "srv", waiting TimeOut seconds (5
    ''' becomes 5000 ms). It then checks that "\\srv\share" exists before checking the file. A local
    ''' path skips the ping and only checks the file.
    ''' </summary>
    Private Function CheckFileConcessionNetworkExist(ByVal cFileEsito As String, ByRef PingError As Boolean, ByVal TimeOut As Integer) As Boolean
        Dim ret As Boolean = False
        ' PingError reports a failed ping or a missing folder; a plain missing file leaves it
        ' False.
        PingError = False
        Try
            Dim server As String = ""
            If cFileEsito.StartsWith("\\") Then
                If cFileEsito.Substring(2).Contains("\") Then
                    ' Takes the text between the leading "\\" and the next backslash, e.g. "srv"
                    ' from "\\srv\share\db.mdb".
                    server = cFileEsito.Substring(2, cFileEsito.Substring(2).IndexOf("\"))
                Else
                    ' For "\\srv" with no further backslash the whole path is taken, and the
                    ' Replace below strips the "\\" to leave "srv".
                    server = cFileEsito
                End If
                server = server.Replace("\\", "")
            End If
            If server.Trim <> "" Then
                ' Verifico se il percorso è raggiungibile (ping).
                Dim oPingSender As New System.Net.NetworkInformation.Ping()
                ' A host name that cannot be resolved makes Send throw, which lands in the catch
                ' and returns False with PingError left False.
                If oPingSender.Send(server, TimeOut * 1000).Status = System.Net.NetworkInformation.IPStatus.Success Then
                    If cFileEsito.Substring(2).Contains("\") Then
                        ' LastIndexOf cuts off the file name, so "\\srv\share\db.mdb" checks the
                        ' folder "\\srv\share".
                        ret = Directory.Exists(cFileEsito.Substring(0, cFileEsito.LastIndexOf("\")))
                        If ret Then
                            ret = File.Exists(cFileEsito)
                        Else
                            PingError = True
                        End If
                    Else
                        ret = File.Exists(cFileEsito)
                    End If
                Else
                    ret = False
                    PingError = True
                End If
            Else
                ret = File.Exists(cFileEsito)
            End If
        Catch ex As Exception
            ret = False
        End Try

        Return ret

    End Function


    ''' <summary>
    ''' Keeps at most the first five characters, e.g. "mrossi01" becomes "mross", while "abc" is
    ''' returned unchanged.
    ''' </summary>
    Private Function TruncNomeUtente(ByVal Nome As String) As String
        Dim ret As String = Nome
        If ret.Length > 5 Then
            ret = ret.Substring(0, 5)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' These handlers push each edit into oOperatore straight away, trimmed, which can raise
    ''' ValidChanged and toggle Save.
    ''' </summary>
    Private Sub txtLOGIN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLOGIN.TextChanged
        oOperatore.Login = txtLOGIN.Text.Trim
    End Sub

    Private Sub txtPASSWORD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPASSWORD.TextChanged
        oOperatore.Password = txtPASSWORD.Text.Trim
    End Sub

    Private Sub txtNOME_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNOME.TextChanged
        oOperatore.Nome = txtNOME.Text.Trim
    End Sub

    Private Sub txtCOGNOME_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCOGNOME.TextChanged
        oOperatore.Cognome = txtCOGNOME.Text.Trim
    End Sub

    Private Sub txtTELEFONO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTELEFONO.TextChanged
        oOperatore.Telefono = txtTELEFONO.Text.Trim
    End Sub

    Private Sub txtEMAIL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEMAIL.TextChanged
        oOperatore.EMail = txtEMAIL.Text.Trim
    End Sub

    Private Sub txtPIN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPIN.TextChanged
        ' The PIN is stored as typed, without trimming, so surrounding spaces are kept.
        oOperatore.PIN = txtPIN.Text
    End Sub
    Private Sub txtCodiceCONCESSION_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCodiceCONCESSION.TextChanged
        oOperatore.CodiceCONCESSION = txtCodiceCONCESSION.Text.Trim
    End Sub

    Private Sub txtLoginCONCESSION_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoginCONCESSION.TextChanged
        oOperatore.LoginCONCESSION = txtLoginCONCESSION.Text.Trim
    End Sub

    Private Sub txtPasswordCONCESSION_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPasswordCONCESSION.TextChanged
        oOperatore.PasswordCONCESSION = txtPasswordCONCESSION.Text.Trim
    End Sub


    ''' <summary>
    ''' The button's role depends on the policy. With it, a masked box opens the change-password
    ''' dialog. Without it, the button toggles showing both passwords and logs each reveal and hide.
    ''' </summary>
    Private Sub btnMostraPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMostraPassword.Click
        If txtPASSWORD.PasswordChar = "*" Then

            If oOperatore.PolicyEnabled Then
                ' Marked as changed before the dialog opens, so it stays set even if the dialog is
                ' cancelled.
                oOperatore.PasswordChanged = True
                ' Disabled while the dialog is open and enabled again afterwards, whatever the
                ' dialog returned.
                btnMostraPassword.Enabled = False
                Dim FrmChangePwd As New ClasseOperatore.frmChangePwd(Connection, oOperatore.IdOperatore, False)
                If FrmChangePwd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ClasseOperatore.clsOperatore.WriteLogAdminUser(Me.Connection, Me.IdOperatoreAdminUser, ClasseOperatore.clsMultiLanguageOperatori.ml_string("Cambio password operatore"), Me.oOperatore.IdOperatore)
                    ' Setting the text raises TextChanged, so the new password also reaches
                    ' oOperatore.Password.
                    txtPASSWORD.Text = FrmChangePwd.NewPasswod
                    FrmChangePwd.Close()
                    If MessageBox.Show("Far scadere la nuova password ?", "", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        oOperatore.SetPasswordExpired()
                    End If
                    ' After a password change this form closes at once, without going through
                    ' Save.
                    Me.Close()
                End If
                btnMostraPassword.Enabled = True
            Else
                ClasseOperatore.clsOperatore.WriteLogAdminUser(Me.Connection, Me.IdOperatoreAdminUser, ClasseOperatore.clsMultiLanguageOperatori.ml_string("Visualizzata Password Operatore"), Me.oOperatore.IdOperatore)
                btnMostraPassword.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Nascondi password")
                ' ChrW(0) turns masking off, so both password boxes show plain text.
                txtPASSWORD.PasswordChar = ChrW(0)
                txtPasswordCONCESSION.PasswordChar = ChrW(0)
            End If
        Else
            ' Under the policy only the main password box is masked again, and nothing is logged.
            If oOperatore.PolicyEnabled Then
                txtPASSWORD.PasswordChar = "*"c
            Else
                txtPASSWORD.PasswordChar = "*"c
                txtPasswordCONCESSION.PasswordChar = "*"c
                btnMostraPassword.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Mostra password")
                ClasseOperatore.clsOperatore.WriteLogAdminUser(Me.Connection, Me.IdOperatoreAdminUser, ClasseOperatore.clsMultiLanguageOperatori.ml_string("Nascosta Password Operatore"), Me.oOperatore.IdOperatore)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches between showing the group list panel and showing only the operation list; the
    ''' ImageIndex values 0 and 1 track the two states.
    ''' </summary>
    Private Sub btnGruppiFunzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGruppiFunzioni.Click
        If PanelGruppiTOP.Visible Then
            btnGruppiFunzioni.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Gruppi di appartenenza")
            PanelGruppiTOP.Visible = False
            GroupBoxGRUPPI.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Questo operatore è abilitato a:")
            btnGruppiFunzioni.ImageIndex = 0
        Else
            btnGruppiFunzioni.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Funzioni abilitate")
            PanelGruppiTOP.Visible = True
            GroupBoxGRUPPI.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Questo operatore è membro di:")
            btnGruppiFunzioni.ImageIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Adds a group chosen in frmScegliGruppo; Gruppi is keyed by the group id as a string, so
    ''' choosing a group the operator already has changes nothing.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim oFrmScegliGruppo As New frmScegliGruppo(Connection, Me.IdOperatoreAdminUser)
        If oFrmScegliGruppo.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not oOperatore.Gruppi.Contains(oFrmScegliGruppo.IdGruppo.ToString) Then
                Dim oGruppo As New ClasseOperatore.clsGruppoOperatori(Connection, oFrmScegliGruppo.IdGruppo)
                Me.lstGruppi.Items.Add(oGruppo)
                ' The same string key is used when adding, so later Contains and Remove calls by
                ' IdGruppo.ToString find this group.
                oOperatore.AddGruppo(oGruppo, oGruppo.IdGruppo.ToString)

                ' For each operation the group grants that the operator does not yet hold, the
                ' matching list item is checked.
                For Each oOper As ClasseOperatore.clsOperazione In oGruppo.Operazioni
                    If Not oOperatore.Operazioni.Contains(oOper.IdOperazione) Then
                        For Each oItem As ListViewItemOperazione In Me.ListBoxOperazioni.Items
                            If oItem.Operazione.IdOperazione = oOper.IdOperazione Then
                                oItem.Checked = True
                            End If
                        Next
                    End If
                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every selected group and then drops each operation that no remaining group still
    ''' grants, unless it is HardLinked.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If Me.lstGruppi.SelectedItems.Count > 0 Then
            Dim oGruppo As ClasseOperatore.clsGruppoOperatori
            Dim esistonogruppi As Boolean = False
            ' Removing a group from Items also removes it from SelectedItems, so the loop takes
            ' item 0 until no selection is left.
            While Me.lstGruppi.SelectedItems.Count > 0
                oGruppo = CType(Me.lstGruppi.SelectedItems.Item(0), ClasseOperatore.clsGruppoOperatori)
                oOperatore.Gruppi.Remove(oGruppo.IdGruppo.ToString)
                Me.lstGruppi.Items.Remove(oGruppo)

                'Aggiungimento:verifico se ci sono gruppi associati dopo aver eliminato il gruppo dell'operatore scelto
                For Each OperaOperatore As ClasseOperatore.clsOperazione In oOperatore.Operazioni
                    ' HardLinked operations are never dropped here; the others are kept only while
                    ' at least one remaining group grants them. For example, operation X granted
                    ' by groups A and B survives removing A but goes once B is removed too.
                    If Not OperaOperatore.HardLinked Then
                        esistonogruppi = False
                        For Each oGRU As ClasseOperatore.clsGruppoOperatori In oOperatore.Gruppi
                            If oGRU.Operazioni.Contains(OperaOperatore.IdOperazione) Then
                                esistonogruppi = True
                            End If
                        Next
                        If Not esistonogruppi Then
                            oOperatore.Operazioni.Remove(OperaOperatore.IdOperazione)
                        End If
                    End If
                Next
            End While
            Me.lstGruppi.SelectedItems.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every activation, so focus goes back to the login box each time the form regains
    ''' focus.
    ''' </summary>
    Private Sub frmOperatore_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Loading = False
        txtLOGIN.Focus()
    End Sub

    Private Sub lstGruppi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGruppi.SelectedIndexChanged
    End Sub

    Private Sub ListViewOperazioni_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' List item that wraps one operation; both its Text and ToString come from the operation's
    ''' Descrizione.
    ''' </summary>
    Private Class ListViewItemOperazione
        Inherits ListViewItem
        Private oOperazione As ClasseOperatore.clsOperazione
        Public Property Operazione() As ClasseOperatore.clsOperazione
            Get
                Return oOperazione
            End Get
            Set(ByVal Value As ClasseOperatore.clsOperazione)
                oOperazione = Value
                ' The setter reads Descrizione at once, so a Nothing value cannot be assigned.
                Me.Text = oOperazione.Descrizione
            End Set
        End Property
        Public Overrides Function ToString() As String
            ' Operazione must be set before the item is displayed or converted to text.
            Return oOperazione.Descrizione
        End Function
    End Class

    ''' <summary>
    ''' Opens frmPasswordPrelievo modally for the current operator; nothing is done with the
    ''' dialog's result.
    ''' </summary>
    Private Sub btnAbilitaPrelievo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbilitaPrelievo.Click
        If Not oOperatore Is Nothing Then
            Dim oPasswordPrelievo As New frmPasswordPrelievo(Connection, oOperatore.IdOperatore)
            If oPasswordPrelievo.ShowDialog Then

            Else

            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles the hidden state. An existing row in operatori_cancellati is deleted to restore the
    ''' operator; otherwise one is inserted with sysdate to hide it. The change is committed at
    ''' once.
    ''' </summary>
    Private Sub btnHideRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideRestore.Click
        Try
            Dim SQL As String = ""
            If IsOperatoreHide() Then
                SQL = "delete from operatori_cancellati where idoperatore = " & oOperatore.IdOperatore.ToString
            Else
                SQL = "insert into operatori_cancellati (idoperatore, inserted) values(" & oOperatore.IdOperatore.ToString & ",sysdate)"
            End If
            Connection.ExecuteNonQuery(SQL, False)
            Connection.ExecuteNonQuery("commit", False)
            ' The caption is set from a fresh query, so it follows the stored state even if the
            ' write did nothing.
            If IsOperatoreHide() Then
                btnHideRestore.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Ripristina operatore")
            Else
                btnHideRestore.Text = ClasseOperatore.clsMultiLanguageOperatori.ml_string("Nascondi operatore")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCodici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCodici.Click

        ' The dialog edits the operator's current code list, which is replaced only when the user
        ' confirms with OK.
        Dim frm As New frmCodiciOperatore(oOperatore.ListaCodici)
        If frm.ShowDialog = DialogResult.OK Then
            oOperatore.ListaCodici = frm.ListaCodici
        End If
        ' Close and Dispose run whatever the dialog returned, freeing it at once.
        frm.Close()
        frm.Dispose()
    End Sub

    Private Sub btnDisableOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisableOperatore.Click
        ' Only under the password policy and for a saved operator.
        If oOperatore.PolicyEnabled AndAlso Not oOperatore Is Nothing AndAlso oOperatore.IdOperatore > 0 Then

            Me.UseWaitCursor = True
            System.Windows.Forms.Application.DoEvents()
            Dim ret As Boolean = False
            Try
                ' An exception leaves ret False, so the form stays open with no message.
                ret = oOperatore.ChangeEnableDisable()
            Catch ex As Exception
            End Try
            Me.UseWaitCursor = False
            System.Windows.Forms.Application.DoEvents()
            If ret Then
                ' DialogResult OK tells the caller that the operator's enabled state changed
                ' before the form closes.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If


    End Sub
End Class
