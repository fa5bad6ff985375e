' Runs the change-password dialog. The constructor's flag picks one of two clsOperatore policy
' checks. When a check passes, the save routine is chosen from the Oracle user that
' clsSaverGestioneOperatori reports for the connection. Pressing Enter in the first box moves to
' the confirmation box. Enter in the confirmation box runs the same OK path as the button.
Imports Priradex.Data

''' <summary>
''' Change-password dialog for one operator. The new password is checked against the password
''' policy (the full check with CheckPolicyComplex, otherwise the soft one: confirmation, not the
''' current password, minimum length) and saved in PWD_OPERATORI of the connected schema. The
''' dialog ends with OK only after a successful save; NewPasswod then holds the new password.
''' </summary>
Public Class frmChangePwd

    Private oConnection As IConnection
    Private nIdOperatore As Long = 0
    ''' <summary>
    ''' Replaced by the constructor's argument, so the True default is never used by a built dialog.
    ''' </summary>
    Private lCheckPolicyComplex As Boolean = True
    ''' <summary>
    ''' Stays "" unless btnOK_Click completes a successful save.
    ''' </summary>
    Private cNewPassword As String = ""

    Public Sub New(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal CheckPolicyComplex As Boolean)
        InitializeComponent()
        oConnection = Connection
        nIdOperatore = IdOperatore
        lCheckPolicyComplex = CheckPolicyComplex
        ' The designer texts act as keys for ml_string, so localisation must run after
        ' InitializeComponent has set them.
        Me.Text = clsMultiLanguageOperatori.ml_string(Me.Text)
        lblNewPassword.Text = clsMultiLanguageOperatori.ml_string(lblNewPassword.Text)
        lblCheckPassword.Text = clsMultiLanguageOperatori.ml_string(lblCheckPassword.Text)
        btnOK.Text = clsMultiLanguageOperatori.ml_string(btnOK.Text)
        btnEXIT.Text = clsMultiLanguageOperatori.ml_string(btnEXIT.Text)
    End Sub

    ''' <summary>
    ''' Returns "" until the dialog has ended with OK.
    ''' </summary>
    Public ReadOnly Property NewPasswod() As String
        Get
            Return cNewPassword
        End Get
    End Property

    Private Function VerifyNewPassword(ByVal cPassword As String, ByVal cPasswordCheck As String, ByRef cError As String) As Boolean
        ' Passed to both policy checks, but its value is never read after the call.
        Dim nComplex As Integer = 0
        If lCheckPolicyComplex Then
            Return clsOperatore.CheckPolicyPassword(oConnection, nIdOperatore, cPassword, cPasswordCheck, cError, nComplex)
        End If
        Return clsOperatore.CheckPolicyPassword_SOFT(oConnection, nIdOperatore, cPassword, cPasswordCheck, cError, nComplex)
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim cError As String = ""
        Dim lRet As Boolean = False
        Try
            lRet = VerifyNewPassword(txtNewPassword.Text, txtCheckPassword.Text, cError)
            If lRet Then
                ' The save routine follows the schema of the connection.
                If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" Then
                    ' Only the exact text "EVOLUTION" routes here. Any other user, including ""
                    ' when the user can't be read, saves through the CINEMA routine.
                    lRet = clsOperatore.SaveNewPasswordEVOLUTION(oConnection, nIdOperatore, txtNewPassword.Text, False)
                Else
                    lRet = clsOperatore.SaveNewPasswordCINEMA(oConnection, nIdOperatore, txtNewPassword.Text, False)
                End If
                ' A save that returns False without throwing gets a generic message. A failed
                ' policy check keeps the message the check put in cError.
                If Not lRet Then
                    cError = clsMultiLanguageOperatori.ml_string("Errore imprevisto nel cambio password.")
                End If
            End If
        Catch ex As Exception
            lRet = False
            cError = ex.Message
        End Try
        If lRet Then
            cNewPassword = txtNewPassword.Text
            ' Setting DialogResult closes a modal dialog. On failure it stays open, showing the
            ' error, with focus back on the new password.
            Me.DialogResult = DialogResult.OK
        Else
            lblError.Text = cError
            txtNewPassword.Focus()
        End If
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Abort, not Cancel: callers should test for OK rather than for Cancel.
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub txtNewPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewPassword.KeyDown
        If e.KeyCode = Keys.Return Then
            txtCheckPassword.Focus()
        End If
    End Sub

    Private Sub txtCheckPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCheckPassword.KeyDown
        If e.KeyCode = Keys.Return Then
            ' e is passed as Nothing, which btnOK_Click never reads.
            btnOK_Click(btnOK, Nothing)
        End If
    End Sub

End Class
