''' <summary>
''' On-screen keyboard user control. At construction it wires the Click of every key in pnlKEY,
''' pnlMID and pnlNUM to one handler, which turns the pressed key into SendKeys input for the
''' focused window and, for editing and navigation keys, also raises ButtonPressed with the matching
''' KeyEventArgs. Caps Lock and AltGr state reaches the keys through ImpostaCapsLock and
''' ImpostaAltGr, and both re-run SetMask afterwards because the keys' values change with that
''' state. A timer keeps the upper-case toggle in step with the physical Caps Lock and is paused
''' while the CAPSLOCK key handler changes it.
''' </summary>
Public Class usrStandardKeyboard

    ''' <summary>
    ''' Values are only compared for equality in SetMask; any value other than Alpha, IntNumber or
    ''' DecNumber falls into the Case Else branch and enables every character key.
    ''' </summary>
    Public Enum EnumMaskKeyboard
        Full = 1
        Alpha = 2
        IntNumber = 4
        DecNumber = 3
    End Enum

    ''' <summary>
    ''' Raised only for TAB, ENTER, INS, DELETE, HOME, END, PGUP, PGDN, BACKSPACE, SPACE and the
    ''' four arrows, after their keystroke has been sent and flushed; character keys send text but
    ''' raise no event.
    ''' </summary>
    Public Event ButtonPressed(ByVal e As System.Windows.Forms.KeyEventArgs)

    ''' <summary>
    ''' InitTastiera must follow InitializeComponent because it enumerates panel controls that exist
    ''' only once the designer code has built them.
    ''' </summary>
    Public Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitTastiera()
    End Sub

#Region "Init Tastiera - Associo la gestione ai tasti"
    ''' <summary>
    ''' Every control in the three panels is cast to clsTastoStandard, so each panel may hold only
    ''' keys of that type; any other control throws InvalidCastException during construction.
    ''' </summary>
    Private Sub InitTastiera()
        For Each oTasto As clsTastoStandard In pnlKEY.Controls
            AddHandler oTasto.Click, AddressOf InternalCaptureButtonPress
        Next

        For Each oTasto As clsTastoStandard In pnlMID.Controls
            AddHandler oTasto.Click, AddressOf InternalCaptureButtonPress
        Next

        For Each oTasto As clsTastoStandard In pnlNUM.Controls
            AddHandler oTasto.Click, AddressOf InternalCaptureButtonPress
        Next

        ' Both toggles start unchecked; only when the physical Caps Lock is already on are the
        ' toggle and the key faces switched to upper case.
        btnAltGr.Checked = False
        btnUPPER.Checked = False

        If My.Computer.Keyboard.CapsLock Then
            btnUPPER.Checked = True
            ImpostaCapsLock(btnUPPER.Checked)
        End If

        ' The timer starts last, so its first tick compares the physical Caps Lock against a
        ' toggle that is already synced.
        TimerCAPSLOCK.Start()

    End Sub
#End Region

    Private oLast As clsTastoStandard = Nothing
    ''' <summary>
    ''' The setter repaints the previous key WhiteSmoke and the new one Gold, so only one key is
    ''' highlighted at a time; assigning Nothing just clears the highlight. Exceptions from
    ''' recoloring are swallowed so that the key press still gets handled.
    ''' </summary>
    Private Property LastButtonPressed() As clsTastoStandard
        Get
            Return oLast
        End Get
        Set(ByVal value As clsTastoStandard)
            Try
                If Not oLast Is Nothing Then
                    oLast.ForeColor = Color.WhiteSmoke
                End If
                oLast = value
                If Not oLast Is Nothing Then
                    oLast.ForeColor = Color.Gold
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    Private nMask As EnumMaskKeyboard = EnumMaskKeyboard.Full
    ''' <summary>
    ''' The character keys that answer: Full all of them, Alpha letters, IntNumber digits and
    ''' DecNumber digits with the decimal separators. Special keys (Enter, arrows, Backspace...)
    ''' always answer.
    ''' </summary>
    Public Property Mask() As EnumMaskKeyboard
        Get
            Return nMask
        End Get
        Set(ByVal value As EnumMaskKeyboard)
            nMask = value
            SetMask()
        End Set
    End Property

    ''' <summary>
    ''' Enables each character key whose current value fits the mask and disables the others. It
    ''' runs again whenever Caps Lock or AltGr change the keys' values.
    ''' </summary>
    Private Sub SetMask()
        ' The same three panels as in InitTastiera, so every wired key is also masked.
        For Each oPanel As Panel In New Panel() {pnlKEY, pnlMID, pnlNUM}
            For Each oTasto As clsTastoStandard In oPanel.Controls
                ' Special keys are skipped and keep their current Enabled state whatever the mask.
                If oTasto.TipoTasto <> clsTastoStandard.EnumTipoTasto.Special Then
                    Select Case Mask
                        Case EnumMaskKeyboard.Alpha
                            ' The test runs over every character of Value: under Alpha "a" is
                            ' enabled and "1" disabled. Under DecNumber "7", "." and "," pass, and
                            ' a multi-character value such as "1a" fails because every character
                            ' must pass.
                            oTasto.Enabled = oTasto.Value.All(AddressOf Char.IsLetter)
                        Case EnumMaskKeyboard.IntNumber
                            oTasto.Enabled = oTasto.Value.All(AddressOf Char.IsDigit)
                        Case EnumMaskKeyboard.DecNumber
                            oTasto.Enabled = oTasto.Value.All(Function(c) Char.IsDigit(c) OrElse c = "."c OrElse c = ","c)
                        Case Else
                            oTasto.Enabled = True
                    End Select
                End If
            Next
        Next
    End Sub

    Private Sub InternalCaptureButtonPress(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oTasto As clsTastoStandard = DirectCast(sender, clsTastoStandard)

        Dim ev As System.Windows.Forms.KeyEventArgs = Nothing

        ' The highlight is set before dispatch, so even keys that trigger no action still become
        ' the highlighted key.
        LastButtonPressed = oTasto
        Select Case oTasto.TipoTasto
            Case clsTastoStandard.EnumTipoTasto.Special
                Select Case oTasto.Value
                    Case "TAB"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Tab)
                        ' Braces turn the value into a SendKeys key code, e.g. "TAB" becomes
                        ' "{TAB}"; the event is raised after the key has been flushed.
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                    Case "ENTER"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Return)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                    Case "ALTGR"
                        ' AltGr unchecks the upper-case toggle without calling ImpostaCapsLock,
                        ' then applies the AltGr button's own checked state to every key that
                        ' allows AltGr.
                        btnUPPER.Checked = False
                        ImpostaAltGr(oTasto.Checked)
                    Case "CAPSLOCK"
                        ' The timer is stopped so that a tick cannot overwrite btnUPPER while Caps
                        ' Lock is being changed. AltGr is cleared first, so the two modes are
                        ' never active together, and the timer restarts once the toggle has been
                        ' resynced.
                        TimerCAPSLOCK.Stop()
                        btnAltGr.Checked = False
                        ImpostaAltGr(btnAltGr.Checked)
                        If oTasto.Checked Then
                            ToggleCapsLock(True)
                        Else
                            ToggleCapsLock(False)
                        End If
                        ' The toggle is set from the real Caps Lock state rather than from the
                        ' button's Checked value, so the key faces show whatever state the toggle
                        ' call actually produced.
                        If My.Computer.Keyboard.CapsLock Then
                            btnUPPER.Checked = True
                            ImpostaCapsLock(btnUPPER.Checked)
                        Else
                            btnUPPER.Checked = False
                            ImpostaCapsLock(btnUPPER.Checked)
                        End If
                        TimerCAPSLOCK.Start()
                        Exit Select
                    Case "NUMLOCK"
                        ' NUMLOCK and BLOCKLETTER both flip the enabled state of the whole numeric
                        ' panel; no key event or keystroke is sent.
                        pnlNUM.Enabled = Not (pnlNUM.Enabled)
                        Exit Select
                    Case "BLOCKLETTER"
                        pnlNUM.Enabled = Not (pnlNUM.Enabled)
                        Exit Select
                    Case "INS"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Insert)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "DELETE"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Delete)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "HOME"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Home)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "END"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.End)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "PGUP"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Prior)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "PGDN"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.[Next])
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "BACKSPACE"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Back)
                        MySendKey("{" & oTasto.Value & "}")
                        System.Windows.Forms.SendKeys.Flush()
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "SPACE"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Space)
                        ' SPACE sends a literal space rather than a braced code.
                        MySendKey(" ")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "RIGHT"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Right)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "LEFT"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Left)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "UP"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Up)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                    Case "DOWN"
                        ev = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Down)
                        MySendKey("{" & oTasto.Value & "}")
                        RaiseEvent ButtonPressed(ev)
                        Exit Select
                End Select
            Case clsTastoStandard.EnumTipoTasto.Normal, clsTastoStandard.EnumTipoTasto.Multi
                ' premi(eventualmente usando il multivalue)
                Select Case oTasto.Value
                    ' In SendKeys, + ^ % mean Shift, Ctrl and Alt, and parentheses group keys;
                    ' wrapping them in braces sends the literal character, e.g. "+" goes out as
                    ' "{+}".
                    Case "+"
                        MySendKey("{" & oTasto.Value & "}")
                    Case "^"
                        MySendKey("{" & oTasto.Value & "}")
                    Case "%"
                        MySendKey("{" & oTasto.Value & "}")
                    Case "("
                        MySendKey("{" & oTasto.Value & "}")
                    Case ")"
                        MySendKey("{" & oTasto.Value & "}")
                    Case Else
                        ' Multi keys whose value is two or three characters long are sent
                        ' unchanged whatever the Caps Lock state; values of any other length
                        ' follow the same Caps Lock rule as Normal keys.
                        If oTasto.TipoTasto = clsTastoStandard.EnumTipoTasto.Multi Then
                            If oTasto.Value.Length = 3 Then
                                ' cerchio con trattino uso il carattere interno
                                MySendKey(oTasto.Value)
                            ElseIf oTasto.Value.Length = 2 Then
                                ' apici-virgolette-backslash devo mandare il doppio carattere
                                MySendKey(oTasto.Value)
                            Else
                                ' With the physical Caps Lock on, the value is lowercased before
                                ' sending, e.g. "A" is sent as "a"; with Caps Lock off it is sent
                                ' as shown.
                                If My.Computer.Keyboard.CapsLock Then
                                    MySendKey(oTasto.Value.ToLower)
                                Else
                                    MySendKey(oTasto.Value)
                                End If
                            End If
                        Else
                            If My.Computer.Keyboard.CapsLock Then
                                MySendKey(oTasto.Value.ToLower)
                            Else
                                MySendKey(oTasto.Value)
                            End If
                        End If
                End Select
                Exit Select
            ' Keys of type Arrows do nothing beyond becoming the highlighted key.
            Case clsTastoStandard.EnumTipoTasto.Arrows
        End Select
    End Sub

    ''' <summary>
    ''' Flush right after Send makes the keystrokes reach the target before this returns, so
    ''' ButtonPressed handlers run after the input has been delivered. The result is always True.
    ''' </summary>
    Private Function MySendKey(ByVal Text As String) As Boolean
        System.Windows.Forms.SendKeys.Send(Text)
        System.Windows.Forms.SendKeys.Flush()
        Return True
    End Function

    ''' <summary>
    ''' Only keys with AllowUpperLower switch case. SetMask follows because the keys' values change,
    ''' and with them which keys pass the mask.
    ''' </summary>
    Public Sub ImpostaCapsLock(ByVal value As Boolean)
        For Each oTasto As clsTastoStandard In pnlKEY.Controls
            If oTasto.AllowUpperLower Then
                oTasto.IsUpper = value
            End If
        Next
        For Each oTasto As clsTastoStandard In pnlNUM.Controls
            If oTasto.AllowUpperLower Then
                oTasto.IsUpper = value
            End If
        Next
        For Each oTasto As clsTastoStandard In pnlMID.Controls
            If oTasto.AllowUpperLower Then
                oTasto.IsUpper = value
            End If
        Next
        SetMask()
    End Sub

    ''' <summary>
    ''' Mirrors ImpostaCapsLock for keys with AllowAltGr, and likewise re-applies the mask once the
    ''' values have changed.
    ''' </summary>
    Public Sub ImpostaAltGr(ByVal value As Boolean)
        For Each oTasto As clsTastoStandard In pnlKEY.Controls
            If oTasto.AllowAltGr Then
                oTasto.IsAltGr = value
            End If
        Next
        For Each oTasto As clsTastoStandard In pnlNUM.Controls
            If oTasto.AllowAltGr Then
                oTasto.IsAltGr = value
            End If
        Next
        For Each oTasto As clsTastoStandard In pnlMID.Controls
            If oTasto.AllowAltGr Then
                oTasto.IsAltGr = value
            End If
        Next
        SetMask()
    End Sub

    ''' <summary>
    ''' Polls the physical Caps Lock and does nothing while it matches the toggle. On a mismatch,
    ''' e.g. Caps Lock pressed on the hardware keyboard, the toggle and key faces follow on the next
    ''' tick.
    ''' </summary>
    Private Sub TimerCAPSLOCK_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCAPSLOCK.Tick
        If My.Computer.Keyboard.CapsLock = btnUPPER.Checked Then Exit Sub
        btnUPPER.Checked = My.Computer.Keyboard.CapsLock
        ImpostaCapsLock(btnUPPER.Checked)
    End Sub


End Class
