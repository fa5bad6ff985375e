'Definisce il modulo per la tastiera
Module mdlKeyboard


    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Private Declare Function GetKeyboardState Lib "user32" (ByRef pbKeyState As Byte) As Long
    Private Declare Function SetKeyboardState Lib "user32" (ByRef lppbKeyState As Byte) As Long

    Private Const VER_PLATFORM_WIN32_NT = 2     'Windows NT/2000
    Private Const VER_PLATFORM_WIN32_WINDOWS = 1    'Windows 95/98/ME
    Const VK_CAPITAL = &H14S      '  CAPS LOCK key
    Const KEYEVENTF_EXTENDEDKEY = &H1S
    Const KEYEVENTF_KEYUP = &H2S

    'Ritorna True se è attivo il caps lock
    Public Function IsCapsLock() As Boolean
        ' Must force calculation
        My.Computer.Keyboard.SendKeys("")
        IsCapsLock = My.Computer.Keyboard.CapsLock
    End Function

    'Accende o spegne il caps lock a seconda del valore passato
    Public Sub ToggleCapsLock(ByVal TurnOn As Boolean)
        ' Acts only when the reported state differs from TurnOn, so calling it with the
        ' current state does nothing. Any exception is swallowed and the caller gets no
        ' signal.
        Try
            'prende lo stato della tastiera
            Dim keys(255) As Byte
            Dim CurState As Boolean
            GetKeyboardState(keys(0))

            'Prende come stato corrente lo stato del caps lock sulla tastiera
            CurState = CBool(keys(VK_CAPITAL))

            ' If the states are different, change the CAPSLOCK state
            If Not (My.Computer.Keyboard.CapsLock = TurnOn) Then
                If My.Computer.Info.OSFullName.Contains("95") Or My.Computer.Info.OSVersion.Contains("98") Then
                    ' On 95/98/ME, Simulate a keydown for VK_CAPITAL
                    keys(VK_CAPITAL) = 1
                    SetKeyboardState(keys(0))
                Else
                    ' On NT 4/2000/XP, VK_CAPITAL is a toggle state so simulate a keystoke
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY, 0)
                    ' The key-up completes the press sent above; without it caps lock would
                    ' stay held down. It uses the same key and scan code as the press.
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Module
