' Drives a network receipt printer by turning named commands into escape-byte strings and writing
' them through a clsCustomKubeEthWinSock, which the constructor builds from an IP address and
' port. Every formatting, feed and cut action goes through CreateCommand, which maps a command
' name and a numeric parameter to bytes, and then through Socket.Send. Status is read back by
' sending a real-time status query with the wait flag set. The first character of
' Socket.BufferString is then split into bits by Dec2BinByte. ControllaStatoStampante stores
' translated fault text for ErrorMessage, and the cut, drawer and SpostaInizio methods run it
' after sending, so their results reflect printer status. The Try-wrapped methods show a caught
' exception in a message box only when ShowErrors is True, and return False.
Imports System.Net.Sockets
Imports System.Net
Imports ClassiInterfaccia

Public Class clsCustomKubeEth
    Implements IPrinterNonFiscale

    ''' <summary>
    ''' The socket wrapper that every command is written to; it is created once in the constructor
    ''' and reached through the private Socket property.
    ''' </summary>
    Private WithEvents oSocket As clsCustomKubeEthWinSock
    ''' <summary>
    ''' Backs ShowErrors; while it is False, caught exceptions are swallowed and only the False
    ''' return signals a failure.
    ''' </summary>
    Private lShowError As Boolean = False
    ''' <summary>
    ''' Backs ErrorMessage; only ControllaStatoStampante writes it, clearing it at the start of each
    ''' check and leaving it empty when no fault is found or the check throws.
    ''' </summary>
    Private cErrorMessage As String = ""

    ''' <summary>
    ''' Only builds the socket object from the address and port; nothing is sent to the printer
    ''' until Open and the other methods are called.
    ''' </summary>
    Public Sub New(IpAddress As String, PortNumber As Integer)
        MyBase.New()
        oSocket = Nothing
        oSocket = New clsCustomKubeEthWinSock(IpAddress, PortNumber)
    End Sub
    Public Property IPAddress As String
        Get
            Dim Res As String = ""
            ' Returns an empty string when there is no socket.
            If Socket IsNot Nothing Then Res = Socket.IPAddress
            Return Res
        End Get
        Set(value As String)
            If Socket IsNot Nothing Then Socket.IPAddress = value
        End Set
    End Property

    Public Property PortNumber As Integer
        Get
            Dim Res As Integer
            ' Res keeps its default of 0 when there is no socket.
            If Socket IsNot Nothing Then Res = Socket.Port
            Return Res
        End Get
        Set(value As Integer)
            If Socket IsNot Nothing Then Socket.Port = value
        End Set
    End Property

    Private Property Socket As clsCustomKubeEthWinSock
        Get
            Return oSocket
        End Get
        Set(value As clsCustomKubeEthWinSock)
            oSocket = value
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever the socket's Open reports; a missing socket or any exception yields False.
    ''' </summary>
    Public Function Open() As Boolean Implements IPrinterNonFiscale.Open
        Dim Res As Boolean = False
        Try
            If Socket IsNot Nothing Then
                Res = Socket.Open
            End If
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            Res = False
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Mirrors Open: a missing socket or any exception from the socket's Close yields False.
    ''' </summary>
    Public Function Close() As Boolean Implements IPrinterNonFiscale.Close
        Dim Res As Boolean = False
        Try
            If Socket IsNot Nothing Then
                Res = Socket.Close
            End If
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            Res = False
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Maps a command name, matched case-insensitively through UCase, to the bytes the printer
    ''' expects, with Number supplying the parameter byte for the commands that take one. Any name
    ''' not listed falls through and returns an empty string. Chr(Number) throws when Number is
    ''' outside the character-code range, and the calling method's Try turns that into False.
    ''' </summary>
    Private Function CreateCommand(ByVal Command As String, ByVal Number As Long) As String Implements IPrinterNonFiscale.CreateCommand
        Dim printText As String = ""
        Select Case UCase(Command)
            Case "INIZIALIZZA_STAMPANTE"
                printText = Chr(&H1B) + Chr(&H40)
            Case "AVANZA_LINEA"
                printText = Chr(&HA)
                ' Zero sends a single line feed; any other count uses ESC 'd' n, so 3 yields
                ' Chr(&H1B) & "d" & Chr(3).
                If Number <> 0 Then printText = Chr(&H1B) + "d" + Chr(Number)
            Case "TAGLIA_TOTALE"
                printText = Chr(&H1B) + "i"
            Case "TAGLIA_PARZIALE"
                printText = Chr(&H1B) + "m"
            Case "TABULAZIONE"
                printText = Char.ConvertFromUtf32(9)
            Case "SETTA_FONT"
                printText = Chr(&H1B) + "M"
                ' Only 0 and 1 append a parameter byte; any other Number leaves ESC 'M' with no
                ' parameter after it.
                Select Case Number
                    Case 0
                        printText = printText + Chr(0)
                    Case 1
                        printText = printText + Chr(1)
                End Select
            Case "FONT_SIZE"
                ' Number goes straight into the GS '!' parameter byte; ResetDefaultSettings sends
                ' 0 here.
                printText = Chr(&H1D) + "!" + Chr(Number)
            Case "FONT_BOLD"
                printText = Chr(&H1B) + "E" + Chr(Number)
            Case "ABILITA_STAMPA_REVERSE"
                printText = Chr(&H1B) + "{1"
            Case "DISABILITA_STAMPA_REVERSE"
                printText = Chr(&H1B) + "{0"
            Case "ABILITA_STAMPA_90_GRADI"
                printText = Chr(&H1B) + "V1"
            Case "DISABILITA_STAMPA_90_GRADI"
                printText = Chr(&H1B) + "V0"
            Case "ABILITA_STAMPA_NEGATIVO"
                printText = Chr(&H1D) + "B" + Chr(1)
            Case "DISABILITA_STAMPA_NEGATIVO"
                printText = Chr(&H1D) + "B" + Chr(0)
            Case "ABILITA_STAMPA_SOTTOLINEATA"
                ' Number becomes the underline parameter: FontUnderlineEnable passes 1 and
                ' FontDoubleUnderlineEnable passes 2.
                printText = Chr(&H1B) + "-" + Chr(Number)
            Case "DISABILITA_STAMPA_SOTTOLINEATA"
                ' Always sends a 0 parameter, whatever Number holds.
                printText = Chr(&H1B) + "-" + Chr(0)
            Case "SPOSTA_INIZIO"
                printText = Chr(&H1D) + Chr(247) + Chr(&HFE) + "x"
            Case "STANDARD_MODE"
                printText = Chr(&H1B) + "S"
            Case "STATO_STAMPANTE" '&H10,&H4,[n] transmette lo stato della stampante in tempo reale 
                ' Number picks which status byte the printer returns; ControllaStatoStampante asks
                ' for 2, 3 and 4, and ControlloQuasiFineCarta asks for 4.
                printText = Chr(&H10) + Chr(&H4) + Chr(Number)
            Case "AVANZA_PAGINA" '&H1D,&HF8 avanza la carta fino a fine pagina
                printText = Chr(&H1D) + Chr(248)
            Case "APERTURA_CASSETTO" ' &h1b,&h70,&h0,&h40,&hF0
                printText = Chr(&H1B) + Chr(&H70) + Chr(0) + Chr(&H40) + Chr(&HF0)
            Case "TONE"
                ' Sound passes 7 as this parameter byte.
                printText = Chr(&H1C) + Chr(&HC0) + Chr(Number)
        End Select
        Return printText
    End Function

    ''' <summary>
    ''' Builds the binary digits most significant first, pads them on the left to 8, and stores
    ''' bit k of n in b(k). Example: 6 gives "110", padded to "00000110", so b = {0,1,1,0,0,0,0,0};
    ''' 0 gives all zeros. Values above 255 produce more than 8 digits and throw.
    ''' </summary>
    Public Function Dec2BinByte(ByVal n As Integer) As Integer()
        Dim Bin As String = ""
        Dim b(7) As Integer
        ' A negative n yields the digits of its absolute value, because Mod keeps the sign (every
        ' nonzero remainder counts as "1") and \ truncates toward zero; -3 gives "11".
        While n <> 0
            If (n Mod 2) <> 0 Then
                Bin = "1" & Bin
            Else
                Bin = "0" & Bin
            End If
            n = n \ 2
        End While
        Bin = Bin.PadLeft(8, "0"c)
        Dim i As Integer = 0
        For Each sChar As Char In Bin
            b(7 - i) = Val(sChar)
            i = i + 1
        Next
        Return b
    End Function

    ''' <summary>
    ''' Runs up to three real-time status queries in order (2, 3, then 4), stopping at the first
    ''' that reports a fault, and returns True only when no fault text was collected. The True
    ''' passed to Send is the flag that SendCommand exposes as WaitResponse, and the reply is then
    ''' read from BufferString. Any exception, such as Asc throwing on an empty reply string, clears
    ''' the message and makes the method return True.
    ''' </summary>
    Public Function ControllaStatoStampante() As Boolean Implements IPrinterNonFiscale.ControllaStatoStampante
        Dim Res As String = ""
        Try
            cErrorMessage = ""
            If Res.Trim = "" Then
                Socket.Send(CreateCommand("STATO_STAMPANTE", 2), True)

                Dim byteIn As Integer() = Dec2BinByte(Asc(Socket.BufferString))
                ' Bit 2 is tested before bit 5, so when both are set only the open-cover message
                ' is reported.
                If byteIn(2) <> 0 Then
                    Res = Res & " " & clsCulturMessages.Translate("Coperchio aperto")
                ElseIf byteIn(5) <> 0 Then
                    Res = Res & " " & clsCulturMessages.Translate("Stampa interrotta per fine carta")
                End If
            End If
            ' Each later query runs only while Res is still blank, so at most one message ends up
            ' in the result.
            If Res.Trim = "" Then
                Socket.Send(CreateCommand("STATO_STAMPANTE", 3), True)
                Dim byteIn As Integer() = Dec2BinByte(Asc(Socket.BufferString))
                If byteIn(5) <> 0 Then Res = Res & " " & clsCulturMessages.Translate("Errore irreversibile (taglierina/memoria)")
            End If
            If Res.Trim = "" Then
                Socket.Send(CreateCommand("STATO_STAMPANTE", 4), True)
                Dim byteIn As Integer() = Dec2BinByte(Asc(Socket.BufferString))
                Dim lErr1 As Boolean = (byteIn(2) <> 0 And byteIn(3) <> 0)
                ' Reporting missing paper needs both bits 5 and 6 of status 4 set; with only one
                ' of them set, nothing is added.
                Dim lErr2 As Boolean = (byteIn(5) <> 0 And byteIn(6) <> 0)
                If lErr2 = True Then Res = Res & " " & clsCulturMessages.Translate("Carta non presente")
            End If

            ' Each message was appended after a space, so trimming removes that leading space
            ' before the text is stored for ErrorMessage.
            Res = Res.Trim
            cErrorMessage = Res
        Catch ex As Exception
            Res = ""
            cErrorMessage = ""
        End Try
        ' An empty string means no fault was found, so True is the healthy result.
        Return Res.Trim = ""
    End Function

    ''' <summary>
    ''' Sends status query 4 with the wait flag and returns True only when bits 2 and 3 of the reply
    ''' are both set. Unlike ControllaStatoStampante it has no Try, so socket errors or an unusable
    ''' reply reach the caller, and it never touches ErrorMessage.
    ''' </summary>
    Public Function ControlloQuasiFineCarta() As Boolean Implements IPrinterNonFiscale.ControlloQuasiFineCarta
        Dim Test = False
        Socket.Send(CreateCommand("STATO_STAMPANTE", 4), True)
        Dim byteIn As Integer() = Dec2BinByte(Asc(Socket.BufferString))
        Dim Err1 = (byteIn(2) <> 0 And byteIn(3) <> 0)
        If Err1 = True Then
            Test = True
        End If
        Return Test
    End Function

    ''' <summary>
    ''' Sends the ESC '@' sequence without the wait flag; True only means that Send did not throw.
    ''' </summary>
    Public Function InitPrinter() As Boolean Implements IPrinterNonFiscale.InitPrinter
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("INIZIALIZZA_STAMPANTE", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Text is written exactly as given, with no trailing line feed and no translation into command
    ''' bytes.
    ''' </summary>
    Public Function Print(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.Print
        Dim bRet As Boolean = True
        Try
            Socket.Send(Text)
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function PrintLine(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.PrintLine
        Dim bRet As Boolean = True
        Try
            Socket.Send(Text)
            ' bRet is still True here, so the feed always follows a successful send. AvanzaLinea
            ' catches its own errors and its result is not checked, so only a failure of the text
            ' send makes this return False.
            If bRet = True Then
                AvanzaLinea(0)
            End If
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function
    Function BarCode(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.BarCode
        Dim bRet As Boolean = True
        Try
            ' Builds GS 'k', then 69 as the barcode type, then one byte holding the data length,
            ' then the data itself; "ABC" gives the length byte 3. A Nothing Text throws on Length
            ' and is reported as False.
            Dim eoCommand As String = Char.ConvertFromUtf32(&H1D) & Char.ConvertFromUtf32(&H6B) & Char.ConvertFromUtf32(69) & Char.ConvertFromUtf32(Text.Length) & Text
            Socket.Send(eoCommand)
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' nRighe 0 feeds one line; any other value becomes the count byte, as traced in CreateCommand.
    ''' </summary>
    Public Function AvanzaLinea(ByVal nRighe As Long) As Boolean Implements IPrinterNonFiscale.AvanzaLinea
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("AVANZA_LINEA", nRighe))
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function AvanzaPagina() As Boolean Implements IPrinterNonFiscale.AvanzaPagina
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("AVANZA_PAGINA", 0))
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function Tab() As Boolean Implements IPrinterNonFiscale.Tab
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("TABULAZIONE", 0))
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function TaglioParziale() As Boolean Implements IPrinterNonFiscale.TaglioParziale
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("TAGLIA_PARZIALE", 0))
            ' The result reflects the status check run after the cut, not just the send; any fault
            ' text from that check stays in ErrorMessage.
            bRet = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function TaglioTotale() As Boolean Implements IPrinterNonFiscale.TaglioTotale
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("TAGLIA_TOTALE", 0))
            ' As with the partial cut, the status check decides the return value and refreshes
            ' ErrorMessage.
            bRet = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function AperturaCassetto() As Boolean Implements IPrinterNonFiscale.AperturaCassetto
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("APERTURA_CASSETTO", 0))
            ' The drawer pulse is sent without waiting, then the status check supplies the result
            ' and ErrorMessage.
            bRet = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontBoldEnable() As Boolean Implements IPrinterNonFiscale.FontBoldEnable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("FONT_BOLD", 1))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontBoldDisable() As Boolean Implements IPrinterNonFiscale.FontBoldDisable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("FONT_BOLD", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' CreateCommand gives a parameter byte only for 0 and 1, so other values send the bare font
    ''' command.
    ''' </summary>
    Public Function FontNumber(ByVal Number As Long) As Boolean Implements IPrinterNonFiscale.FontNumber
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("SETTA_FONT", Number))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Size becomes the GS '!' parameter byte unchanged; 0 is the value used by
    ''' ResetDefaultSettings.
    ''' </summary>
    Public Function FontSize(ByVal Size As Long) As Boolean Implements IPrinterNonFiscale.FontSize
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("FONT_SIZE", Size))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontReverseEnable() As Boolean Implements IPrinterNonFiscale.FontReverseEnable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("ABILITA_STAMPA_REVERSE", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontReverseDisable() As Boolean Implements IPrinterNonFiscale.FontReverseDisable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("DISABILITA_STAMPA_REVERSE", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function RotazioneAbilitata() As Boolean Implements IPrinterNonFiscale.RotazioneAbilitata
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("ABILITA_STAMPA_90_GRADI", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function RotazioneDisabilitata() As Boolean Implements IPrinterNonFiscale.RotazioneDisabilitata
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("DISABILITA_STAMPA_90_GRADI", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontNegativeEnable() As Boolean Implements IPrinterNonFiscale.FontNegativeEnable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("ABILITA_STAMPA_NEGATIVO", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontNegativeDisable() As Boolean Implements IPrinterNonFiscale.FontNegativeDisable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("DISABILITA_STAMPA_NEGATIVO", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontUnderlineEnable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("ABILITA_STAMPA_SOTTOLINEATA", 1))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Differs from FontUnderlineEnable only in passing 2 as the underline parameter.
    ''' </summary>
    Public Function FontDoubleUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineEnable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("ABILITA_STAMPA_SOTTOLINEATA", 2))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function FontDoubleUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineDisable
        Dim bRet As Boolean = True
        Try
            ' The disable case ignores Number, so passing 2 sends the same ESC '-' 0 bytes as
            ' FontUnderlineDisable.
            Socket.Send(CreateCommand("DISABILITA_STAMPA_SOTTOLINEATA", 2))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function


    Public Function FontUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontUnderlineDisable
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("DISABILITA_STAMPA_SOTTOLINEATA", 0))
            bRet = True
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    Public Function SpostaInizio() As Boolean Implements IPrinterNonFiscale.SpostaInizio
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("SPOSTA_INIZIO", 0))
            ' Success requires both the send and a fault-free status check afterwards.
            bRet = ControllaStatoStampante()
        Catch ex As Exception
            If ShowErrors = True Then
                MsgBox(ex.ToString)
            End If
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Not part of IPrinterNonFiscale, and it never shows a message box even when ShowErrors is
    ''' True; failures only return False.
    ''' </summary>
    Public Function StandardMode() As Boolean
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("STANDARD_MODE", 0))
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Like StandardMode, this is outside the interface and reports a failure only through its
    ''' False return.
    ''' </summary>
    Public Function PageMode() As Boolean
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("PAGE_MODE", 0))
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Follows the same silent pattern as PageMode, sending whatever CreateCommand returns for this
    ''' name.
    ''' </summary>
    Public Function PageModePrintBuffer() As Boolean
        Dim bRet As Boolean = True
        Try
            Socket.Send(CreateCommand("PRINT_BUFFER", 0))
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function


    Public Property ShowErrors As Boolean Implements IPrinterNonFiscale.ShowErrors
        Get
            Return lShowError
        End Get
        Set(value As Boolean)
            lShowError = value
        End Set
    End Property

    ''' <summary>
    ''' Sends standard mode first, then font 0, size 0, and each style switched off, ignoring every
    ''' return value. ShowErrors is cleared last, so errors during the reset still pop up if it was
    ''' on, and later errors stay silent until it is set again.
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
        ShowErrors = False
    End Sub

    ''' <summary>
    ''' Holds the text from the last ControllaStatoStampante check, which is empty when that check
    ''' found no fault or threw.
    ''' </summary>
    ReadOnly Property ErrorMessage() As String Implements IPrinterNonFiscale.ErrorMessage
        Get
            Return cErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Passes Text and the wait flag to the socket unchanged and has no Try, so any exception
    ''' reaches the caller.
    ''' </summary>
    Public Sub SendCommand(ByVal Text As String, Optional ByVal WaitResponse As Boolean = False) Implements IPrinterNonFiscale.SendCommand
        Socket.Send(Text, WaitResponse)
    End Sub

    ''' <summary>
    ''' Sends the TONE command with parameter 7 without the wait flag, and returns False only if
    ''' building or sending it throws.
    ''' </summary>
    Public Function Sound() As Boolean Implements IPrinterNonFiscale.Sound
        Dim Ris As Boolean = True
        Try
            Socket.Send(CreateCommand("TONE", 7))
        Catch ex As Exception
            Ris = False
        End Try
        Return Ris
    End Function

End Class
