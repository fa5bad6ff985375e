' Collects a numeric code from an on-screen numeric keyboard or the physical keyboard into
' lblNumCoupon. On confirmation it asks the optional Validatore to accept the code, closes with OK
' on success, and otherwise shows the validator's error message. Abort and Escape close with
' Abort, and Codice exposes the entered text trimmed.
Namespace EvBox
Public Class frmCodiceInterno

    Public Interface IValidatoreCodiceInterno
        Function Controlla(ByVal Codice As String) As Boolean
        Function GetException() As Exception
    End Interface

    ''' <summary>
    ''' Optional; while it is Nothing, confirmation accepts any text, even an empty one.
    ''' </summary>
    Public Validatore As IValidatoreCodiceInterno = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub ControllaConferma()
        If Validatore IsNot Nothing Then
            If Validatore.Controlla(lblNumCoupon.Text) Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                ' Falls back to a fixed message when the validator gives no exception.
                Dim oEr As Exception = Validatore.GetException()
                If oEr IsNot Nothing Then
                    lblHelp.Text = oEr.Message
                Else
                    lblHelp.Text = "Codice non valido"
                End If
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Private Sub UsrKeyboardNumeric_ButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto) Handles UsrKeyboardNumeric.ButtonPressed
        If oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special Then
            If oTasto.ValueChar = "DELETE" Then
                Me.lblNumCoupon.Text = ""
            ElseIf oTasto.ValueChar = "ENTER" Then
                ControllaConferma()
            End If
        ElseIf oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal Then
            If IsNumeric(oTasto.ValueChar) Then
                ' A digit is appended only when the combined text still parses as numeric, for
                ' example "12" plus "3" gives "123".
                If IsNumeric(Me.lblNumCoupon.Text & oTasto.ValueChar) Then
                    Me.lblNumCoupon.Text &= oTasto.ValueChar
                End If
            End If
        End If
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub frmCodiceInterno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys.Enter and Keys.Return share the same value, so either test matches the same key.
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
            Me.ControllaConferma()
        ElseIf e.KeyCode = Keys.Cancel OrElse e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back Then
            Me.lblNumCoupon.Text = ""
        ElseIf e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub
    Private Sub frmCodiceInterno_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Appends any character that IsNumeric accepts, without the combined-text check done for
        ' on-screen keys.
        If IsNumeric(e.KeyChar) Then
            Me.lblNumCoupon.Text &= e.KeyChar
        End If
    End Sub

    Public ReadOnly Property Codice() As String
        Get
            Return Me.lblNumCoupon.Text.Trim
        End Get
    End Property
End Class
End Namespace
