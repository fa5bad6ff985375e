' Runs a login dialog that is filled in from an on-screen numeric keyboard instead of the physical
' one. Each key raised by UsrKeyboardNumeric is applied to the field that Position points at. The
' GotFocus handlers keep Position in step with the focused control: 1 is login, 2 is password, 3
' is OK and 4 is exit. OK calls TryLogin on the operator object built in the constructor and
' closes the dialog with OK only on success. Exit closes it with Abort, and callers read the
' operator back through Operatore.
Imports Priradex.Data

Namespace EvBox
Public Class frmMiniLoginUser
    Inherits ClassiInterfaccia.frmBase


#Region "Campi"
    Private oConnection As IConnection
    Private oUser As clsOperatoreBox
    Private nIdOperatore As Long

    ''' <summary>
    ''' Stays 0 until a control gets focus or LoginPasswordUnion is set; while it is 0, normal keys
    ''' and DELETE change nothing.
    ''' </summary>
    Private Position As Integer = 0
    Private lLoginPasswordUnion As Boolean = False
#End Region

#Region "Costruttore"


    Public Sub New(ByVal oConnection As IConnection, Optional ByVal IdOperatore As Long = 0)
        MyBase.New()

        Me.InitializeComponent()

        Me.Connection = oConnection


        Me.nIdOperatore = IdOperatore

        ' An id above zero builds the operator from that id, otherwise it is built from the
        ' connection alone; the same id is passed to every TryLogin call.
        If nIdOperatore > 0 Then
            oUser = New clsOperatoreBox(nIdOperatore, Me.Connection)
        Else
            oUser = New clsOperatoreBox(Me.Connection)
        End If

        ' Subscribed after InitializeComponent, because the keyboard control only exists once the
        ' designer code has run.
        AddHandler UsrKeyboardNumeric.ButtonPressed, AddressOf Me.MyCaptureButtonPressed
    End Sub

#End Region

#Region "Proprietà"

    Public Property Connection() As IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal value As IConnection)
            Me.oConnection = value
        End Set
    End Property

    Public Property LoginPasswordUnion() As Boolean
        Get
            Return lLoginPasswordUnion
        End Get
        Set(ByVal value As Boolean)
            lLoginPasswordUnion = value

            ' True hides the login panel and starts on the password box, so only a password is
            ' typed; Position is set here directly as well as by the focus handlers.
            If lLoginPasswordUnion = True Then
                pnlTextBoxLogin.Visible = False
                Me.Position = 2
                txtPASSWORD.Select()
            Else
                pnlTextBoxLogin.Visible = True
                Me.Position = 1
                txtLOGIN.Select()
            End If
        End Set
    End Property

#End Region


#Region "Metodi"
    Private Sub MyCaptureButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto)
        Dim Stringa As String = oTasto.ValueChar

        ' A normal key appends its ValueChar and moves the caret to the end, e.g. login "12" plus
        ' key "3" gives "123" with the caret at 3.
        If oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal Then
            If Me.Position = 1 Then
                Me.txtLOGIN.Text += Stringa
                Me.txtLOGIN.SelectionStart = Me.txtLOGIN.TextLength
                Me.txtLOGIN.SelectionLength = 0
            ElseIf Position = 2 Then
                Me.txtPASSWORD.Text += Stringa
                Me.txtPASSWORD.SelectionStart = Me.txtPASSWORD.TextLength
                Me.txtPASSWORD.SelectionLength = 0
            End If
        ElseIf oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special Then
            ' ENTER and TAB cycle focus login, password, OK, exit, then back to login; in
            ' password-only mode the login box is skipped and focus stays on exit.
            If oTasto.ValueChar = "ENTER" Or oTasto.ValueChar = "TAB" Then
                If Me.Position = 1 Then
                    Me.txtPASSWORD.Select()
                    Me.txtPASSWORD.Focus()
                ElseIf Me.Position = 2 Then

                    Me.btnOK.Select()
                    Me.btnOK.Focus()
                ElseIf Me.Position = 3 Then
                    Me.btnEXIT.Select()
                    Me.btnEXIT.Focus()
                ElseIf Me.Position = 4 Then
                    If Me.LoginPasswordUnion = False Then
                        Me.txtLOGIN.Select()
                        Me.txtLOGIN.Focus()
                    End If
                End If
            ElseIf oTasto.ValueChar = "DELETE" Then
                ' Removes the last character, e.g. "ab" becomes "a"; on an empty field only the
                ' caret is reset.
                If Me.Position = 1 Then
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
#End Region


#Region "Eventi"
    Private Sub txtLOGIN_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLOGIN.GotFocus
        Me.Position = 1
    End Sub

    Private Sub txtPASSWORD_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPASSWORD.GotFocus
        Me.Position = 2
    End Sub

    Private Sub btnOK_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.GotFocus
        Me.Position = 3
    End Sub

    Private Sub btnEXIT_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.GotFocus
        Me.Position = 4
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            Me.Cursor = Cursors.WaitCursor


            If Me.LoginPasswordUnion = False Then
                ' A false result leaves the dialog open with no message; only exceptions are shown
                ' to the user.
                If oUser.TryLogin(txtLOGIN.Text, txtPASSWORD.Text, nIdOperatore) = True Then
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                End If
            Else
                If oUser.TryLogin(txtPASSWORD.Text, nIdOperatore) = True Then
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.Cursor = Cursors.Default
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' The cursor is reset first so the error box is not shown under the wait cursor.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Abort lets the caller tell an explicit exit apart from OK, since failed logins never
        ' close the dialog.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub


    ''' <summary>
    ''' Returns the same operator object the login attempts ran on.
    ''' </summary>
    Public ReadOnly Property Operatore() As clsOperatoreBox
        Get
            Return Me.oUser
        End Get

    End Property

#End Region


End Class
End Namespace
