' Drives a receipt printer over a serial port by writing control strings and, after most output,
' asking the printer for its status one byte at a time. CreateCommand turns a command name into
' its control string, and the public methods write that string to ComPort. The print, feed, cut
' and move methods then call ControllaStatoStampante. That method sends status queries and spins
' until CaptureDataReceived stores the reply in ReadBuffer and sets DataReceived, or until
' TIMEOUT_PORTA_COM seconds pass. Dec2BinByte splits the reply into bits that the checks test, and
' any problem text found is kept for ErrorMessage.
Imports IConnection
Public Class clsCustomKubeCOM
    Implements IPrinterNonFiscale


    ''' <summary>
    ''' Holds the port that every write goes through and that raises the DataReceived event used by
    ''' the status checks.
    ''' </summary>
    Private WithEvents oComPort As clsCustomKubeComPort = Nothing



    ''' <summary>
    ''' The wait limit in seconds, measured from the start of a status check rather than from each
    ''' query.
    ''' </summary>
    Const TIMEOUT_PORTA_COM As Integer = 2
    ''' <summary>
    ''' When True, exceptions caught by most public methods are shown in a message box. When False
    ''' they only turn into a False result.
    ''' </summary>
    Private lShowError As Boolean = False
    ''' <summary>
    ''' The last byte received from the printer.
    ''' </summary>
    Private ReadBuffer As Byte = 0
    ''' <summary>
    ''' Set by CaptureDataReceived and cleared by each status wait before it sends its query.
    ''' </summary>
    Private DataReceived As Boolean = False
    ''' <summary>
    ''' Holds the problem text from the latest ControllaStatoStampante call. It is empty when that
    ''' call found nothing.
    ''' </summary>
    Private cErrorMessage As String = ""
    ''' <summary>
    ''' The port name is built from the number, so 3 gives "COM3". Setting the receive threshold to
    ''' 1 asks for the event as soon as a single byte is waiting, which suits the one-byte status
    ''' replies.
    ''' </summary>
    Public Sub New(ByVal ComPortNumber As Integer, Optional ByVal BaudRate As Integer = 19200, Optional ByVal Parity As System.IO.Ports.Parity = System.IO.Ports.Parity.None, Optional ByVal DataBits As Integer = 1, Optional ByVal StopBits As System.IO.Ports.StopBits = System.IO.Ports.StopBits.None)
        ComPort = New clsCustomKubeComPort("COM" & ComPortNumber.ToString, BaudRate, Parity, DataBits, StopBits)
        ComPort.DtrEnable = True
        ComPort.ReadBufferSize = 2096
        ComPort.WriteBufferSize = 2096
        ComPort.ReceivedBytesThreshold = 1
        ' This handler uses oComPort, so it must be added after the ComPort assignment above
        ' has set it. Line errors are not handled: they carry no status byte, so a waiting status
        ' check keeps waiting for a reply or its timeout.
        AddHandler oComPort.DataReceived, New System.IO.Ports.SerialDataReceivedEventHandler(AddressOf CaptureDataReceived)
    End Sub

    ''' <summary>
    ''' Reads exactly one byte per event. ReadBuffer is written before the flag is raised, so a wait
    ''' loop that sees DataReceived set reads the new byte.
    ''' </summary>
    Private Sub CaptureDataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)
        Dim MysenderPort As clsCustomKubeComPort = CType(sender, clsCustomKubeComPort)
        ReadBuffer = MysenderPort.ReadByte
        DataReceived = True
    End Sub

    ''' <summary>
    ''' The handler is attached in the constructor to the port held at that moment. A port assigned
    ''' later through this setter does not get that handler from this class, so status checks on it
    ''' would time out.
    ''' </summary>
    Public Property ComPort() As clsCustomKubeComPort
        Get
            Return Me.oComPort
        End Get
        Set(ByVal value As clsCustomKubeComPort)
            Me.oComPort = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False when no port is set or opening fails. After a successful open, both buffers
    ''' are discarded so that leftover bytes are not sent or read as a status reply.
    ''' </summary>
    Public Function Open() As Boolean Implements IPrinterNonFiscale.Open
        Dim result As Boolean = False
        Try
            If ComPort IsNot Nothing Then
                ComPort.Open()
                result = ComPort.IsOpen
                If result = True Then
                    ComPort.DiscardInBuffer()
                    ComPort.DiscardOutBuffer()
                End If
            End If
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns True only when the port reports itself closed afterwards. Returns False when no port
    ''' is set or Close throws.
    ''' </summary>
    Public Function Close() As Boolean Implements IPrinterNonFiscale.Close
        Dim result As Boolean = False
        Try
            If ComPort IsNot Nothing Then
                ComPort.Close()
                result = ComPort.IsOpen = False
            End If
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Matching ignores case because of UCase. A name with no case returns an empty string. Number
    ''' is used only by the commands that carry a parameter character.
    ''' </summary>
    Private Function CreateCommand(ByVal Command As String, ByVal Number As Long) As String Implements IPrinterNonFiscale.CreateCommand
        Dim Ret As String = ""
        Select Case UCase(Command)
            Case "INIZIALIZZA_STAMPANTE"
                Ret = Chr(27) & "@"
            Case "AVANZA_LINEA"
                Ret = Chr(10)
                ' A zero Number gives a single line feed. Any other Number gives a three-character
                ' sequence whose last character is the count, so 3 ends with Chr(3).
                If Number <> 0 Then
                    Ret = Chr(27) & "d" & Chr(Number)
                End If
            Case "TAGLIA_TOTALE"
                Ret = Chr(27) & "i"
            Case "TAGLIA_PARZIALE"
                Ret = Chr(27) & "m"
            Case "TABULAZIONE"
                Ret = Chr(9)
            Case "SETTA_FONT"
                Ret = Chr(27) & "M"
                ' Only 0 and 1 append a parameter character. Any other Number returns just the
                ' two-character prefix.
                Select Case Number
                    Case 0
                        Ret = Ret & Chr(0)
                    Case 1
                        Ret = Ret & Chr(1)
                    Case Else
                End Select
            Case "FONT_SIZE"
                ' Size is passed through unchanged as the parameter character, so callers must
                ' supply the exact value the printer expects.
                Ret = Chr(&H1D) & "!" & Chr(Number)
            Case "FONT_BOLD"
                Ret = Chr(27) & "E" & Chr(Number)
            Case "ABILITA_STAMPA_REVERSE"
                Ret = Chr(&H1B) & "{1"
            Case "DISABILITA_STAMPA_REVERSE"
                Ret = Chr(&H1B) & "{0"
            Case "ABILITA_STAMPA_90_GRADI"
                Ret = Chr(&H1B) & "V1"
            Case "DISABILITA_STAMPA_90_GRADI"
                Ret = Chr(&H1B) & "V0"
            Case "ABILITA_STAMPA_NEGATIVO"
                Ret = Chr(&H1D) & "B" & Chr(1)
            Case "DISABILITA_STAMPA_NEGATIVO"
                Ret = Chr(&H1D) & "B" & Chr(0)
            Case "ABILITA_STAMPA_SOTTOLINEATA"
                Ret = Chr(&H1B) & "-" & Chr(Number)
            Case "DISABILITA_STAMPA_SOTTOLINEATA"
                Ret = Chr(&H1B) & "-" & Chr(0)
            Case "SPOSTA_INIZIO"
                Ret = Chr(&H1D) & Chr(247) & Chr(254) & "x"
            Case "STANDARD_MODE"
                Ret = Chr(&H1B) & "S"
            Case "STATO_STAMPANTE"
                ' Number selects which status the printer reports. This class asks with 2 and 4
                ' and reads one reply byte for each.
                Ret = Chr(&H10) & Chr(&H4) & Chr(Number)
            Case "AVANZA_PAGINA"
                Ret = Chr(&H1D) & Chr(248)
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Returns eight 0/1 values for n, bit k of n at index k. Zero gives eight zeros. Callers pass
    ''' a Byte, so there are at most eight digits, and a value above 255 would not fit the
    ''' eight-slot array.
    ''' </summary>
    Function Dec2BinByte(ByVal n As Integer) As Integer()
        'Decimale to Binary Convertor
        Dim [rem] As Integer
        Dim bin As String = ""
        Dim bin2(7) As Integer
        Dim converted As Integer
        ' Builds the binary digits from least significant upward by repeated halving. For example,
        ' 5 gives "1", then "01", then "101".
        While (n <> 0)
            [rem] = n Mod 2
            If [rem] <> 0 Then
                bin = "1" & bin
            Else
                bin = "0" & bin
            End If
            n = n \ 2
        End While
        ' Padding makes the string exactly eight digits, so 5 becomes "00000101".
        bin = bin.PadLeft(8, "0"c)
        converted = 0
        For Each c As Char In bin
            ' The string is walked from its most significant digit, and each digit is stored at
            ' index 7 minus its position. As a result, for 5, index 0 and index 2 hold 1 and all
            ' other slots hold 0.
            bin2(7 - converted) = Val(c)
            converted = converted + 1
        Next
        Return bin2
    End Function


    Public Function ControllaStatoStampante() As Boolean Implements IPrinterNonFiscale.ControllaStatoStampante
        Dim cError As String = ""
        Dim StartTime As Date = Now()
        Dim cTimeOutError As Boolean = False
        Try
            ' Clearing the message first makes ErrorMessage describe only this check.
            cErrorMessage = ""
            ' cError always starts empty, so the first query always runs.
            If cError.Trim = "" Then
                ' The flag is cleared before the write so that a reply left over from an earlier
                ' query cannot end the wait.
                DataReceived = False
                ComPort.Write(Me.CreateCommand("STATO_STAMPANTE", 2))
                While DataReceived = False
                    ' The loop busy-waits on the flag and compares against the single StartTime
                    ' taken at entry.
                    If Now > StartTime.AddSeconds(TIMEOUT_PORTA_COM) Then
                        cTimeOutError = True
                        Exit While
                    End If
                End While
                If cTimeOutError Then
                    ' A timeout replaces the whole message with the communication error. Because
                    ' cError is then non-empty, the second query is skipped.
                    cError = ClassiInterfaccia.clsCulturMessages.Translate("Impossibile comunicare con la stampante.")
                Else
                    ' Dec2BinByte puts bit k of the status byte at index k.
                    Dim Buffer() As Integer = Dec2BinByte(ReadBuffer)
                    If Buffer.Length > 0 Then
                        ' Bit 2 adds the cover-open message and bit 5 adds the paper-stopped
                        ' message. A reply of 36, binary 00100100, sets both, so the two messages
                        ' are joined with spaces.
                        If Buffer(2) <> 0 Then
                            cError &= " " & ClassiInterfaccia.clsCulturMessages.Translate("Coperchio aperto")
                        End If
                        If Buffer(5) <> 0 Then
                            cError &= " " & ClassiInterfaccia.clsCulturMessages.Translate("Stampa interrotta per fine carta")
                        End If
                    End If
                End If
            End If
            ' The second query runs only if the first found nothing. Its wait uses the same
            ' StartTime, so both queries together get one TIMEOUT_PORTA_COM budget.
            If cError.Trim = "" Then
                DataReceived = False
                ComPort.Write(Me.CreateCommand("STATO_STAMPANTE", 4))
                While DataReceived = False
                    If Now > StartTime.AddSeconds(TIMEOUT_PORTA_COM) Then
                        cTimeOutError = True
                        Exit While
                    End If
                End While
                If cTimeOutError Then
                    cError = ClassiInterfaccia.clsCulturMessages.Translate("Impossibile comunicare con la stampante.")
                Else
                    Dim Buffer() As Integer = Dec2BinByte(ReadBuffer)
                    If Buffer.Length > 0 Then
                        ' Either bit 5 or bit 6 of the second reply adds the no-paper message.
                        ' Both 32 and 96 trigger it once.
                        If Buffer(5) + Buffer(6) <> 0 Then
                            cError &= " " & ClassiInterfaccia.clsCulturMessages.Translate("Carta non presente")
                        End If
                    End If
                End If
            End If
            ' Each message was added with a leading space, so trimming removes the first one
            ' before the text is stored.
            cError = cError.Trim
            cErrorMessage = cError
        Catch ex As Exception
            cError = ClassiInterfaccia.clsCulturMessages.Translate("Impossibile comunicare con la stampante.")
            cErrorMessage = cError
        End Try

        ' Returns True only when neither query produced any message.
        Return (cError.Trim = "")
    End Function

    ''' <summary>
    ''' This method has no Try, so a write failure reaches the caller.
    ''' </summary>
    Public Function ControlloQuasiFineCarta() As Boolean Implements IPrinterNonFiscale.ControlloQuasiFineCarta
        Dim Ret As Boolean = False
        Dim StartTime As Date = Now()
        Dim cTimeOutError As Boolean = False
        DataReceived = False
        ' Uses the same status query as the second check in ControllaStatoStampante, and resets
        ' the flag first for the same reason.
        ComPort.Write(Me.CreateCommand("STATO_STAMPANTE", 4))
        While DataReceived = False
            If Now > StartTime.AddSeconds(TIMEOUT_PORTA_COM) Then
                Ret = False
                cTimeOutError = True
                Exit While
            End If
        End While
        ' A timeout gives False, the same result as a reply without the condition, so callers
        ' cannot tell the two apart. ErrorMessage is not updated here.
        If cTimeOutError Then
            Ret = False
        Else
            Dim Buffer() As Integer = Dec2BinByte(ReadBuffer)
            If Buffer.Length > 0 Then
                ' Both bit 2 and bit 3 must be set. A reply of 12 returns True, and a reply of 4
                ' returns False.
                If Buffer(2) <> 0 And Buffer(3) <> 0 Then
                    Ret = True
                End If
            End If
        End If
        Return Ret
    End Function

    Public Function InitPrinter() As Boolean Implements IPrinterNonFiscale.InitPrinter
        Dim result As Boolean = True
        Try
            ' ControllaStatoStampante catches its own exceptions, so the Catch below handles only
            ' a failed write.
            ComPort.Write(CreateCommand("INIZIALIZZA_STAMPANTE", 0))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function Print(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.Print
        Dim result As Boolean = True
        Try
            ' Text is written as is, with no line ending added. The return value is the status
            ' check's result.
            ComPort.Write(Text)
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function PrintLine(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.PrintLine
        Dim result As Boolean = True
        Try
            ComPort.Write(Text)
            ' The line feed is sent only if the text passed the status check. AvanzaLinea runs its
            ' own status check, and its result is not used. The final result comes from a further
            ' check, so a successful call runs three status checks.
            result = ControllaStatoStampante()
            If result Then
                AvanzaLinea(0)
                result = ControllaStatoStampante()
            End If
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function BarCode(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.BarCode
        Dim result As Boolean = True
        Dim command As String
        Try
            ' The command is three fixed characters, then one character holding the text length,
            ' then the text. "1234" is sent with Chr(4) before it. No status check follows, so
            ' True means only that the write did not throw.
            command = Char.ConvertFromUtf32(&H1D) & Char.ConvertFromUtf32(107) & Char.ConvertFromUtf32(69) & Char.ConvertFromUtf32(Text.Length) & Text
            ComPort.Write(command)
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function AvanzaLinea(ByVal nRighe As Long) As Boolean Implements IPrinterNonFiscale.AvanzaLinea
        Dim result As Boolean = True
        Try
            ' With nRighe 0 this sends a single line feed. Otherwise the count goes into the
            ' command as described in CreateCommand.
            ComPort.Write(CreateCommand("AVANZA_LINEA", nRighe))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function AvanzaPagina() As Boolean Implements IPrinterNonFiscale.AvanzaPagina
        Dim result As Boolean = True
        Try
            ' The cut, feed, tab and move methods below all return the status check's result, so a
            ' printer fault after a successful write returns False.
            ComPort.Write(CreateCommand("AVANZA_PAGINA", 0))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function Tab() As Boolean Implements IPrinterNonFiscale.Tab
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("TABULAZIONE", 0))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function TaglioParziale() As Boolean Implements IPrinterNonFiscale.TaglioParziale
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("TAGLIA_PARZIALE", 0))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function TaglioTotale() As Boolean Implements IPrinterNonFiscale.TaglioTotale
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("TAGLIA_TOTALE", 0))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontBoldEnable() As Boolean Implements IPrinterNonFiscale.FontBoldEnable
        Dim result As Boolean = True
        Try
            ' The font and style methods write without a status check. True means only that the
            ' write did not throw.
            ComPort.Write(CreateCommand("FONT_BOLD", 1))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontBoldDisable() As Boolean Implements IPrinterNonFiscale.FontBoldDisable
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("FONT_BOLD", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontNumber(ByVal Number As Long) As Boolean Implements IPrinterNonFiscale.FontNumber
        Dim result As Boolean = True
        Try
            ' Only 0 and 1 add a parameter character, so other values send just the prefix.
            ComPort.Write(CreateCommand("SETTA_FONT", Number))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontSize(ByVal Size As Long) As Boolean Implements IPrinterNonFiscale.FontSize
        Dim result As Boolean = True
        Try
            ' Size goes through unchanged as the parameter character of the size command.
            ComPort.Write(CreateCommand("FONT_SIZE", Size))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontReverseEnable() As Boolean Implements IPrinterNonFiscale.FontReverseEnable
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_REVERSE", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontReverseDisable() As Boolean Implements IPrinterNonFiscale.FontReverseDisable
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_REVERSE", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function RotazioneAbilitata() As Boolean Implements IPrinterNonFiscale.RotazioneAbilitata
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_90_GRADI", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function RotazioneDisabilitata() As Boolean Implements IPrinterNonFiscale.RotazioneDisabilitata
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_90_GRADI", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontNegativeEnable() As Boolean Implements IPrinterNonFiscale.FontNegativeEnable
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_NEGATIVO", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontNegativeDisable() As Boolean Implements IPrinterNonFiscale.FontNegativeDisable
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_NEGATIVO", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontUnderlineEnable
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_SOTTOLINEATA", 1))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontDoubleUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineEnable
        Dim result As Boolean = True
        Try
            ' This differs from FontUnderlineEnable only in the parameter character, 2 instead of
            ' 1.
            ComPort.Write(CreateCommand("ABILITA_STAMPA_SOTTOLINEATA", 2))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontDoubleUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineDisable
        Dim result As Boolean = True
        Try
            ' Sends the same command as FontUnderlineDisable, a zero parameter, which ends both
            ' underline styles.
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_SOTTOLINEATA", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FontUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontUnderlineDisable
        Dim result As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_SOTTOLINEATA", 0))
            result = True
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function SpostaInizio() As Boolean Implements IPrinterNonFiscale.SpostaInizio
        Dim result As Boolean = True
        Try
            ' Returns the status check's result after the write, like the cut and feed methods.
            ComPort.Write(CreateCommand("SPOSTA_INIZIO", 0))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' ResetDefaultSettings sets this back to False. StandardMode and ControllaStatoStampante never
    ''' show message boxes, whatever its value.
    ''' </summary>
    Public Property ShowErrors() As Boolean Implements IPrinterNonFiscale.ShowErrors
        Get
            Return lShowError
        End Get
        Set(ByVal value As Boolean)
            lShowError = value
        End Set
    End Property

    ''' <summary>
    ''' Sends each reset command in turn. Each one catches its own errors and the results are
    ''' ignored, so one failure does not stop the rest. ShowErrors is switched off last, so errors
    ''' during the reset still show if it was on.
    ''' </summary>
    Public Sub ResetDefaultSettings() Implements IPrinterNonFiscale.ResetDefaultSettings
        StandardMode()
        FontNumber(0)
        FontSize(0)
        FontBoldDisable()
        FontUnderlineDisable()
        FontNegativeDisable()
        FontReverseDisable()
        RotazioneDisabilitata()
        Me.ShowErrors = False
    End Sub

    ''' <summary>
    ''' This method is not part of the interface. Any exception becomes False with no message box.
    ''' </summary>
    Public Function StandardMode() As Boolean
        Dim Result As Boolean = True
        Try
            ComPort.Write(CreateCommand("STANDARD_MODE", 0))
        Catch
            Result = False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Only ControllaStatoStampante sets this. Other methods leave it unchanged, even when they
    ''' fail.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String Implements IPrinterNonFiscale.ErrorMessage
        Get
            Return cErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Writes the text directly, with no status check and no Try. A write failure therefore reaches
    ''' the caller.
    ''' </summary>
    Public Sub SendCommand(ByVal Text As String, Optional ByVal WaitResponse As Boolean = False) Implements IPrinterNonFiscale.SendCommand
        ComPort.Write(Text)
    End Sub

    Public Function AperturaCassetto() As Boolean Implements IPrinterNonFiscale.AperturaCassetto
        Dim result As Boolean = True
        Try
            ' The return value is the status check's result, so a printer fault reported after the
            ' write returns False.
            ComPort.Write(CreateCommand("APERTURA_CASSETTO", 0))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function Sound() As Boolean Implements IPrinterNonFiscale.Sound
        Dim result As Boolean = True
        Try
            ' Passes 7 as the parameter, then returns the status check's result.
            ComPort.Write(CreateCommand("TONE", 7))
            result = ControllaStatoStampante()
        Catch ex As Exception
            If Me.ShowErrors Then
                MsgBox(ex.ToString)
            End If
            result = False
        End Try
        Return result
    End Function
End Class
