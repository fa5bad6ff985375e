' Shows a count on a label and lets the user change it with an on-screen numeric keypad and
' plus/minus buttons. Every change goes through NumeroCoperti, which also recolours the label.
' Keypad digits build the number digit by digit. OK or ENTER closes the form with OK only when the
' count is positive, and Abort closes it with Abort.
Namespace EvBox
Public Class frmCoperti
    Inherits ClassiInterfaccia.frmBase

#Region "Private"
    Private nCoperti As Long = 0
    ''' <summary>
    ''' Starts True and turns False at the first keypad digit, after which later digits append and
    ''' DELETE works.
    ''' </summary>
    Private lFirstDigit As Boolean = True
    Private nMaxCoperti As Long = 0
#End Region

#Region "Property"
    Public Property NumeroCoperti() As Long
        Get
            Return nCoperti
        End Get
        Set(ByVal value As Long)
            nCoperti = value
            lblNumero.Text = nCoperti.ToString
            ' Yellow means zero, WhiteSmoke means up to the maximum and red means above it; with
            ' the maximum left at 0, any positive count shows red.
            If nCoperti = 0 Then
                lblNumero.ForeColor = Color.Yellow
            ElseIf nCoperti <= NumeroCopertiMassimo Then
                lblNumero.ForeColor = Color.WhiteSmoke
            Else
                lblNumero.ForeColor = Color.Red
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only used to colour the label; no count above it is blocked.
    ''' </summary>
    Public Property NumeroCopertiMassimo() As Long
        Get
            Return nMaxCoperti
        End Get
        Set(ByVal value As Long)
            nMaxCoperti = value
        End Set
    End Property

#End Region

#Region "ctor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitHandler()

    End Sub

    Private Sub InitHandler()

        AddHandler UsrKeyboardNumeric.ButtonPressed, AddressOf CaptureKeybPressed
        lFirstDigit = True

    End Sub

#End Region

#Region "Private Method"
    Private Sub CaptureKeybPressed(ByVal oTasto As ClassiInterfaccia.usrTasto)

        Select Case oTasto.TipoTasto
            Case ClassiInterfaccia.usrTasto.EnumTipoTasto.Special

                If oTasto.ValueChar = "ENTER" Then
                    ' A zero count keeps the form open, as btnOK does.
                    If NumeroCoperti > 0 Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK

                    End If
                ElseIf oTasto.ValueChar = "DELETE" Then
                    If Not lFirstDigit Then

                        ' Integer division drops the last digit, so 34 becomes 3.
                        NumeroCoperti = NumeroCoperti \ 10
                    End If
                End If

            Case ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal


                If lFirstDigit Then
                    lFirstDigit = Not lFirstDigit


                    ' The first digit replaces any preset or button-set value.
                    NumeroCoperti = CLng(oTasto.ValueChar) + 0

                Else
                    ' Appends the digit: with 3 shown, pressing 4 gives 3*10+4 = 34.
                    NumeroCoperti = NumeroCoperti * 10 + CLng(oTasto.ValueChar)

                End If

            Case ClassiInterfaccia.usrTasto.EnumTipoTasto.Arrows


        End Select

    End Sub

#End Region

#Region "Event"
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        NumeroCoperti += 1
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' The guard keeps the count from going below zero.
        If NumeroCoperti > 0 Then NumeroCoperti -= 1
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If NumeroCoperti > 0 Then DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

End Class
End Namespace
