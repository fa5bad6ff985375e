' Collects a whole number in a dialog, built up digit by digit in a label from either the
' on-screen numeric keyboard or the physical keyboard. Both input paths apply the same append
' rule, and Enter closes with OK while Escape or the abort button closes with Abort. The caller
' sets MaxNumber before showing the form and reads Numero afterwards.
Namespace EvBox
Public Class frmNumeroIntero

    ''' <summary>
    ''' Zero means no upper limit; any other value caps the number the label may hold.
    ''' </summary>
    Private nMaxNumber As Long = 0

    Private Sub UsrKeyboardNumeric_ButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto) Handles UsrKeyboardNumeric.ButtonPressed
        If oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special Then
            If oTasto.ValueChar = "DELETE" Then
                Me.lblNumCoupon.Text = ""
            ElseIf oTasto.ValueChar = "ENTER" Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        ElseIf oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal Then

            If IsNumeric(oTasto.ValueChar) Then
                Dim sNew As String
                sNew = Me.lblNumCoupon.Text & oTasto.ValueChar
                Dim nNew As Long
                ' Long.TryParse fails once the digits exceed the Long range, so further digits are
                ' dropped instead of overflowing.
                If Long.TryParse(sNew, nNew) Then
                    ' Example: with MaxNumber 500 and "50" shown, pressing 1 gives 501 and is
                    ' ignored, while pressing 0 gives 500 and is kept.
                    If nMaxNumber = 0 OrElse nNew <= nMaxNumber Then
                        Me.lblNumCoupon.Text &= oTasto.ValueChar
                    End If

                End If
            End If
        End If
    End Sub



    Public ReadOnly Property Numero() As Long
        Get
            ' An empty label yields 0, so an empty entry and an entered zero read the same.
            If IsNumeric(Me.lblNumCoupon.Text) Then
                Return Long.Parse(Me.lblNumCoupon.Text)
            Else
                Return 0
            End If
        End Get

    End Property

    Public Property MaxNumber As Long
        Get
            Return nMaxNumber
        End Get
        Set(value As Long)
            nMaxNumber = value
        End Set
    End Property

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub frmNumCoupon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Physical keys mirror the on-screen Special keys, and Delete or Backspace clear the whole
        ' entry rather than one digit.
        If (e.KeyCode = Windows.Forms.Keys.Return OrElse e.KeyCode = Windows.Forms.Keys.Enter) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        ElseIf (e.KeyCode = Windows.Forms.Keys.Cancel OrElse e.KeyCode = Windows.Forms.Keys.Delete OrElse e.KeyCode = Windows.Forms.Keys.Back) Then
            Me.lblNumCoupon.Text = ""
        ElseIf (e.KeyCode = Windows.Forms.Keys.Escape) Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub
    Private Sub frmNumCoupon_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Same append check as the on-screen handler, so typed digits obey the same limit.
        If IsNumeric(e.KeyChar) Then
            Dim sNew As String
            sNew = Me.lblNumCoupon.Text & e.KeyChar
            Dim nNew As Long
            If Long.TryParse(sNew, nNew) Then
                If nMaxNumber = 0 OrElse nNew <= nMaxNumber Then
                    Me.lblNumCoupon.Text &= e.KeyChar
                End If

            End If

        End If
    End Sub
End Class
End Namespace
