' Drives a receipt printer over a serial port by writing command strings and polling the printer's
' status byte. CreateCommand maps a command name and a number to the characters to send. The
' public printing and formatting methods write those characters through ComPort, and the
' paper-moving ones follow up with ControllaStatoStampante. A status check clears the shared
' DataReceived flag, writes a status request, then loops until CaptureDataReceived stores the
' reply byte in ReadBuffer and raises the flag, or until the timeout passes. The readable outcome
' of the last check ends up in ErrorMessage.
Imports System.IO.Ports
Public Class clsEpsonImpattoCOM

    ''' <summary>
    ''' The port object; the constructor creates it and attaches CaptureDataReceived to its
    ''' DataReceived event, which every status check depends on to see a reply.
    ''' </summary>
    Private WithEvents oComPort As clsEpsonComPort = Nothing
    ''' <summary>
    ''' When True, the wrappers that catch exceptions show them in a message box before returning
    ''' False; StandardMode and SendCommand never show them.
    ''' </summary>
    Private lShowError As Boolean = False 'Controllare la stampa solo se true
    ''' <summary>
    ''' Last byte read by CaptureDataReceived; the status methods decode it once DataReceived turns
    ''' True.
    ''' </summary>
    Private ReadBuffer As Byte = 0 'Lettura buffer porta seriale
    ''' <summary>
    ''' Set by CaptureDataReceived and cleared by the status methods before each request; clearing
    ''' it before the write keeps an earlier byte from counting as the answer to the new request.
    ''' </summary>
    Private DataReceived As Boolean = False 'Ricevuto dato dalla stampante
    ''' <summary>
    ''' Holds the text of the last ControllaStatoStampante result, empty when the printer reported
    ''' no problem; no other method writes it.
    ''' </summary>
    Private cErrorMessage As String = ""

    ''' <summary>
    ''' Seconds the status methods wait for a reply byte before giving up.
    ''' </summary>
    Const TIMEOUT_PORTA_COM As Integer = 2

    ''' <summary>
    ''' The port name is built as COM plus the number, so 3 gives COM3; defaults are 19200 baud, 8
    ''' data bits, no parity and one stop bit.
    ''' </summary>
    Public Sub New(ByVal ComPortNumber As Integer, Optional BaudRate As Integer = 19200, Optional Parity As Parity = Parity.None, Optional DataBits As Integer = 8, Optional StopBits As StopBits = StopBits.One)
        ComPort = New clsEpsonComPort("COM" & ComPortNumber.ToString, BaudRate, Parity, DataBits, StopBits)
        ComPort.DtrEnable = True
        ComPort.ReadBufferSize = 2096
        ComPort.WriteBufferSize = 2096
        ' A threshold of 1 asks for the event as soon as one byte is waiting, so a single-byte
        ' status reply ends the polling loop without delay.
        ComPort.ReceivedBytesThreshold = 1
        ' The handler is attached only to the port created here; a port assigned later through
        ' ComPort is not wired by this class.
        AddHandler oComPort.DataReceived, AddressOf CaptureDataReceived
        'Errori di linea non gestiti: nessun dato valido come risposta di stato
    End Sub

    ''' <summary>
    ''' Reads exactly one byte per event into ReadBuffer; the byte is stored before the flag is
    ''' raised, which is the order the waiting loops expect.
    ''' </summary>
    Private Sub CaptureDataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        Dim sp As clsEpsonComPort = CType(sender, clsEpsonComPort)
        ReadBuffer = CType(sp.ReadByte, Byte)
        DataReceived = True
    End Sub

    Public Property ComPort() As clsEpsonComPort
        Get
            ComPort = oComPort
        End Get
        Set(ByVal Value As clsEpsonComPort)
            oComPort = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only if the port is open afterwards; with no port set it returns False, and any
    ''' exception from Open also yields False.
    ''' </summary>
    Public Function Open() As Boolean
        Dim lResult As Boolean = False
        Try
            If ComPort IsNot Nothing Then
                ComPort.Open()
                lResult = ComPort.IsOpen
                ' Both buffers are emptied right after opening so bytes left over from an earlier
                ' session cannot be taken as the first status reply.
                If lResult = True Then
                    'Svuoto eventuali buffer di stampa, tenendo conto dei controlli di stato stampante
                    ComPort.DiscardInBuffer()
                    ComPort.DiscardOutBuffer()
                End If
            End If
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Returns True when the port reports closed afterwards; False with no port set or on an
    ''' exception.
    ''' </summary>
    Public Function Close() As Boolean
        Dim lResult As Boolean = False
        Try
            If ComPort IsNot Nothing Then
                ComPort.Close()
                lResult = Not ComPort.IsOpen
            End If
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Maps a command name, matched without regard to case, to the characters to send; Number fills
    ''' the parameter byte where a command takes one and is ignored otherwise. An unknown name
    ''' returns an empty string, so writing it sends nothing. Chr throws for values outside its
    ''' range, and there is no Try here, so the calling wrapper's Catch handles that.
    ''' </summary>
    Public Function CreateCommand(ByVal [Command] As String, ByVal Number As Long) As String
        Dim lResult As String = ""
        Select Case UCase([Command])
            Case "INIZIALIZZA_STAMPANTE"
                lResult = Chr(27) & Chr(64)
            Case "AVANZA_LINEA"
                lResult = Chr(10)
                ' Zero means a single line feed; any other value selects the three-character form
                ' with Number as its count, e.g. 3 gives Chr(27), Chr(100), Chr(3).
                If Number <> 0 Then
                    lResult = Chr(27) & Chr(100) & Chr(Number)
                End If
            Case "TAGLIA_TOTALE"
                lResult = Chr(29) & Chr(86) & Chr(0)
            Case "TAGLIA_PARZIALE"
                lResult = Chr(29) & Chr(86) & Chr(1)
            Case "TABULAZIONE"
                lResult = Chr(9)
            Case "SETTA_FONT"    'Chr(27)+Chr(77)+Chr(n) 0<=n<=3
                lResult = Chr(27) & Chr(77)
                Select Case Number
                    ' Outside 0 to 3 only the two-character prefix is returned, without its
                    ' parameter byte.
                    Case 0 To 3
                        lResult = lResult & Chr(Number)
                End Select
            Case "FONT_SIZE" 'Chr(29)+Chr(33)+Chr(n) 
                lResult = Chr(29) & Chr(33) & Chr(Number)
            Case "FONT_BOLD"
                lResult = Chr(27) & Chr(69) & Chr(Number)
            Case "ABILITA_STAMPA_REVERSE"
                lResult = Chr(27) & Chr(123) & Chr(49)
            Case "DISABILITA_STAMPA_REVERSE"
                lResult = Chr(27) & Chr(123) & Chr(48)
            Case "ABILITA_STAMPA_90_GRADI"
                lResult = Chr(27) & Chr(86) & Chr(49)
            Case "DISABILITA_STAMPA_90_GRADI"
                lResult = Chr(27) & Chr(86) & Chr(48)
            Case "ABILITA_STAMPA_NEGATIVO"
                lResult = Chr(29) & Chr(66) & Chr(1)
            Case "DISABILITA_STAMPA_NEGATIVO"
                lResult = Chr(29) & Chr(66) & Chr(0)
            Case "ABILITA_STAMPA_SOTTOLINEATA"
                lResult = Chr(27) & Chr(45) & Chr(Number)
            Case "DISABILITA_STAMPA_SOTTOLINEATA"
                lResult = Chr(27) & Chr(45) & Chr(0)
            Case "SPOSTA_INIZIO"
                lResult = Chr(29) & Chr(247) & Chr(254) & Chr(120)
            Case "STANDARD_MODE"
                lResult = Chr(27) & Chr(83)
            Case "STATO_STAMPANTE"
                ' Number picks which status is requested; the class uses 2 and 4, and the code
                ' reads one byte as the reply.
                lResult = Chr(16) & Chr(4) & Chr(Number)
            Case "AVANZA_PAGINA"
                lResult = Chr(28) & Chr(40) & Chr(76) & Chr(2) & Chr(0) & Chr(66) & Chr(48) 'Carattere di avanzamento pagina ad inizio nuova etichetta
        End Select
        Return lResult
    End Function

    ''' <summary>
    ''' Splits n into bits and returns an eight-element array where index k holds bit k, least
    ''' significant first. It builds the binary text by repeated division, pads it to eight digits,
    ''' then copies the characters back to front. Example: 5 gives 101, padded to 00000101, so index
    ''' 0 and index 2 are 1 and the rest 0. Zero skips the loop and gives all zeros. Callers pass
    ''' only ReadBuffer, a Byte, so the text never exceeds eight digits.
    ''' </summary>
    Public Function Dec2BinByte(ByVal n As Integer) As Integer()
        Dim Result As String = ""
        Dim lResult As Integer() = New Integer() {0, 0, 0, 0, 0, 0, 0, 0}
        Do Until n = 0
            If n Mod 2 <> 0 Then
                Result = "1" & Result
            Else
                Result = "0" & Result
            End If
            n = n \ 2
        Loop
        Result = Result.PadLeft(8, "0"c)
        Dim oIndex = 0
        For Each c As Char In Result
            ' The first character is the highest bit, so it lands at index 7 and the last
            ' character at index 0.
            lResult(7 - oIndex) = [Val](c)
            oIndex = oIndex + 1
        Next
        Return lResult
    End Function

    ''' <summary>
    ''' Returns True when the printer reports no problem, otherwise False with the reason in
    ''' ErrorMessage. It makes up to two request-and-wait rounds: the first asks with parameter 2
    ''' and checks bits 2 and 5; the second, only if the first found nothing, asks with parameter 4
    ''' and checks bits 5 and 6.
    ''' </summary>
    Public Function ControllaStatoStampante() As Boolean
        'Risposta attesa 
        Dim lAnswer As String = ""
        ' Taken once here and used by both waits, so together they last at most TIMEOUT_PORTA_COM
        ' seconds and time spent in the first round shortens the second.
        Dim lTimeout As Date = Now
        Dim lTimeoutStatus As Boolean = False
        Try
            cErrorMessage = ""
            If lAnswer.Trim = "" Then
                DataReceived = False
                ComPort.Write(CreateCommand("STATO_STAMPANTE", 2)) 'Aspetto informazione su stato coperchio 
                ' The loop neither sleeps nor yields; it rechecks the flag and the clock on each
                ' pass until the byte arrives or the deadline passes.
                While Not DataReceived
                    If Now > lTimeout.AddSeconds(TIMEOUT_PORTA_COM) Then
                        lTimeoutStatus = True
                        Exit While
                    End If
                End While
                If lTimeoutStatus Then
                    'Errore TimeOut comunicazione
                    lAnswer = "Impossibile comunicare con la stampante."
                Else 'Ricevuto dato da stampante
                    ' Example: a reply of 36 sets bits 2 and 5, so both messages below are
                    ' appended and, after the final trim, the method returns False.
                    Dim oRead = Dec2BinByte(ReadBuffer)
                    If oRead.Length > 0 Then
                        'Analizzo risposta

                        'Cosa controllare: 2 e 3 errore porta comunicazione(unica cosa rilevabile attraverso la seriale dello stato stampante
                        'gestita, il resto non si può proprio vedere attraverso la seriale.


                        If oRead(2) Then 'Coperchio sollevato (1 se sollevato, 0 se abbassato)
                            lAnswer = lAnswer & " Coperchio aperto"
                        End If
                        If oRead(5) Then 'Arresto stampa (1 in caso di paper-out, solo fine carta)
                            lAnswer = lAnswer & " Stampa interrotta per fine carta"
                        End If


                    End If
                End If
            End If

            ' Runs only when the first round produced no text, including no timeout message, so a
            ' timeout on the first request skips the second.
            If lAnswer.Trim = "" Then
                DataReceived = False
                ComPort.Write(CreateCommand("STATO_STAMPANTE", 4)) 'Aspetto informazione su fine carta local 
                While Not DataReceived
                    If Now > lTimeout.AddSeconds(TIMEOUT_PORTA_COM) Then
                        lTimeoutStatus = True
                        Exit While
                    End If
                End While
                If lTimeoutStatus Then
                    'Errore TimeOut comunicazione
                    lAnswer = "Impossibile comunicare con la stampante."
                Else 'Ricevuto dato da stampante
                    ' The sum below is non-zero when either bit 5 or bit 6 is set; e.g. a reply of
                    ' 64 gives 0 + 1 and reports the paper as missing.
                    Dim oRead = Dec2BinByte(ReadBuffer)
                    If oRead.Length > 0 Then
                        'Analizzo risposta
                        If oRead(5) + oRead(6) Then 'Fine carta 
                            lAnswer = lAnswer & " Carta non presente"
                        End If
                    End If
                End If
            End If


            ' Each message is appended with a leading space; trimming here leaves them separated
            ' by single spaces before the text is stored for ErrorMessage.
            lAnswer = lAnswer.Trim
            cErrorMessage = lAnswer
        Catch ex As Exception
            ' Any exception from the writes is reported with the same text as a timeout and makes
            ' the method return False.
            lAnswer = "Impossibile comunicare con la stampante."
            cErrorMessage = lAnswer
        End Try

        ' Success is the absence of any message.
        Return lAnswer.Trim = ""
    End Function

    ''' <summary>
    ''' Sends the status request with parameter 4 and returns True only when bits 2 and 3 of the
    ''' reply are both set, e.g. 12 gives True while 4 or 8 alone gives False. A timeout also
    ''' returns False, the same value as a reply without both bits. There is no Try here, so an
    ''' exception from Write reaches the caller, and ErrorMessage is not updated.
    ''' </summary>
    Public Function ControlloQuasiFineCarta() As Boolean
        Dim lResult As Boolean = False
        Dim lTimeoutStatus As Boolean = False
        ' This method keeps its own deadline, separate from ControllaStatoStampante.
        Dim lTimeout As Date = Now
        DataReceived = False
        ComPort.Write(CreateCommand("STATO_STAMPANTE", 4)) 'Aspetto informazione su fine carta local 
        While Not DataReceived
            If Now > lTimeout.AddSeconds(TIMEOUT_PORTA_COM) Then
                lResult = False
                lTimeoutStatus = True
                Exit While
            End If
        End While
        If lTimeoutStatus Then
            'Errore TimeOut comunicazione
            lResult = False
        Else 'Ricevuto dato da stampante
            Dim oRead = Dec2BinByte(ReadBuffer)
            If oRead.Length > 0 Then
                'Analizzo risposta
                If oRead(2) <> 0 And oRead(3) <> 0 Then 'Cartine in esaurimento(1 se vicina ad orlo cartina, 1 cartina non presente)
                    lResult = True
                End If
            End If
        End If

        Return lResult
    End Function

    ''' <summary>
    ''' Sends the initialise sequence, then returns the result of a full status check; on False,
    ''' ErrorMessage has the reason unless the write itself threw.
    ''' </summary>
    Public Function InitPrinter() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("INIZIALIZZA_STAMPANTE", 0))
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Writes the text as is, with no line ending, then checks status; the result reflects the
    ''' printer's state after the write.
    ''' </summary>
    Public Function Print(ByVal Text As String) As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(Text)
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Writes the text, checks status, and only if that passes feeds one line through
    ''' AvanzaLinea(0). AvanzaLinea runs its own status check and its return value is not used; the
    ''' check after it decides the result, so a successful line costs three status rounds.
    ''' </summary>
    Public Function PrintLine(ByVal Text As String) As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(Text)
            lResult = ControllaStatoStampante()
            If lResult Then
                AvanzaLinea(0)
                lResult = ControllaStatoStampante()
            End If
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' nRighe of 0 sends a single line feed; other values use the counted form built in
    ''' CreateCommand.
    ''' </summary>
    Public Function AvanzaLinea(ByVal nRighe As Long) As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("AVANZA_LINEA", nRighe))
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' The paper-moving commands (page, tab, cuts) each follow the write with a status check, so
    ''' their result also covers cover-open and paper-out states.
    ''' </summary>
    Public Function AvanzaPagina() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("AVANZA_PAGINA", 0))
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function Tab() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("TABULAZIONE", 0))
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function TaglioParziale() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("TAGLIA_PARZIALE", 0))
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function TaglioTotale() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("TAGLIA_TOTALE", 0))
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' The formatting methods from here on only write their sequence and return True if Write did
    ''' not throw; they do not ask the printer for status.
    ''' </summary>
    Public Function FontBoldEnable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("FONT_BOLD", 1))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    Public Function FontBoldDisable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("FONT_BOLD", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' Values outside 0 to 3 send the prefix without a parameter byte, as handled in CreateCommand.
    ''' </summary>
    Public Function FontNumber(Number As Long) As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("SETTA_FONT", Number))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Size goes unchanged into the parameter byte; CreateCommand applies no range check for this
    ''' command.
    ''' </summary>
    Public Function FontSize(Size As Long) As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("FONT_SIZE", Size))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function FontReverseEnable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_REVERSE", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function FontReverseDisable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_REVERSE", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function RotazioneAbilita() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_90_GRADI", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function RotazioneDisabilita() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_90_GRADI", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function FontNegativeEnable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_NEGATIVO", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function FontNegativeDisable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_NEGATIVO", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Function FontUnderlineEnable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_SOTTOLINEATA", 1))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' Same command as FontUnderlineEnable with parameter 2 instead of 1; FontUnderlineDisable
    ''' sends 0.
    ''' </summary>
    Public Function FontDoubleUnderlineEnable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("ABILITA_STAMPA_SOTTOLINEATA", 2))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function
    Public Function FontUnderlineDisable() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("DISABILITA_STAMPA_SOTTOLINEATA", 0))
            lResult = True
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' Returns the status check result, so a cover-open or paper-out state after the move is
    ''' reported as failure.
    ''' </summary>
    Public Function SpostaInizio() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("SPOSTA_INIZIO", 0))
            'Controllo per effetto scorrimento carta sullo stato della testina in caso di inizializzazione a mezzo macro
            lResult = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors Then MsgBox(ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    Public Property ShowErrors() As Boolean
        Get
            ShowErrors = lShowError
        End Get
        Set(ByVal Value As Boolean)
            lShowError = Value
        End Set
    End Property
    ''' <summary>
    ''' Sends standard mode first, then resets font number, size, bold, underline, negative, reverse
    ''' and rotation, ignoring each return value. ShowErrors is cleared only at the end, so errors
    ''' raised during these writes still follow the previous setting.
    ''' </summary>
    Public Sub ResetDefaultSettings(Optional ByVal PortNumber As Boolean = False)
        StandardMode()
        FontNumber(0)
        FontSize(0)
        FontBoldDisable()
        FontUnderlineDisable()
        FontNegativeDisable()
        FontReverseDisable()
        RotazioneDisabilita()
        ShowErrors = False
    End Sub
    ''' <summary>
    ''' Unlike the other wrappers, a caught exception here is never shown, whatever ShowErrors says.
    ''' </summary>
    Public Function StandardMode() As Boolean
        Dim lResult As Boolean = True
        Try
            ComPort.Write(CreateCommand("STANDARD_MODE", 0))
        Catch ex As Exception
            lResult = False
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Reflects only the last ControllaStatoStampante call; failures caught elsewhere leave it
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            ErrorMessage = cErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Writes raw text with no status check; any exception is discarded, so the caller gets no sign
    ''' of a failed write.
    ''' </summary>
    Public Sub SendCommand(ByVal Text As String, Optional ByVal WaitResponse As Boolean = False)
        Try
            ComPort.Write(Text)
        Catch ex As Exception : End Try
    End Sub
End Class
