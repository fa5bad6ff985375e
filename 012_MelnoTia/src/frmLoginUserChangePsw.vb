' A modal dialog where one operator enters a new password and its confirmation, typed on the
' physical keyboard or on an on-screen keyboard whose button events go to whichever field last had
' focus. Each text change re-runs the password policy check, which fills an error label and lights
' up to four strength indicators from a status count. On OK the check runs again and, only if it
' passes, a save routine chosen by the connection's current user name is called; success closes
' the dialog with OK. Exit closes it with Abort.
Imports ClasseOperatore
Imports ClassiInterfaccia
Imports Priradex.Data

Namespace LorlaVio
Public Class frmLoginUserChangePsw

    Dim oConnection As IConnection
    Dim nIdOperatore As Long
    ''' <summary>
    ''' Tracks which control last got focus: 1 new password, 2 confirmation, 3 OK, 4 Exit. It stays
    ''' 0 until the first GotFocus, and while it is 0 the on-screen keyboard's keys change nothing.
    ''' </summary>
    Dim Position As Integer = 0

    Public Sub New(ByVal oConnection As IConnection, ByVal IdOperatore As Long)
        InitializeComponent()
        Me.oConnection = oConnection
        nIdOperatore = IdOperatore
        ' The on-screen keyboard reports presses through this event instead of real key events, so
        ' without this handler its buttons would do nothing.
        AddHandler Me.UsrKeyboardLogin.ButtonPressed, AddressOf Me.MyCaptureButtonPressed
    End Sub

    Private Sub txtNewPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewPassword.TextChanged
        ' Passes the new password as both arguments, so while this field is edited the
        ' confirmation field takes no part in the check.
        VerifyNewPassword(txtNewPassword.Text, txtNewPassword.Text)
    End Sub
    Private Sub txtNewPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewPassword.GotFocus
        Position = 1
        txtNewPassword.SelectAll()
    End Sub

    Private Sub txtCheckPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCheckPassword.TextChanged
        VerifyNewPassword(txtNewPassword.Text, txtCheckPassword.Text)
    End Sub
    Private Sub txtCheckPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCheckPassword.GotFocus
        Position = 2
        txtCheckPassword.SelectAll()
    End Sub

    ''' <summary>
    ''' Runs the policy check first so the indicators are refreshed, then CheckNewpassword checks
    ''' again and saves. A failed check sends focus back to the first field. Any exception is caught
    ''' here and the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If VerifyNewPassword(txtNewPassword.Text, txtCheckPassword.Text) Then
                If CheckNewpassword() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Else
                txtNewPassword.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnOK_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.GotFocus
        Position = 3
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Abort rather than Cancel lets the caller tell an explicit exit apart from a successful
        ' change (OK).
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    Private Sub btnEXIT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEXIT.GotFocus
        Position = 4
    End Sub

    ''' <summary>
    ''' Normal keys insert a character at the field given by Position. Special keys move focus or
    ''' delete.
    ''' </summary>
    Private Sub MyCaptureButtonPressed(ByVal oTasto As usrTasto)

        Dim cTasto As String = oTasto.ValueChar
        If oTasto.TipoTasto = usrTasto.EnumTipoTasto.Normal Then
            If Me.Position = 1 Then
                ' Because GotFocus selects all, the first key after entering a field replaces its
                ' content: "abc" fully selected plus "x" gives "x". A blank or whitespace-only
                ' selection counts as none, so the character is appended, and the caret is always
                ' moved to the end afterwards.
                If txtNewPassword.SelectedText.Trim = "" Then
                    txtNewPassword.Text += cTasto
                    txtNewPassword.SelectionStart = txtNewPassword.TextLength
                    txtNewPassword.SelectionLength = 0
                Else
                    txtNewPassword.SelectedText = cTasto
                    txtNewPassword.SelectionStart = txtNewPassword.TextLength
                    txtNewPassword.SelectionLength = 0
                End If
            ElseIf Me.Position = 2 Then
                If txtCheckPassword.SelectedText.Trim = "" Then
                    txtCheckPassword.Text += cTasto
                    txtCheckPassword.SelectionStart = txtCheckPassword.TextLength
                    txtCheckPassword.SelectionLength = 0
                Else
                    txtCheckPassword.SelectedText = cTasto
                    txtCheckPassword.SelectionStart = txtCheckPassword.TextLength
                    txtCheckPassword.SelectionLength = 0
                End If
            End If

        ElseIf oTasto.TipoTasto = usrTasto.EnumTipoTasto.Special Then

            ' ENTER and TAB cycle focus 1→2→3→4→1. Each GotFocus handler then updates Position.
            If oTasto.ValueChar = "ENTER" Or oTasto.ValueChar = "TAB" Then
                If Me.Position = 1 Then
                    txtCheckPassword.Select()
                    txtCheckPassword.Focus()
                ElseIf Me.Position = 2 Then
                    Me.btnOK.Select()
                    Me.btnOK.Focus()
                ElseIf Me.Position = 3 Then
                    Me.btnEXIT.Select()
                    Me.btnEXIT.Focus()
                ElseIf Me.Position = 4 Then
                    txtNewPassword.Select()
                    txtNewPassword.Focus()
                End If

            ElseIf oTasto.ValueChar = "DELETE" Then
                ' DELETE always drops the last character, whatever the caret position, and leaves
                ' an empty field unchanged.
                If Me.Position = 1 Then
                    If txtNewPassword.TextLength > 0 Then
                        txtNewPassword.Text = txtNewPassword.Text.Substring(0, txtNewPassword.TextLength - 1)
                    End If
                    txtNewPassword.SelectionStart = txtNewPassword.TextLength
                    txtNewPassword.SelectionLength = 0
                ElseIf Me.Position = 2 Then
                    If txtCheckPassword.TextLength > 0 Then
                        txtCheckPassword.Text = txtCheckPassword.Text.Substring(0, txtCheckPassword.TextLength - 1)
                    End If
                    txtCheckPassword.SelectionStart = txtCheckPassword.TextLength
                    txtCheckPassword.SelectionLength = 0
                End If

            End If
        End If
    End Sub

    Private Sub txtNewPassword_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewPassword.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter OrElse e.KeyCode = Windows.Forms.Keys.LineFeed Then
            txtCheckPassword.Focus()
        End If
    End Sub
    Private Sub txtCheckPassword_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCheckPassword.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter OrElse e.KeyCode = Windows.Forms.Keys.LineFeed Then
            ' Enter in the confirmation field submits as if OK were clicked. The event args are
            ' Nothing, which btnOK_Click never reads.
            btnOK_Click(btnOK, Nothing)
        End If
    End Sub
    Private Sub txtCheckPassword_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCheckPassword.MouseClick
        txtCheckPassword.SelectAll()
    End Sub
    Private Sub txtNewPassword_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtNewPassword.MouseClick
        txtNewPassword.SelectAll()
    End Sub

    ''' <summary>
    ''' The label and all five indicators are reset before the policy call, so if it throws they
    ''' stay off and only the exception text is shown.
    ''' </summary>
    Private Function VerifyNewPassword(ByVal cPassword As String, ByVal cPasswordCheck As String) As Boolean

        VerifyNewPassword = False
        lblError.Text = ""

        lblCntOK.ImageIndex = 0
        lblCnt1.ImageIndex = 0
        lblCnt2.ImageIndex = 0
        lblCnt3.ImageIndex = 0
        lblCnt4.ImageIndex = 0
        pnlComplex.Refresh()

        Try

            Dim cOldPass As String = ""
            Dim nStat As Integer = 0
            ' cOldPass receives the text shown on failure, and nStat a count that drives the
            ' indicators.
            VerifyNewPassword = clsOperatore.CheckPolicyPassword(Me.oConnection, Me.nIdOperatore, cPassword, cPasswordCheck, cOldPass, nStat)

            If VerifyNewPassword Then
                lblError.Text = "Password ok"

            Else
                lblError.Text = cOldPass
            End If

            ' The indicators light cumulatively: with nStat = 2 only lblCnt1 and lblCnt2 turn on,
            ' and nStat = 4 lights all four.
            If nStat >= 1 Then
                lblCnt1.ImageIndex = 1
                If nStat >= 2 Then
                    lblCnt2.ImageIndex = 1
                    If nStat >= 3 Then
                        lblCnt3.ImageIndex = 1
                        If nStat >= 4 Then
                            lblCnt4.ImageIndex = 1
                        End If
                    End If

                End If

            End If

            ' The overall OK indicator needs nStat of at least 3, independently of the function's
            ' boolean result.
            If nStat >= 3 Then
                lblCntOK.ImageIndex = 1
            End If
            pnlComplex.Refresh()

        Catch ex As Exception
            lblError.Text = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Repeats the policy check right before saving, because the user may have edited the fields
    ''' since the last TextChanged check.
    ''' </summary>
    Private Function CheckNewpassword() As Boolean
        CheckNewpassword = False
        Try
            Dim cOldPass As String = ""
            Dim nStat As Integer = 0
            CheckNewpassword = clsOperatore.CheckPolicyPassword(Me.oConnection, Me.nIdOperatore, txtNewPassword.Text, txtCheckPassword.Text, cOldPass, nStat)
            If CheckNewpassword = False Then
                BoxMsgBox.MessageExclamation(cOldPass, MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
            Else
                ' The save routine is picked by comparing the current user name on the connection.
                ' For any other name neither save is called, and the True from the policy check is
                ' returned unchanged.
                If clsSaverGestioneOperatori.CurrentUser(Me.oConnection) = "CINEMA" Then
                    CheckNewpassword = clsOperatore.SaveNewPasswordCINEMA(Me.oConnection, Me.nIdOperatore, txtNewPassword.Text, False)
                ElseIf clsSaverGestioneOperatori.CurrentUser(Me.oConnection) = "EVOLUTION" Then
                    CheckNewpassword = clsOperatore.SaveNewPasswordEVOLUTION(Me.oConnection, Me.nIdOperatore, txtNewPassword.Text, False)
                End If
                ' A false result from the save gets this generic message. A false result from the
                ' policy check was already reported above.
                If CheckNewpassword = False Then
                    MsgBox("Errore imprevisto nel cambio password.")
                End If
            End If
        Catch ex As Exception
            ' Any exception from the check or the save returns False, so btnOK_Click leaves the
            ' dialog open and the message is shown in a box.
            CheckNewpassword = False
            BoxMsgBox.MessageExclamation(ex.Message, MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
        End Try
    End Function

End Class

End Namespace
