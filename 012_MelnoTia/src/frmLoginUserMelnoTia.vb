' Shows a login dialog that checks an operator against the database connection given to the
' constructor, taking input from the physical keyboard and from an on-screen keyboard control.
' Focus events on the two text boxes and two buttons record the active control in Position. The
' on-screen key handler reads that value to choose which box gets characters or where focus moves
' next. On confirmation the connection is checked, reopened or rebuilt from ConnectionString, then
' passed to clsLoggerUser.Login with two password-change callbacks. A successful login stores the
' operator for Operatore and closes the dialog with OK, while Exit closes it with Abort.
Imports System.Data.SqlClient
Imports ClassiInterfaccia
Imports Priradex.Data
Imports Priradex.Data.Oracle
Imports Priradex.Data.SqlClient
Imports Priradex.Data.FirebirdSql
Imports Priradex.Data.MySql
Imports ClasseOperatore

Public Class frmLoginUserMelnoTia
    Inherits frmBase
    ''' <summary>
    ''' Guards OnActivated so the form selects itself only on its first activation.
    ''' </summary>
    Dim FirstTime As Boolean = True
    ''' <summary>
    ''' Active control code set by the GotFocus handlers: 1 login box, 2 password box, 3 OK button,
    ''' 4 Exit button; it stays 0 until one of them gets focus.
    ''' </summary>
    Dim Position As Integer = 0
    Dim oConnection As Priradex.Data.IConnection
    ''' <summary>
    ''' Stays Nothing until a login succeeds, so Operatore returns Nothing after Exit or a failed
    ''' attempt.
    ''' </summary>
    Dim oUser As ClasseOperatore.clsOperatore = Nothing
    Dim oCinemaUser As ClasseOperatore.clsOperatore
    ''' <summary>
    ''' When not blank, Login receives a clsOperazione built from this value; otherwise it receives
    ''' Nothing.
    ''' </summary>
    Dim cOperazione As String = ""
    Dim lFirstTime As Boolean = True
    ''' <summary>
    ''' Must be set by the caller before OK is pressed; if it is blank, CheckConnessione never
    ''' rebuilds a failed connection.
    ''' </summary>
    Public ConnectionString As String = ""

    Public Sub New(ByVal oConnection As Priradex.Data.IConnection, Optional ByVal cOperazione As String = "")
        MyBase.New()
        InitializeComponent()
        ' The connection is assigned before ShowVersion because ShowVersion queries it straight
        ' away.
        Me.Connection = oConnection
        Me.cOperazione = cOperazione
        lblOperatoreRichiesto.Text = clsCulturMessages.Translate("Buongiorno")
        ' Every on-screen key press is routed to MyCaptureButtonPressed.
        AddHandler UsrKeyboardLogin.ButtonPressed, AddressOf MyCaptureButtonPressed
        ShowVersion()
        ' Focus is requested after the form is shown, because a control that is not yet visible
        ' cannot take focus.
        AddHandler Me.Shown, AddressOf CaptureFirstShown
        Me.lFirstTime = True
    End Sub

    Private Sub CaptureFirstShown(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Me.txtLOGIN.Focus()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the first row of VERSIONE_DATABASE and appends its versione value to the form title.
    ''' Any error, including a missing table or connection, is swallowed and leaves the title
    ''' unchanged.
    ''' </summary>
    Private Sub ShowVersion()
        Try
            Dim cSQLString As String = "select * from VERSIONE_DATABASE"
            Dim oRSVersione As IRecordSet

            oRSVersione = Me.Connection.ExecuteQuery(cSQLString)
            If Not oRSVersione.EOF Then
                If Not oRSVersione.Fields("versione").IsNull Then
                    Me.TextForm &= " Versione " & oRSVersione.Fields("versione").Value.ToString
                End If
            End If
            oRSVersione.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>[Property] Imposta o restituisce la connessione al database</summary>
    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        If FirstTime Then
            FirstTime = False
            MyBase.Select()
        End If
    End Sub

    ''' <summary>
    ''' Normal keys write ValueChar into the box named by Position and are ignored while a button
    ''' has focus. ENTER or TAB moves focus in the cycle login, password, OK, Exit, login. DELETE
    ''' trims one character from the active box.
    ''' </summary>
    Private Sub MyCaptureButtonPressed(ByVal oTasto As usrTasto)
        Dim cValue As String = oTasto.ValueChar
        If oTasto.TipoTasto = usrTasto.EnumTipoTasto.Normal Then
            If Position = 1 Then
                ' Because GotFocus selects all text, the first key after focusing replaces the
                ' whole box: with "ab" selected, pressing "c" leaves "c". A selection made only of
                ' spaces trims to "" and counts as none, so the key is appended.
                If txtLOGIN.SelectedText.Trim = "" Then
                    Me.txtLOGIN.Text &= cValue
                    Me.txtLOGIN.SelectionStart = Me.txtLOGIN.TextLength
                    Me.txtLOGIN.SelectionLength = 0
                Else
                    ' Only the selected text is replaced by the key, then the caret moves to the end.
                    Me.txtLOGIN.SelectedText = cValue
                    Me.txtLOGIN.SelectionStart = Me.txtLOGIN.TextLength
                    Me.txtLOGIN.SelectionLength = 0
                End If
            ElseIf Position = 2 Then
                If txtPASSWORD.SelectedText.Trim = "" Then
                    Me.txtPASSWORD.Text &= cValue
                    Me.txtPASSWORD.SelectionStart = Me.txtPASSWORD.TextLength
                    Me.txtPASSWORD.SelectionLength = 0
                Else
                    Me.txtPASSWORD.SelectedText = cValue
                    Me.txtPASSWORD.SelectionStart = Me.txtPASSWORD.TextLength
                    Me.txtPASSWORD.SelectionLength = 0
                End If
            End If
        ElseIf oTasto.TipoTasto = usrTasto.EnumTipoTasto.Special Then
            If oTasto.ValueChar = "ENTER" Or oTasto.ValueChar = "TAB" Then
                If Position = 1 Then
                    Me.txtPASSWORD.Select()
                    Me.txtPASSWORD.Focus()
                ElseIf Position = 2 Or Position = 5 Then
                    Me.btnOK.Select()
                    Me.btnOK.Focus()
                ElseIf Position = 3 Then
                    Me.btnEXIT.Select()
                    Me.btnEXIT.Focus()
                ElseIf Position = 4 Then
                    Me.txtLOGIN.Select()
                    Me.txtLOGIN.Focus()
                End If
            ElseIf oTasto.ValueChar = "DELETE" Then
                ' DELETE always removes the last character, whatever the caret position: "abc"
                ' becomes "ab". An empty box stays empty, and the caret is moved to the end either
                ' way.
                If Position = 1 Then
                    If Me.txtLOGIN.TextLength > 0 Then
                        Me.txtLOGIN.Text = Me.txtLOGIN.Text.Substring(0, Me.txtLOGIN.TextLength - 1)
                    End If
                    Me.txtLOGIN.SelectionStart = Me.txtLOGIN.TextLength
                    Me.txtLOGIN.SelectionLength = 0
                ElseIf Position = 2 Then
                    If Me.txtPASSWORD.TextLength > 0 Then
                        Me.txtPASSWORD.Text = Me.txtPASSWORD.Text.Substring(0, Me.txtPASSWORD.TextLength - 1)
                    End If
                    Me.txtPASSWORD.SelectionStart = Me.txtPASSWORD.TextLength
                    Me.txtPASSWORD.SelectionLength = 0
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Each GotFocus handler keeps Position in step with the focused control, which the on-screen
    ''' keyboard depends on.
    ''' </summary>
    Private Sub txtLOGIN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLOGIN.GotFocus
        Position = 1
        Me.txtLOGIN.SelectAll()
    End Sub

    Private Sub txtPASSWORD_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPASSWORD.GotFocus
        Position = 2
        Me.txtPASSWORD.SelectAll()
    End Sub

    Private Sub btnOK_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.GotFocus
        Position = 3
    End Sub

    Private Sub btnEXIT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEXIT.GotFocus
        Position = 4
    End Sub


    ''' <summary>
    ''' Callback passed to Login that asks the user the yes/no question in cMessage and returns True
    ''' only on Yes.
    ''' </summary>
    Private Function ChangePswMsg(ByVal Connection As Priradex.Data.IConnection, ByVal IdOperatore As Long, ByVal cMessage As String) As Boolean
        Return BoxMsgBox.MessageQuestion(cMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
    End Function

    ''' <summary>
    ''' Callback passed to Login that opens the password-change form modally for the operator. It
    ''' returns True only if that form closed with OK, and False if anything throws.
    ''' </summary>
    Private Function ChangePswChg(ByVal Connection As Priradex.Data.IConnection, ByVal IdOperatore As Long) As Boolean
        Dim lRet As Boolean = False
        Try
            Dim frmLoginChangePsw As New LorlaVio.frmLoginUserChangePsw(Connection, IdOperatore)
            lRet = frmLoginChangePsw.ShowDialog() = Windows.Forms.DialogResult.OK
            frmLoginChangePsw.Close()
            frmLoginChangePsw.Dispose()
        Catch ex As Exception

        End Try
        Return lRet
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        lblHelp.Text = ""
        ' The connection is checked before Login runs; if it fails, an error box is shown and no
        ' login is attempted.
        If CheckConnessione() Then
            'execute login
            Try

                Me.Cursor = Cursors.WaitCursor
                Dim oOperatore As clsOperatore = Nothing
                ' The two delegates let Login ask whether to change the password and then run the
                ' change dialog without depending on this form.
                Dim Function_ChangePassword_Message As ClasseOperatore.clsLoggerUser.delegateFunctionChangePassword_Message = New ClasseOperatore.clsLoggerUser.delegateFunctionChangePassword_Message(AddressOf ChangePswMsg)
                Dim Function_ChangePassword_Change As ClasseOperatore.clsLoggerUser.delegateFunctionChangePassword_Change = New ClasseOperatore.clsLoggerUser.delegateFunctionChangePassword_Change(AddressOf ChangePswChg)
                If cOperazione.Trim <> "" Then
                    oOperatore = clsLoggerUser.Login(oConnection, txtLOGIN.Text, txtPASSWORD.Text, _
                                                     New clsOperazione(Connection, cOperazione, False), _
                                                     0, Function_ChangePassword_Message, Function_ChangePassword_Change)
                Else
                    oOperatore = clsLoggerUser.Login(oConnection, txtLOGIN.Text, txtPASSWORD.Text, Nothing, _
                                                     0, Function_ChangePassword_Message, Function_ChangePassword_Change)
                End If
                ' Login returning Nothing means the credentials were refused.
                If Not oOperatore Is Nothing Then
                    Me.oUser = oOperatore
                    Me.Cursor = Cursors.Default
                    ' Setting DialogResult closes the modal dialog and hands the result to the
                    ' caller.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                    ' A refused login keeps the dialog open so the user can retry.
                    lblHelp.Text = "Accesso negato."
                End If

            Catch ex As Exception
                Me.Cursor = Cursors.Default
            End Try
        Else
            BoxMsgBox.Message("Errore di connessione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If


    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>[Property] Restituisce L'utente connesso all'applicazione</summary>
    ReadOnly Property Operatore() As ClasseOperatore.clsOperatore
        Get
            Return oUser
        End Get
    End Property

    Private Sub txtLOGIN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLOGIN.KeyDown
        ' Enter in the login box moves to the password box, mirroring the on-screen ENTER key.
        If e.KeyCode = Keys.Return OrElse e.KeyCode = Keys.LineFeed Then
            Me.txtPASSWORD.Focus()
        End If
    End Sub

    Private Sub txtPASSWORD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPASSWORD.KeyDown
        If e.KeyCode = Keys.Return OrElse e.KeyCode = Keys.LineFeed Then
            ' Enter in the password box starts the login directly; the click handler does not use
            ' its arguments, so Nothing is passed.
            btnOK_Click(btnOK, Nothing)
        End If
    End Sub

    Private Sub txtLOGIN_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtLOGIN.MouseClick
        Me.txtLOGIN.SelectAll()
    End Sub

    Private Sub txtLOGIN_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLOGIN.TextChanged

    End Sub

    Private Sub txtPASSWORD_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPASSWORD.MouseClick
        Me.txtPASSWORD.SelectAll()
    End Sub

    Private Sub txtPASSWORD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPASSWORD.TextChanged

    End Sub

    ''' <summary>
    ''' Returns True only when the connection is open and a test query succeeds, opening a closed
    ''' connection first. If opening or querying throws and ConnectionString is not blank, the old
    ''' object is closed and disposed, and one retry is made on a new CConnectionOracle. A Nothing
    ''' connection returns False without any retry, since no exception is raised.
    ''' </summary>
    Private Function CheckConnessione() As Boolean
        Dim lRet As Boolean = False
        Dim lReconnect As Boolean = False
        Try
            If oConnection Is Nothing Then
                lRet = False
            Else
                If oConnection.State <> ConnectionState.Open Then
                    oConnection.Open()
                End If
                lRet = oConnection.State = ConnectionState.Open
                If lRet Then
                    Dim cSQLString As String = "select sysdate from dual"
                    Dim oRS As IRecordSet
                    ' The result is never read; the query only proves the session answers, and an
                    ' exception here sends control to the reconnect path.
                    oRS = Connection.ExecuteQuery(cSQLString)
                    lRet = True
                    oRS.Close()
                End If
            End If
        Catch ex As Exception
            lRet = False
            ' A reconnect is planned only after an exception; an Open call that returns normally
            ' but leaves the state closed gives False with no retry.
            lReconnect = ConnectionString.Trim <> ""
        End Try
        If lRet = False Then
            If lReconnect Then
                Try
                    ' Close and Dispose are wrapped separately so a failure in one still lets the
                    ' other run before the replacement.
                    If Not oConnection Is Nothing Then
                        oConnection.Close()
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not oConnection Is Nothing Then
                        oConnection.Dispose()
                    End If
                Catch ex As Exception
                End Try
                Try
                    'open new connection
                    oConnection = New Priradex.Data.Oracle.CConnectionOracle
                    oConnection.ConnectionString = ConnectionString
                    oConnection.Open()
                    lRet = oConnection.State = ConnectionState.Open
                    If lRet Then
                        Dim cSQLString As String = "select sysdate from dual"
                        Dim oRS As IRecordSet
                        ' Connection returns oConnection, so this test runs on the newly created
                        ' object.
                        oRS = Connection.ExecuteQuery(cSQLString)
                        lRet = True
                        oRS.Close()
                    End If
                Catch ex As Exception
                    lRet = False
                End Try
            End If
        End If
        Return lRet
    End Function

End Class
