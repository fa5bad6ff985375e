' An on-screen keyboard control whose child controls are all usrTasto keys. Key presses are
' forwarded to the host as ButtonPressed. The CAPSLOCK and SYMBOL keys instead change the state of
' the other keys. Once the control is created, it hooks its top-level form so its CAPSLOCK key
' follows the physical Caps Lock. It releases those form handlers when disposed.
Imports System.Windows.Forms
Imports System.Drawing
Public Class usrKeyboard

#Region " Private Variables "
#Region " General Variables "
    Private moForm As Form
#End Region

#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' Never raised for CAPSLOCK or SYMBOL, which only toggle the keyboard's state.
    ''' </summary>
    Public Event ButtonPressed(ByVal oTasto As usrTasto)
#End Region

#Region " Private Methods "
#Region " Default "
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent.
        InitHandlers()
        ' This runs after InitHandlers, so the keyboard starts in step with the physical Caps
        ' Lock.
        If My.Computer.Keyboard.CapsLock Then usrTastoCAPSLOCK.Checked = True
    End Sub
#End Region
#Region " User Code "

    Private Sub InitHandlers()
        Dim oTasto As usrTasto
        ' Every child control is treated as a usrTasto. Only keys with AllowCheck get the
        ' CheckedChanged handler.
        For Each oTasto In Controls
            AddHandler oTasto.Pressed, AddressOf CaptureButtonPressed
            If oTasto.AllowCheck Then AddHandler oTasto.CheckedChanged, AddressOf CaptureCheckedChanged
        Next
    End Sub

    Private Sub CaptureButtonPressed(ByVal oTasto As usrTasto)
        If oTasto.ValueChar <> "CAPSLOCK" AndAlso oTasto.ValueChar <> "SYMBOL" Then
            RaiseEvent ButtonPressed(oTasto)
        End If
    End Sub

    Private Sub CaptureCheckedChanged(ByVal oTasto As usrTasto)
        ' The CAPSLOCK checked state becomes the IsUpper flag of every key that allows upper and
        ' lower case.
        If oTasto.ValueChar = "CAPSLOCK" Then
            Dim oScanTasto As usrTasto
            For Each oScanTasto In Controls
                If oScanTasto.AllowUpperLower Then oScanTasto.IsUpper = oTasto.Checked
            Next
        ElseIf oTasto.ValueChar = "SYMBOL" Then
            Dim oScanTasto As usrTasto
            For Each oScanTasto In Controls
                ' Char and text are swapped together, and keys whose two chars match are skipped.
                ' For example, a key "1"/"!" becomes "!"/"1", and a second SYMBOL change restores
                ' it.
                If oScanTasto.ValueChar <> oScanTasto.ValueCharSecondary Then
                    Dim strSwap0 As String = oScanTasto.ValueChar
                    Dim strSwap1 As String = oScanTasto.ValueCharSecondary
                    Dim strSwap2 As String = oScanTasto.ValueText
                    Dim strSwap3 As String = oScanTasto.ValueTextSecondary
                    oScanTasto.ValueChar = strSwap1
                    oScanTasto.ValueCharSecondary = strSwap0
                    oScanTasto.ValueText = strSwap3
                    oScanTasto.ValueTextSecondary = strSwap2
                End If
            Next
        End If
    End Sub

    Private Sub usrKeyboardLogin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Capital Then
            usrTastoCAPSLOCK.Checked = My.Computer.Keyboard.CapsLock
        End If
    End Sub

#End Region

#End Region

#Region " Protected Methods "
#Region " Default "

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Dim oForm As Form
        ' TopLevelControl is Nothing until the control sits on a form; in that case no form events
        ' are hooked.
        oForm = TopLevelControl
        If oForm Is Nothing Then Exit Sub
        AddHandler oForm.KeyDown, AddressOf CaptureFormKeyDown
        AddHandler oForm.Activated, AddressOf CaptureFormActivated
        moForm = oForm
        AddHandler Me.Disposed, AddressOf CaptureDisposed
        ' With KeyPreview set, the form sees Caps Lock presses even while another control has
        ' focus.
        oForm.KeyPreview = True

    End Sub

#End Region
#End Region


#Region " User Code "

    Private Sub CaptureFormActivated(ByVal sender As Object, ByVal e As EventArgs)
        ' Caps Lock may change while the form is inactive, so the key is re-synced on activation.
        If usrTastoCAPSLOCK.Checked <> My.Computer.Keyboard.CapsLock Then usrTastoCAPSLOCK.Checked = My.Computer.Keyboard.CapsLock
    End Sub

    Private Sub CaptureDisposed(ByVal sender As Object, ByVal e As EventArgs)
        ' The form handlers are removed so the form stops calling into a disposed keyboard.
        If moForm Is Nothing Then Exit Sub
        RemoveHandler moForm.KeyDown, AddressOf CaptureFormKeyDown
        RemoveHandler moForm.Activated, AddressOf CaptureFormActivated
        moForm = Nothing
    End Sub

    Private Sub CaptureFormKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Capital Then
            usrTastoCAPSLOCK.Checked = My.Computer.Keyboard.CapsLock
        End If
    End Sub

#End Region

End Class
