' Runs the operator login dialog. The three constructors differ only in whether an operator id or
' an operation is stored for the lookup. Each then calls Init, which localises the texts and shows
' the login box only for NAME_AND_PASSWORD. OK calls CheckLogin and closes with OK only when it
' returns an operator. Any exception counts as a denied login. PasswordForzata must be set before
' OK is pressed to take effect.
Imports Priradex.Data

''' <summary>
''' Operator login dialog. NAME_AND_PASSWORD asks for login and password; the other kinds ask only
''' for the password (or a badge/bar code). The operator is found through clsLoggerUser.Login, which
''' also handles an expired password. With PasswordForzata set, the typed password must equal it
''' and the operator is the one given to the constructor.
''' </summary>
Public Class frmLogin

    Private oConnection As IConnection
    Private oOperazione As clsOperazione = Nothing
    ''' <summary>
    ''' Stays 0 unless the second constructor is used. The forced-password path needs it above 0.
    ''' </summary>
    Private nIdOperatore As Long = 0
    Private nTypeLogin As clsMakeLogin.TypeLoginDefine = clsMakeLogin.TypeLoginDefine.user
    Private oUser As clsOperatore = Nothing
    ''' <summary>
    ''' A blank or whitespace-only value means no forced password, since CheckLogin tests the
    ''' trimmed value.
    ''' </summary>
    Private cPasswordForzata As String = ""

    Public Sub New(ByVal Connection As IConnection, ByVal Titolo As String, ByVal Typelogin As clsMakeLogin.TypeLoginDefine)
        InitializeComponent()
        Init(Connection, Titolo, Typelogin)
    End Sub

    Public Sub New(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal Titolo As String, ByVal Typelogin As clsMakeLogin.TypeLoginDefine)
        InitializeComponent()
        nIdOperatore = IdOperatore
        Init(Connection, Titolo, Typelogin)
    End Sub

    Public Sub New(ByVal Connection As IConnection, ByVal Operazione As clsOperazione, ByVal Titolo As String, ByVal Typelogin As clsMakeLogin.TypeLoginDefine)
        InitializeComponent()
        oOperazione = Operazione
        Init(Connection, Titolo, Typelogin)
    End Sub

    Private Sub Init(ByVal Connection As IConnection, ByVal Titolo As String, ByVal Typelogin As clsMakeLogin.TypeLoginDefine)
        oConnection = Connection
        nTypeLogin = Typelogin
        ' Titolo must not be Nothing, because Trim is called on it. A blank title falls back to
        ' the localised "Accesso".
        Me.Text = IIf(Titolo.Trim <> "", Titolo, clsMultiLanguageOperatori.ml_string("Accesso"))
        lblLogin.Text = clsMultiLanguageOperatori.ml_string(lblLogin.Text)
        lblPassword.Text = clsMultiLanguageOperatori.ml_string(lblPassword.Text)
        btnOK.Text = clsMultiLanguageOperatori.ml_string(btnOK.Text)
        btnEXIT.Text = clsMultiLanguageOperatori.ml_string(btnEXIT.Text)
        ' Only NAME_AND_PASSWORD shows the login field.
        Dim lWithName As Boolean = (nTypeLogin = clsMakeLogin.TypeLoginDefine.NAME_AND_PASSWORD)
        lblLogin.Visible = lWithName
        txtLOGIN.Visible = lWithName
    End Sub

    ''' <summary>The logged operator, Nothing until the dialog ends with OK.</summary>
    Public ReadOnly Property Operatore() As clsOperatore
        Get
            Return oUser
        End Get
    End Property

    Public Property PasswordForzata() As String
        Get
            Return cPasswordForzata
        End Get
        Set(ByVal Value As String)
            cPasswordForzata = Value
        End Set
    End Property

    Private Sub frmLogin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If nTypeLogin = clsMakeLogin.TypeLoginDefine.NAME_AND_PASSWORD Then
            txtLOGIN.Focus()
        Else
            txtPASSWORD.Focus()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Clears the message from a previous failed attempt.
        lblHelp.Text = ""
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Any exception from the lookup is treated like a denied login and shows the same
            ' message.
            oUser = CheckLogin(txtLOGIN.Text, txtPASSWORD.Text)
        Catch ex As Exception
            oUser = Nothing
        End Try
        ' Restored after the Try, so the wait cursor ends whether or not the lookup threw.
        Me.Cursor = Cursors.Default
        If oUser Is Nothing Then
            lblHelp.Text = clsMultiLanguageOperatori.ml_string("Accesso negato.")
            ' Only the password is cleared. A typed login stays for the next attempt.
            txtPASSWORD.Text = ""
            txtPASSWORD.Focus()
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The operator for the typed credentials, or Nothing.
    ''' </summary>
    Private Function CheckLogin(ByVal cLogin As String, ByVal cPassword As String) As clsOperatore
        ' Forced mode compares just the password. The login is ignored, clsLoggerUser.Login is not
        ' called, and the operator is built straight from the constructor's id.
        If cPasswordForzata.Trim <> "" Then
            If cPassword = cPasswordForzata AndAlso nIdOperatore > 0 Then
                Return New clsOperatore(oConnection, nIdOperatore)
            End If
            ' A wrong forced password, or no operator id, fails here without falling back to the
            ' normal login.
            Return Nothing
        End If
        If nTypeLogin <> clsMakeLogin.TypeLoginDefine.NAME_AND_PASSWORD Then
            ' Blanked for the other login kinds, so text left in the hidden login box is never
            ' sent.
            cLogin = ""
        End If
        ' nIdOperatore and oOperazione keep their defaults, 0 and Nothing, unless the matching
        ' constructor set them.
        Return clsLoggerUser.Login(oConnection, cLogin, cPassword, oOperazione, nIdOperatore)
    End Function

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Cleared so a dialog closed with Abort never exposes an operator through Operatore.
        oUser = Nothing
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub txtLOGIN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLOGIN.KeyDown
        If e.KeyCode = Keys.Return Then
            txtPASSWORD.Focus()
        End If
    End Sub

    Private Sub txtPASSWORD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPASSWORD.KeyDown
        If e.KeyCode = Keys.Return Then
            ' Enter in the password box submits, passing Nothing for e, which btnOK_Click does not
            ' read.
            btnOK_Click(btnOK, Nothing)
        End If
    End Sub

End Class
