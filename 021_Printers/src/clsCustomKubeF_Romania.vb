' Drives a fiscal receipt printer over a serial port by building fixed-width ASCII command strings
' and passing them to VbCEFWrite, reading replies with VbCEFRead where a result is needed. The b*
' fields hold the connection settings, and VbCEFOpen receives them when OpenComPort is assigned or
' Open is called. lPortOpen records whether that open succeeded. Most printing methods send only
' while IsOpen is true and otherwise return True without sending, and a zero return from the write
' and read calls counts as success. Errors flow from ExternalErrorCode into ErrorDescription and
' from there into ErrorNumber, and many methods also hand ErrorNumber to the write call.
Imports Priradex.Data
Imports Priradex.Data.SQLClient

Public Class clsCustomKubeF_Romania
    Implements IPrinterFiscale
    ''' <summary>
    ''' Values 1 to 5 follow the same order as the reply byte indices that CheckStatus tests
    ''' directly: cover, paper end, near paper end, DGFE full, DGFE almost full.
    ''' </summary>
    Private Enum KubeF_ErrorBitPosition
        CoverOpen = 1
        EndPaper
        NearEndPaper
        DGFEFull
        DGFEAlmostFull
    End Enum
    ''' <summary>
    ''' Codes exposed through ExternalErrorCode. The property's setter maps each one to a fixed
    ''' Italian description, and NessunErrore clears the description.
    ''' </summary>
    Public Enum KubeFExternalErrorCodeDef
        NessunErrore = 0
        ComunicazioneConStampante
        CoperchioAperto
        FineCarta
        DGFEPieno
    End Enum

    Private bRate As Int32 = 19200     'baudrate
    Private bPort As Int32 = 0      'com
    Private bData As Byte = 7       'bits di dato
    ''' <summary>
    ''' The Parity property maps these codes in both directions: 0 None, 1 Odd, 2 Even, 3 Mark, 4
    ''' Space.
    ''' </summary>
    Private bParity As Byte = 1 '0=NOPARITY 1=ODDPARITY   'pariry
    ''' <summary>
    ''' StopBit maps 0 to None, 1 to One, 2 to Two and 3 to OnePointFive, so the default 0 reads
    ''' back as StopBits.None.
    ''' </summary>
    Private bStop As Byte = 0            'bit di stop
    ''' <summary>
    ''' Passed to VbCEFOpen along with the other settings, and no property exposes it.
    ''' </summary>
    Private bFlow As Byte = 1
    ''' <summary>
    ''' Shared error slot. ErrorNumber reads and writes it, VbCEFOpen and VbCEFClose receive it, and
    ''' OpenComPort judges success by whether it is 0 after the open call.
    ''' </summary>
    Private vRetErr As Int32 = 0
    ''' <summary>
    ''' When False, CheckStatus returns True whatever the printer reports, although
    ''' ExternalErrorCode is still set from the reply.
    ''' </summary>
    Private lControlloCarta As Boolean = True
    Private nExternalErrorCode As Integer = 0
    ''' <summary>
    ''' A status reply byte equal to this value marks the condition at that byte's position as
    ''' active.
    ''' </summary>
    Private Const KubeF_ErrorStatusBit As Integer = 49

    ''' <summary>
    ''' Command prefixes: methods append fixed-width fields to one of these to form the string
    ''' passed to VbCEFWrite.
    ''' </summary>
    Private Const funzBUFFER_MODE_ON As String = "30161"
    Private Const funzBUFFER_MODE_OFF As String = "30160"
    Private Const funzDISPLAY As String = "7007"
    Private Const funzSTATO_STAMPANTE As String = "1109"
    Private Const funzNUMERO_MATRICOLA_FISCALE As String = "1008"
    Private Const funzRICHIEDI_DATA_ORA As String = "1001"
    Private Const funzIMPOSTA_DATA_ORA As String = "2001"
    Private Const funzVENDITE_OPEN_RIGA_DOCUMENTO_FISCALE As String = "3001"
    Private Const funzVENDITE_CLOSE_DOCUMENTO_FISCALE As String = "3011"
    Private Const funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE As String = "3301"
    ''' <summary>
    ''' Line-type codes placed right after the department sale prefix. The sale lines use the sale
    ''' type and RigaScontoRepartoFiscale uses the discount type.
    ''' </summary>
    Private Const funzVENDITE_TIPO_RIGA_VENDITA As String = "1"
    Private Const funzVENDITE_TIPO_RIGA_MAGGIORAZIONE As String = "2"
    Private Const funzVENDITE_TIPO_RIGA_SCONTO As String = "3"
    Private Const funzVENDITE_TIPO_RIGA_STORNO_RIGA As String = "4"
    Private Const funzVENDITE_TIPO_RIGA_STORNO_DOCUMENTO As String = "8"
    Private Const funzVENDITE_TIPO_RIGA_RESO_RIGA As String = "9"
    Private Const funzVENDITE_OPEN_RIGA_AGGIUNTIVA As String = "3002"
    ''' <summary>
    ''' Font codes. The extra-line methods embed the normal font directly, while DocNonFiscaleRIGA
    ''' takes its font from the TypeFont argument instead.
    ''' </summary>
    Private Const funzVENDITE_FONT_NORMALE As String = "1"
    Private Const funzVENDITE_FONT_BOLD As String = "2"
    Private Const funzVENDITE_FONT_42_CARATTERI As String = "3"
    Private Const funzVENDITE_FONT_DOPPIA_ALTEZZA As String = "4"
    Private Const funzVENDITE_FONT_DOPPIA_LARGHEZZA As String = "5"
    Private Const funzVENDITE_FONT_CORSIVO As String = "6"
    Private Const funzVENDITE_RIGA_PAGAMENTO As String = "3004"
    Private Const funzVENDITE_RIGA_PAGAMENTO_NON_CORRISPOSTO As String = "3005"
    Private Const funzVENDITE_RIGA_PAGAMENTO_AGGIUNTIVA As String = "3008"
    Private Const funzTAGLIO_PARZIALE As String = "3013"
    Private Const funzTAGLIO_TOTALE As String = "3015"
    Private Const funzBAR_CODE As String = "3021"
    Private Const funzAPRI_CASSETTO As String = "7008"
    Private Const funzCHIUSURA_GIORNATA As String = "2002"
    Private Const funzLEGGI_REPARTI As String = "2103"
    Private Const funzAZZERA_REPARTI As String = "2102"
    Private Const funzNON_FISCALE_OPEN As String = "4001"
    Private Const funzNON_FISCALE_INTESTAZIONE As String = "4002"
    Private Const funzNON_FISCALE_RIGA As String = "4003"
    Private Const funzNON_FISCALE_CLOSE As String = "4004"
    Private Const funzNON_FISCALE_RAGIONE_SOCIALE As String = "4005"
    Private Const funzSTAMPA_GIORNALE_PERIODO As String = "8001" '8001000121230122000001 (01/02) a (23/12) Anno 2001
    Private Const funzSTAMPA_CHIUSURA_PERIODO As String = "5002"

    ''' <summary>
    ''' Stores the data connection and the printer id. No port is opened until Open is called or
    ''' OpenComPort is assigned.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdPrinter As Long)
        Me.Connection = Connection
        nidPrinter = IdPrinter
    End Sub
    Public Sub New()

    End Sub

    Public Property ErrorNumber() As Integer Implements IPrinterFiscale.ErrorNumber
        Get
            Return vRetErr
        End Get
        Set(ByVal Value As Integer)
            vRetErr = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this also sets ErrorDescription, which in turn sets ErrorNumber. Assigning
    ''' NessunErrore or an unknown code therefore resets ErrorNumber to 0, and any of the four fault
    ''' codes sets it to 1.
    ''' </summary>
    Public Property ExternalErrorCode() As Integer Implements IPrinterFiscale.ExternalErrorCode
        Get
            Return nExternalErrorCode
        End Get
        Set(ByVal value As Integer)
            nExternalErrorCode = value
            Select Case nExternalErrorCode
                Case KubeFExternalErrorCodeDef.NessunErrore
                    ErrorDescription = ""
                Case KubeFExternalErrorCodeDef.ComunicazioneConStampante
                    ErrorDescription = "Errore di comunicazione con la stampante"
                Case KubeFExternalErrorCodeDef.CoperchioAperto
                    ErrorDescription = "Coperchio Aperto"
                Case KubeFExternalErrorCodeDef.FineCarta
                    ErrorDescription = "Fine Carta"
                Case KubeFExternalErrorCodeDef.DGFEPieno
                    ErrorDescription = "Giornale di Fondo Pieno"
                Case Else
                    ErrorDescription = ""
            End Select

        End Set
    End Property

    Private cErrorDescription As String = ""
    ''' <summary>
    ''' Value must not be Nothing, because Trim is called on it before the error number is chosen.
    ''' </summary>
    Public Property ErrorDescription() As String Implements IPrinterFiscale.ErrorDescription
        Get
            Return cErrorDescription
        End Get
        Set(ByVal Value As String)
            cErrorDescription = Value
            'Valuta se settare in maniera automatica il numero di errore
            If Value.Trim() <> "" Then
                Me.ErrorNumber = 1
            Else
                Me.ErrorNumber = 0
            End If
        End Set
    End Property

    Private Sub DebugComandiStampante(ByVal MESSAGGIO As String, ByVal s As String)
    End Sub

    Private lPortOpen As Boolean = False
    ''' <summary>
    ''' Only stores the port number. Assigning OpenComPort is what actually opens the port.
    ''' </summary>
    Public Property ComPort() As Integer Implements IPrinterFiscale.ComPort
        Get
            Return bPort
        End Get
        Set(ByVal Value As Integer)
            bPort = Value
        End Set
    End Property

    Public Property BaudRate() As Integer Implements IPrinterFiscale.BaudRate
        Get
            Return bRate
        End Get
        Set(ByVal Value As Integer)
            bRate = Value
        End Set
    End Property

    Public Property Parity() As System.IO.Ports.Parity Implements IPrinterFiscale.Parity
        Get
            ' A bParity outside 0 to 4 leaves iParity at Nothing, which is Parity.None.
            Dim iParity As System.IO.Ports.Parity = Nothing
            Select Case bParity
                Case 2
                    iParity = IO.Ports.Parity.Even
                Case 3
                    iParity = IO.Ports.Parity.Mark
                Case 0
                    iParity = IO.Ports.Parity.None
                Case 1
                    iParity = IO.Ports.Parity.Odd
                Case 4
                    iParity = IO.Ports.Parity.Space
            End Select
            Return iParity
        End Get
        Set(ByVal Value As System.IO.Ports.Parity)
            ' A Parity value not listed below leaves bParity unchanged.
            Select Case Value
                Case System.IO.Ports.Parity.Even
                    bParity = 2
                Case System.IO.Ports.Parity.Mark
                    bParity = 3
                Case System.IO.Ports.Parity.None
                    bParity = 0
                Case System.IO.Ports.Parity.Odd
                    bParity = 1
                Case System.IO.Ports.Parity.Space
                    bParity = 4
            End Select
        End Set
    End Property

    Public Property DataBits() As Byte Implements IPrinterFiscale.DataBits
        Get
            Return bData
        End Get
        Set(ByVal Value As Byte)
            bData = Value
        End Set
    End Property

    Public Property StopBit() As System.IO.Ports.StopBits Implements IPrinterFiscale.StopBit
        Get
            ' Unknown bStop codes fall back to StopBits.One.
            Dim iStopBits As System.IO.Ports.StopBits = IO.Ports.StopBits.One
            Select Case bStop
                Case 0
                    iStopBits = IO.Ports.StopBits.None
                Case 1
                    iStopBits = IO.Ports.StopBits.One
                Case 2
                    iStopBits = IO.Ports.StopBits.Two
                Case 3
                    iStopBits = IO.Ports.StopBits.OnePointFive
            End Select
            Return iStopBits
        End Get
        Set(ByVal Value As System.IO.Ports.StopBits)
            Select Case Value
                Case System.IO.Ports.StopBits.None
                    bStop = 0
                Case System.IO.Ports.StopBits.One
                    bStop = 1
                Case System.IO.Ports.StopBits.Two
                    bStop = 2
                Case System.IO.Ports.StopBits.OnePointFive
                    bStop = 3
            End Select
        End Set
    End Property

    Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
        Get
            Return "CUSTOM KUBE F ROMANIA"
        End Get
    End Property

    ''' <summary>
    ''' Assigning this opens the port: it stores the number, calls VbCEFOpen with every current
    ''' setting, and sets lPortOpen only when vRetErr is 0 afterwards. An exception shows a message
    ''' box and leaves the port marked closed. Set BaudRate, Parity, DataBits and StopBit before
    ''' assigning, because they are read at that moment.
    ''' </summary>
    Public Property OpenComPort() As Integer Implements IPrinterFiscale.OpenComPort
        Get
            Return bPort
        End Get
        Set(ByVal Value As Integer)
            bPort = Value
            Try
                mdlCustomKube_Romania.VbCEFOpen(bPort, bRate, bParity, bData, bStop, bFlow, vRetErr)
                lPortOpen = (vRetErr = 0)
            Catch ex As Exception
                MsgBox("Errore in OpenComPort " & ex.ToString())
                lPortOpen = False
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Reopens with the current bPort through the OpenComPort setter and reports lPortOpen. The
    ''' setter already catches exceptions, so the Catch here only guards the assignment itself.
    ''' </summary>
    Public Function Open() As Boolean Implements IPrinterFiscale.Open
        Dim bRis As Boolean = False
        Try
            OpenComPort = bPort
            bRis = lPortOpen
        Catch ex As Exception
            bRis = False
            lPortOpen = False
        End Try
        Return bRis
    End Function

    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        Return lPortOpen
    End Function


    ''' <summary>
    ''' lPortOpen is cleared even when VbCEFClose returns non-zero, so IsOpen is False after any
    ''' call to this method.
    ''' </summary>
    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        Dim res As Integer = mdlCustomKube_Romania.VbCEFClose(vRetErr)
        lPortOpen = False
        Return res = 0
    End Function

    ''' <summary>
    ''' Sends text to the display without checking IsOpen. Text is filtered by ValidCharsDescr and
    ''' padded to 40 characters, but longer text is not cut, so the command then exceeds 44
    ''' characters.
    ''' </summary>
    Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
        Set(ByVal Value As String)
            'DisplayText = Descrizione Prodotto non possono contenere il simbolo €
            Value = Value.Replace("€", " ")
            Value = ValidCharsDescr(Value)
            ' For "Caffè" the command is the display prefix followed by "Caffe" and 35 spaces.
            Dim s As String = funzDISPLAY & Value.PadRight(40, " "c)
            mdlCustomKube_Romania.VbCEFWrite(s, vRetErr)
        End Set
    End Property

    ''' <summary>
    ''' Queries the printer status, maps the reply into ExternalErrorCode, and returns whether
    ''' printing may continue. The code is first reset to NessunErrore, which also clears
    ''' ErrorDescription and sets ErrorNumber to 0.
    ''' </summary>
    Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus
        Dim bResult As Boolean = True
        Dim j As Integer
        Try
            Dim buffer(1000) As Byte
            ExternalErrorCode = KubeFExternalErrorCodeDef.NessunErrore
            Dim cCommand As String = funzSTATO_STAMPANTE
            DebugComandiStampante("CheckStatus", cCommand)
            ' The write's error goes to the local j rather than to ErrorNumber, so ErrorNumber
            ' reflects only the status outcome.
            Dim res As Integer = mdlCustomKube_Romania.VbCEFWrite(cCommand, j)

            DebugComandiStampante("RESULT", res.ToString())
            If res = 0 Then
                Dim i As Integer
                res = mdlCustomKube_Romania.VbCEFRead(buffer, i, j)
                If res = 0 Then
                    ' Bytes 1 and 2 are tested in one If/ElseIf chain, so an open cover takes
                    ' precedence over paper end. Byte 4 is tested separately afterwards and
                    ' overwrites the code: when both cover open and DGFE full are flagged,
                    ' ExternalErrorCode ends as DGFEPieno.
                    If buffer(1) = KubeF_ErrorStatusBit Then
                        ExternalErrorCode = KubeFExternalErrorCodeDef.CoperchioAperto
                        bResult = False
                    ElseIf buffer(2) = KubeF_ErrorStatusBit Then
                        ExternalErrorCode = KubeFExternalErrorCodeDef.FineCarta
                        bResult = False
                    ElseIf buffer(3) = KubeF_ErrorStatusBit Then
                    End If
                    If buffer(4) = KubeF_ErrorStatusBit Then
                        ExternalErrorCode = KubeFExternalErrorCodeDef.DGFEPieno
                        bResult = False
                    ElseIf buffer(5) = KubeF_ErrorStatusBit Then
                    End If
                Else
                    ' A failed read returns False and reports a communication error.
                    ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
                    bResult = False
                End If
            Else
                ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
                bResult = False
            End If
        Catch ex As Exception
            bResult = False
            ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
        End Try
        ' The result is masked only at this point, so ExternalErrorCode and ErrorDescription still
        ' describe any fault when paper checking is off.
        If lControlloCarta Then
            Return bResult
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns a two-slot array with slot 1 set to an empty string and slot 0 left Nothing. The
    ''' printer is not queried.
    ''' </summary>
    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
        Dim sRis(1) As String
        Try
            sRis(1) = ""
        Catch ex As Exception

        End Try
        Return sRis
    End Function

    ''' <summary>
    ''' Filled by the five-argument RigaVenditaRepartoFiscale with the padded 22-character
    ''' description it sends. The quantity overload does not update it.
    ''' </summary>
    Private cCheckDescLastProd As String = ""
    Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
        Get
            Return cCheckDescLastProd
        End Get
        Set(ByVal Value As String)
            cCheckDescLastProd = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the five-argument RigaVenditaRepartoFiscale from cReparto, so "7" is stored as 7.
    ''' </summary>
    Private nCheckLastReporto As Integer = 0
    Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
        Get
            Return nCheckLastReporto
        End Get
        Set(ByVal Value As Integer)
            nCheckLastReporto = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by RigaPagamento to the padded 22-character description of the last payment line.
    ''' </summary>
    Private cCheckLastDescPagamento As String = ""
    Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
        Get
            Return cCheckLastDescPagamento
        End Get
        Set(ByVal Value As String)
            cCheckLastDescPagamento = Value
        End Set
    End Property


    ''' <summary>
    ''' Runs the same status query as CheckStatus, so ControlloCarta masks this result too.
    ''' </summary>
    Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
        Return CheckStatus(False)
    End Function

    Public Property ControlloCarta() As Boolean Implements IPrinterFiscale.ControlloCarta
        Get
            Return lControlloCarta
        End Get
        Set(ByVal Value As Boolean)
            lControlloCarta = Value
        End Set
    End Property

    Public ReadOnly Property NumeroMatricolaFiscale() As String Implements IPrinterFiscale.NumeroMatricolaFiscale
        Get
            Dim sRis As String = ""
            Try
                Dim cCommand As String = funzNUMERO_MATRICOLA_FISCALE
                DebugComandiStampante("NumeroMatricolaFiscale", cCommand)
                ' The write error goes into ErrorNumber and the read error into vRetErr, which is
                ' the same backing field, so the read's outcome is what remains.
                Dim res As Integer = mdlCustomKube_Romania.VbCEFWrite(cCommand, Me.ErrorNumber)
                DebugComandiStampante("RESULT", res.ToString())
                Dim buffer(1000) As Byte
                Dim i As Integer
                If res = 0 Then
                    res = mdlCustomKube_Romania.VbCEFRead(buffer, i, vRetErr)
                    If res = 0 Then
                    End If
                End If
            Catch ex As Exception

            End Try
            Return sRis
        End Get
    End Property


    ''' <summary>
    ''' Sends nothing to the printer and returns True.
    ''' </summary>
    Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
        Return True
    End Function

    ''' <summary>
    ''' Maps text to the printer's character range while keeping its length, since each input
    ''' character yields exactly one output character. Codes up to 125, plus 127, pass through.
    ''' Accented vowels lose their accent, and anything else, including 126 (the tilde), becomes a
    ''' space: "Città~" becomes "Citta ". Text must not be Nothing.
    ''' </summary>
    Private Function ValidCharsDescr(ByVal Text As String) As String
        Dim ValidText As String = ""
        Dim TextChars() As Char
        TextChars = Text.ToCharArray()
        Dim c As Char
        For Each c In TextChars
            If Asc(c) <= 125 OrElse Asc(c) = 127 Then
                ValidText &= CType(c, String)
            Else
                Select Case c
                    Case "à"
                        ValidText &= "a"
                    Case "è", "é"
                        ValidText &= "e"
                    Case "ì"
                        ValidText &= "i"
                    Case "ò"
                        ValidText &= "o"
                    Case "ù"
                        ValidText &= "u"
                    Case Else
                        ValidText &= " "
                End Select
            End If
        Next
        If ValidText.Length < Text.Length Then
            ValidText = ValidText.PadRight(Text.Length)
        ElseIf ValidText.Length > Text.Length Then
            ValidText = ValidText.Substring(0, Text.Length)
        End If
        Return ValidText
    End Function


    ''' <summary>
    ''' Sends one sale line against a department. The amount goes out in hundredths as nine digits,
    ''' so 12.50 becomes "000001250", and fractional hundredths are rounded by the format.
    ''' </summary>
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim nResult As Integer
        Dim sBuffer As String = ""
        Dim sDescr As String = ValidCharsDescr(Descrizione)
        Dim sImporto As String = Format(Importo * 100, "000000000")
        ' The description is fixed at 22 characters: longer text is cut and shorter text is padded
        ' with spaces.
        If sDescr.Length > 22 Then
            sDescr = sDescr.Substring(0, 22)
        Else
            sDescr = sDescr.PadRight(22, " "c)
        End If
        cCheckDescLastProd = sDescr
        ' cReparto must contain only digits, or Integer.Parse throws before anything is sent.
        nCheckLastReporto = Integer.Parse(cReparto.PadLeft(2, "0"c))
        sBuffer = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE + funzVENDITE_TIPO_RIGA_VENDITA + cReparto.PadLeft(2, "0"c) + "22" + sDescr + sImporto
        ' Layout sent: prefix, sale type, "000001000" in the field the quantity overload fills,
        ' department as three digits, "22", the 22-character description, the nine-digit amount,
        ' and the last character of cReparto. For cReparto "5" the department field is "005" and
        ' the final character is "5". cReparto must not be empty, because Substring would get a
        ' start index of -1.
        sBuffer = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE + funzVENDITE_TIPO_RIGA_VENDITA + "000001" + "000" + cReparto.PadLeft(3, "0"c) + "22" + sDescr + sImporto + cReparto.Substring(cReparto.Length - 1, 1)
        nResult = 0
        ' When the port is closed nothing is sent and nResult stays 0, so the method returns True.
        If Me.IsOpen Then
            DebugComandiStampante("RigaVenditaRepartoFiscale", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Quantity overload: Importo is the line total and the unit price is derived from it. Quantita
    ''' must not be zero, because the Decimal division throws.
    ''' </summary>
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim nResult As Integer
        Dim sBuffer As String = ""
        Dim sDescr As String = ValidCharsDescr(Descrizione)
        ' For Importo 25.00 and Quantita 2.5 the unit price is 2500 / 2.5 = 1000 hundredths, sent
        ' as "000001000".
        Dim sImporto As String = Format(Importo * 100 / Quantita, "000000000")
        If sDescr.Length > 22 Then
            sDescr = sDescr.Substring(0, 22)
        Else
            sDescr = sDescr.PadRight(22, " "c)
        End If
        ' Quantity as six integer digits and three decimal digits, truncated rather than rounded.
        ' 2.5 gives "000002" & "500" = "000002500", and 1.2345 gives "000001234".
        Dim t As String = Math.Truncate(Quantita).ToString("000000") & Math.Truncate((Quantita * 1000) - (Math.Truncate(Quantita) * 1000)).ToString("000")
        ' Same layout as the five-argument overload, except that the last character is a fixed "0"
        ' instead of cReparto's last character.
        sBuffer = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & funzVENDITE_TIPO_RIGA_VENDITA & t & cReparto.PadLeft(3, "0"c) & "22" & sDescr & sImporto & "0"

        nResult = 0
        If Me.IsOpen Then
            DebugComandiStampante("RigaVenditaRepartoFiscale", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Sends a discount line on a department. The description argument is replaced by the fixed
    ''' text "REDUCERE", and the quantity field is always zeros.
    ''' </summary>
    Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
        'Manca Quantita
        Dim nResult As Integer
        Dim sBuffer As String = ""
        Dim sDescr As String = ValidCharsDescr(Descrizione)
        Dim sImporto As String = Format(ImportoSconto * 100, "000000000")
        Dim Quantita As Decimal = 0.0
        ' With Quantita fixed at 0 this yields "000000000".
        Dim t As String = Math.Truncate(Quantita).ToString("000000") & Math.Truncate((Quantita * 1000) - (Math.Truncate(Quantita) * 1000)).ToString("000")
        sDescr = "REDUCERE"
        If sDescr.Length > 22 Then
            sDescr = sDescr.Substring(0, 22)
        Else
            sDescr = sDescr.PadRight(22, " "c)
        End If
        ' ImportoSconto is sent in hundredths like a sale amount, so 3.00 becomes "000000300",
        ' followed by the trailing "0".
        sBuffer = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & funzVENDITE_TIPO_RIGA_SCONTO & t & cReparto.PadLeft(3, "0"c) & "22" & sDescr & sImporto & "0"
        nResult = 0
        If Me.IsOpen Then
            DebugComandiStampante("RigaScontoRepartoFiscale", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Extra printed line with an amount: a 22-character description plus the amount right-aligned
    ''' in 10 characters, 32 characters in total, matching the "32" length field.
    ''' </summary>
    Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
        Dim nResult As Integer
        Dim sBuffer As String = ""
        Dim sDescr As String = ValidCharsDescr(Descrizione)
        ' Format uses the current culture's separators. Under a comma-thousands culture 1234.5
        ' gives "1,234.50", padded to "  1,234.50". An amount needing more than 10 characters
        ' makes the line longer than 32.
        Dim sImporto As String = Format(Importo, "#,##0.00").PadLeft(10)
        If sDescr.Length > 22 Then
            sDescr = sDescr.Substring(0, 22)
        Else
            sDescr = sDescr.PadRight(22, " "c)
        End If
        sDescr = sDescr & sImporto
        sBuffer = funzVENDITE_OPEN_RIGA_AGGIUNTIVA & funzVENDITE_FONT_NORMALE & "32" & sDescr
        nResult = 0
        If Me.IsOpen Then
            DebugComandiStampante("RigaVenditaAggiuntivaValorizzata", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Plain extra text line, cut or padded to exactly 32 characters to match the "32" length
    ''' field.
    ''' </summary>
    Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
        Dim nResult As Integer
        Dim sBuffer As String = ""
        Dim sDescr As String = ValidCharsDescr(Descrizione)
        If sDescr.Length > 32 Then
            sDescr = sDescr.Substring(0, 32)
        Else
            sDescr = sDescr.PadRight(32, " "c)
        End If
        sBuffer = funzVENDITE_OPEN_RIGA_AGGIUNTIVA & funzVENDITE_FONT_NORMALE & "32" & sDescr
        nResult = 0
        If Me.IsOpen Then
            DebugComandiStampante("RigaVenditaAggiuntiva", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Sends the amount as nine-digit hundredths followed by the label padded to 32 characters, and
    ''' only while the port is open. This method is not part of IPrinterFiscale, so it is reachable
    ''' only through this class.
    ''' </summary>
    Public Function Integrazione(ByVal Importo As Decimal) As Boolean
        Dim sBuffer As String = "39002" & Format(Importo * 100, "000000000") & "Integrazione".PadRight(32, " "c)
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("Integrazione", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Same layout as Integrazione with a different command prefix and label: 50.00 gives
    ''' "000005000" before the label.
    ''' </summary>
    Public Function Drop(ByVal Importo As Decimal) As Boolean
        Dim sBuffer As String = "39001" & Format(Importo * 100, "000000000") & "Drop".PadRight(32, " "c)
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("Drop", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Sends a payment line. Prepaid and Ticket share one command prefix and every other payment
    ''' type uses the other. The amount is nine-digit hundredths and the description is 22
    ''' characters.
    ''' </summary>
    Public Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
        Dim nResult As Integer
        Dim sBuffer As String = ""
        Dim sDescr As String = ValidCharsDescr(Descrizione)
        Dim sImporto As String = Format(Importo * 100, "000000000")
        If sDescr.Length > 22 Then
            sDescr = sDescr.Substring(0, 22)
        Else
            sDescr = sDescr.PadRight(22, " "c)
        End If
        ' Stored before the send, so CheckLastDescPagamento changes even when the write fails or
        ' the port is closed.
        cCheckLastDescPagamento = sDescr

        If TypePayment = IPrinterFiscale.DefTypePayment.Prepaid Then
            sBuffer = "300710022" & sDescr & sImporto
        ElseIf TypePayment = IPrinterFiscale.DefTypePayment.Ticket Then
            sBuffer = "300710022" & sDescr & sImporto
        Else
            sBuffer = "300422" & sDescr & sImporto
        End If

        nResult = 0
        If Me.IsOpen Then
            DebugComandiStampante("RigaPagamento", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Barcode line: type code, "2" when the code should be printed visibly and "0" otherwise, two
    ''' spaces, a two-digit length, then the data. For "12345678" the length field is "08", while
    ''' 100 or more characters produce a three-digit field.
    ''' </summary>
    Public Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
        Dim nResult As Integer
        Dim sBuffer As String = ""
        Dim len As Integer
        sBuffer = funzBAR_CODE & Tipo.ToString().Trim() & IIf(CodiceVisibile, "2", "0") & " " & " "
        len = BarCode.Length
        sBuffer = sBuffer & len.ToString("00") & BarCode
        nResult = 0
        If Me.IsOpen Then
            DebugComandiStampante("RigaBarCode", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
        Dim sBuffer As String = ""
        ' A fixed command made of a prefix, a zero-filled field ending in "22", 22 spaces and ten
        ' zeros. No argument is placed in it.
        sBuffer = "330180" & "0000000000022" & " ".PadRight(22, " "c) & "0000000000"
        Dim nResult As Integer = 0
        Try
            If Me.IsOpen Then
                DebugComandiStampante("AnnullaScontrino", sBuffer)
                nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
                DebugComandiStampante("RESULT", nResult.ToString())
            End If
        Catch ex As Exception
            DebugComandiStampante("AnnullaScontrino FASE error", ex.ToString())
        End Try
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Closes the fiscal receipt with the bare close prefix, with no fields after it.
    ''' </summary>
    Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino
        Dim sBuffer As String = funzVENDITE_CLOSE_DOCUMENTO_FISCALE
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("ChiudiScontrino", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
        Dim sBuffer As String = funzTAGLIO_PARZIALE
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("TaglioParziale", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
        Dim sBuffer As String = funzTAGLIO_TOTALE
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("TaglioTotale", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
        ' The "1" appended to the drawer prefix is fixed and not configurable by the caller.
        Dim sBuffer As String = funzAPRI_CASSETTO & "1"
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("ApriCassetto", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Sets the printer clock, reads it back with GetDataOra, and returns True only if the two
    ''' match to the minute. Seconds are not sent, so the comparison uses 0 seconds. Returns False
    ''' without sending anything when the port is closed.
    ''' </summary>
    Public Function ImpostaDataOra(ByVal dDataOra As System.DateTime) As Boolean Implements IPrinterFiscale.ImpostaDataOra
        ' Ten digits follow the prefix: day, month, two-digit year, hour and minute, each
        ' zero-padded to two. The year keeps only its last two digits, which GetDataOra restores
        ' by adding 2000.
        Dim sBuffer As String = funzIMPOSTA_DATA_ORA & Format(dDataOra.Day, "00") & Format(dDataOra.Month, "00") & Format(dDataOra.Year, "0000").Substring(2, 2) & Format(dDataOra.Hour, "00") & Format(dDataOra.Minute, "00")
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("ImpostaDataOra", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
            ' Nothing for a Date is Date.MinValue, which GetDataOra returns when its write, read
            ' or parse fails.
            Dim t As System.DateTime = Me.GetDataOra()
            If t = Nothing Then
                Return False
            Else
                Return (t = New Date(dDataOra.Year, dDataOra.Month, dDataOra.Day, dDataOra.Hour, dDataOra.Minute, 0))
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Requests the clock without checking IsOpen and parses ten ASCII digits from reply bytes 1 to
    ''' 10 as day, month, year, hour and minute, skipping byte 0. Write and read errors go to the
    ''' local nError and are not reported anywhere else.
    ''' </summary>
    Public Function GetDataOra() As System.DateTime Implements IPrinterFiscale.GetDataOra
        Dim sBuffer As String = ""
        Dim t As Date = Nothing
        Dim nResult As Integer
        Dim nError As Integer
        Dim nOffset As Integer
        Dim buffer(1000) As Byte
        Dim vDay As String = ""
        Dim vMonth As String = ""
        Dim vYear As String = ""
        Dim vHour As String = ""
        Dim vMinute As String = ""
        sBuffer = funzRICHIEDI_DATA_ORA
        DebugComandiStampante("GetDataOra", sBuffer)
        nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, nError)
        DebugComandiStampante("RESULT", nResult.ToString())
        If nResult = 0 Then
            nResult = mdlCustomKube_Romania.VbCEFRead(buffer, nOffset, nError)
            If nResult = 0 Then
                Try
                    ' Chr turns each byte into a character, so the reply bytes must be digit
                    ' characters for the Integer.Parse calls below to succeed.
                    vDay = Chr(buffer(1)) & Chr(buffer(2))
                    vMonth = Chr(buffer(3)) & Chr(buffer(4))
                    vYear = Chr(buffer(5)) & Chr(buffer(6))
                    vHour = Chr(buffer(7)) & Chr(buffer(8))
                    vMinute = Chr(buffer(9)) & Chr(buffer(10))
                    ' A short or non-numeric reply, or out-of-range parts, leave Date.MinValue.
                    t = New Date(2000 + Integer.Parse(vYear), Integer.Parse(vMonth), Integer.Parse(vDay), Integer.Parse(vHour), Integer.Parse(vMinute), 0)
                Catch ex As Exception

                End Try
            End If
        End If
        Return t
    End Function

    Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
        ' Sends the bare day-close prefix with nothing appended.
        Dim sBuffer As String = funzCHIUSURA_GIORNATA
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("ChiusuraGiornata", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Only the request is written and no reply is read here, so the result says only whether the
    ''' write succeeded.
    ''' </summary>
    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
        Dim sBuffer As String = funzLEGGI_REPARTI
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("LeggiReparti", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Bare reset command, which returns True without sending when the port is closed.
    ''' </summary>
    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
        Dim sBuffer As String = funzAZZERA_REPARTI
        Dim nResult As Integer = 0

        If Me.IsOpen Then
            DebugComandiStampante("AzzeraReparti", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Opens a non-fiscal document with the open prefix plus "1". bControlloCarta is only a local
    ''' success flag, unrelated to the ControlloCarta property, and an exception makes the method
    ''' return False.
    ''' </summary>
    Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
        Dim bControlloCarta As Boolean = False
        Try

            Dim sBuffer As String = funzNON_FISCALE_OPEN & "1"
            Dim nResult As Integer = 0
            If Me.IsOpen Then
                DebugComandiStampante("DocNonFiscaleOPEN", sBuffer)
                nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
                DebugComandiStampante("RESULT", nResult.ToString())
            End If
            bControlloCarta = (nResult = 0)
        Catch ex As Exception
            bControlloCarta = False
        End Try
        Return bControlloCarta
    End Function

    ''' <summary>
    ''' Same pattern as DocNonFiscaleOPEN, using the bare close prefix.
    ''' </summary>
    Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
        Dim bControlloCarta As Boolean = False
        Try
            Dim sBuffer As String = funzNON_FISCALE_CLOSE
            Dim nResult As Integer = 0
            If Me.IsOpen Then
                DebugComandiStampante("DocNonFiscaleCLOSE", sBuffer)
                nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
                DebugComandiStampante("RESULT", nResult.ToString())
            End If
            bControlloCarta = (nResult = 0)
        Catch ex As Exception
            bControlloCarta = False
        End Try
        Return bControlloCarta
    End Function

    ''' <summary>
    ''' Same pattern again, using the bare header prefix.
    ''' </summary>
    Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
        Dim bControlloCarta As Boolean = False
        Try
            Dim sBuffer As String = funzNON_FISCALE_INTESTAZIONE
            Dim nResult As Integer = 0
            If Me.IsOpen Then
                DebugComandiStampante("DocNonFiscaleINTESTAZIONE", sBuffer)
                nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
                DebugComandiStampante("RESULT", nResult.ToString())
            End If
            bControlloCarta = (nResult = 0)
        Catch ex As Exception
            bControlloCarta = False
        End Try
        Return bControlloCarta
    End Function

    ''' <summary>
    ''' Non-fiscal text line: prefix, font code, two-digit length, then the text. Text over 32
    ''' characters is cut, and shorter text is sent at its own length, so "Grazie" in font 1 gives
    ''' the prefix then "1", "06" and "Grazie".
    ''' </summary>
    Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
        Dim sBuffer As String = ""
        ' Converting the enum yields its numeric value as text rather than its name, so a value of
        ' 10 or more would widen the font field.
        Dim sFont As String = CType(Font, String)
        cDesc = ValidCharsDescr(cDesc)
        sBuffer = funzNON_FISCALE_RIGA & sFont
        If cDesc.Length > 32 Then
            cDesc = cDesc.Substring(0, 32)
        End If
        sBuffer = sBuffer & Format(cDesc.Length, "00")
        sBuffer = sBuffer & cDesc
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("DocNonFiscaleRIGA", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Non-fiscal line with an amount: the description is forced to 22 characters and the amount
    ''' takes 10, so the length field reads "32" when the amount fits.
    ''' </summary>
    Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As Decimal, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
        Dim sBuffer As String = ""
        Dim sFont As String = CType(Font, String)
        Dim sImporto As String = Format(Importo, "#,##0.00").PadLeft(10)
        cDesc = ValidCharsDescr(cDesc)
        sBuffer = funzNON_FISCALE_RIGA & sFont
        ' At 22 or more characters the text keeps its first 21 and ends with a space, so the
        ' description never runs straight into the amount.
        If cDesc.Length >= 22 Then
            cDesc = cDesc.Substring(0, 21) & " "
        Else
            cDesc = cDesc.PadRight(22)
        End If
        cDesc = cDesc & sImporto

        sBuffer = sBuffer & Format(cDesc.Length, "00")
        sBuffer = sBuffer & cDesc
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("DocNonFiscaleRIGA_VALORIZZATA", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, Me.ErrorNumber)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Return nResult = 0
    End Function


    ''' <summary>
    ''' Builds the prefix, then the start and stop dates as six digits each (day, month, two-digit
    ''' year), then a trailing "0", 17 characters in all. cCommand returns the exact string even
    ''' when the port is closed.
    ''' </summary>
    Public Function StampaGiornalePeriodo(ByVal dStart As System.DateTime, ByVal dStop As System.DateTime, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
        Dim sBuffer As String = ""
        sBuffer = funzSTAMPA_GIORNALE_PERIODO
        sBuffer &= Format(dStart.Day, "00")
        sBuffer &= Format(dStart.Month, "00")
        sBuffer &= Format(dStart.Year, "0000").Substring(2, 2)

        sBuffer &= Format(dStop.Day, "00")
        sBuffer &= Format(dStop.Month, "00")
        sBuffer &= Format(dStop.Year, "0000").Substring(2, 2)
        sBuffer = sBuffer & "0"

        cCommand = sBuffer
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("StampaGiornalePeriodo", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, nError)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        ' When nothing was sent, nError still holds whatever the caller passed in, and that value
        ' becomes ErrorNumber.
        Me.ErrorNumber = nError
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Same layout and error handling as StampaGiornalePeriodo, using the period-close prefix.
    ''' </summary>
    Public Function StampaChiusuraPeriodo(ByVal dStart As System.DateTime, ByVal dStop As System.DateTime, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo
        Dim sBuffer As String = ""
        sBuffer = funzSTAMPA_CHIUSURA_PERIODO
        sBuffer &= Format(dStart.Day, "00")
        sBuffer &= Format(dStart.Month, "00")
        sBuffer &= Format(dStart.Year, "0000").Substring(2, 2)

        sBuffer &= Format(dStop.Day, "00")
        sBuffer &= Format(dStop.Month, "00")
        sBuffer &= Format(dStop.Year, "0000").Substring(2, 2)
        sBuffer = sBuffer & "0"

        cCommand = sBuffer
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("StampaChiusuraPeriodo", sBuffer)
            nResult = mdlCustomKube_Romania.VbCEFWrite(sBuffer, nError)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Me.ErrorNumber = nError
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Sends cCommand unchanged, with no filtering or padding, and copies nError into ErrorNumber
    ''' the same way the period methods do. This method is not part of IPrinterFiscale.
    ''' </summary>
    Public Function DirectCommand(ByVal cCommand As String, ByRef nError As Integer) As Boolean
        Dim nResult As Integer = 0
        If Me.IsOpen Then
            DebugComandiStampante("DirectCommand", cCommand)
            nResult = mdlCustomKube_Romania.VbCEFWrite(cCommand, nError)
            DebugComandiStampante("RESULT", nResult.ToString())
        End If
        Me.ErrorNumber = nError
        Return nResult = 0
    End Function

    ''' <summary>
    ''' Like ValidCharsDescr, but drops each character above 125 (other than 127) instead of mapping
    ''' it, then pads the end back to the original length: "Città" becomes "Citt ".
    ''' </summary>
    Private Function GetValidDescription(ByVal Text As String) As String
        Dim ValidText As String = ""
        Dim TextChars() As Char
        TextChars = Text.ToCharArray()
        Dim c As Char
        For Each c In TextChars
            If Asc(c) <= 125 OrElse Asc(c) = 127 Then
                ValidText &= CType(c, String)
            End If
        Next
        If ValidText.Length < Text.Length Then
            ValidText = ValidText.PadRight(Text.Length)
        ElseIf ValidText.Length > Text.Length Then
            ValidText = ValidText.Substring(0, Text.Length)
        End If
        Return ValidText
    End Function

    Private oConnection As Priradex.Data.IConnection
    Public Property Connection() As Priradex.Data.IConnection Implements IPrinterFiscale.Connection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True without writing any log.
    ''' </summary>
    Public Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, ByVal Value As Decimal, ByVal IdPrinter As Long, ByVal FunctionName As String, ByVal Params As String, ByVal Log As String, ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog
        Return True
    End Function

    Private nidPrinter As Long = 0
    Public Property IdPrinter() As Long Implements IPrinterFiscale.IdPrinter
        Get
            Return nidPrinter
        End Get
        Set(ByVal Value As Long)
            nidPrinter = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns False without contacting the printer. NotaDiCredito, ChiudiNotaDiCredito,
    ''' ApriFattura and ChiudiFattura below behave the same way.
    ''' </summary>
    Public Function Reso(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
        Return False
    End Function

    Public Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
        Return False
    End Function

    Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
        Return False
    End Function

    Public Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As Decimal, ByVal IdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
        Return False
    End Function

    Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
        Return False
    End Function

    ''' <summary>
    ''' Closes the port only when lPortOpen is set, so disposing an instance that was never opened
    ''' does not call VbCEFClose.
    ''' </summary>
    Public Sub Dispose() Implements IPrinterFiscale.Dispose
        If lPortOpen Then CloseComPort()

    End Sub

    ''' <summary>
    ''' Returns True without printing the image.
    ''' </summary>
    Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As System.Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage
        Return True
    End Function
End Class
