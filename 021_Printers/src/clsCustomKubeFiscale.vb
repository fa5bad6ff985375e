' Drives a serial fiscal receipt printer through the external VbCEFOpen, VbCEFWrite, VbCEFRead and
' VbCEFClose routines to implement IPrinterFiscale. Each operation builds a fixed-layout ASCII
' command from a function code in the funz constants followed by padded fields. Most operations
' send only while lPortOpen is set; Open or the OpenComPort setter set it, and CloseComPort or
' Dispose clear it. A write routine result of 0 counts as success, and the routine's ByRef error
' output lands in ErrorNumber. Error state flows through a chain of setters, from
' ExternalErrorCode to ErrorDescription to ErrorNumber.
Imports System.Drawing
Imports Priradex.Data

Public Class clsCustomKubeFiscale
    Implements IPrinterFiscale
    ''' <summary>
    ''' Serial settings passed as they stand to VbCEFOpen. bParity and bStop hold small numeric
    ''' codes that the Parity and StopBit properties translate to and from the .NET enums.
    ''' </summary>
    Dim bRate As Integer = 19200
    Dim bPort As Integer = 0
    Dim bData As Byte = 7
    Dim bParity As Byte = 1
    Dim bStop As Byte = 0
    Dim bFlow As Byte = 1
    ''' <summary>
    ''' Backs ErrorNumber and also receives the error output of the open, close and some write
    ''' calls, so it always holds the last value reported from any of these paths.
    ''' </summary>
    Dim vRetErr As Integer = 0
    ''' <summary>
    ''' When False, CheckStatus still records the problem in ExternalErrorCode but reports True, so
    ''' printing continues despite a cover or paper condition.
    ''' </summary>
    Dim lControlloCarta As Boolean = True
    Dim nExternalErrorCode As Integer = 0
    Private Const funzBUFFER_MODE_ON As String = "30161"
    Private Const funzBUFFER_MODE_OFF As String = "30160"
    Private Const funzDISPLAY As String = "7007"
    Private Const funzSTATO_STAMPANTE As String = "1109"
    Private Const funzNUMERO_MATRICOLA_FISCALE As String = "1008"
    Private Const funzRICHIEDI_DATA_ORA As String = "1001"
    Private Const funzIMPOSTA_DATA_ORA As String = "2001"
    Private Const funzVENDITE_OPEN_RIGA_DOCUMENTO_FISCALE As String = "3001"
    Private Const funzVENDITE_CLOSE_DOCUMENTO_FISCALE As String = "3011"
    Private Const funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE As String = "3101"

    Private Const funzVENDITE_TIPO_RIGA_VENDITA As String = "1"
    Private Const funzVENDITE_TIPO_RIGA_MAGGIORAZIONE As String = "2"
    Private Const funzVENDITE_TIPO_RIGA_SCONTO As String = "3"
    Private Const funzVENDITE_TIPO_RIGA_STORNO_RIGA As String = "4"
    Private Const funzVENDITE_TIPO_RIGA_STORNO_DOCUMENTO As String = "8"
    Private Const funzVENDITE_TIPO_RIGA_RESO_RIGA As String = "9"

    Private Const funzVENDITE_OPEN_RIGA_AGGIUNTIVA As String = "3002"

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
    Private Const funzSTAMPA_GIORNALE_PERIODO As String = "8001"
    Private Const funzSTAMPA_CHIUSURA_PERIODO As String = "5002"

    Dim cErrorDescription As String = ""

    Dim lPortOpen As Boolean = False
    ''' <summary>
    ''' Value compared against single bytes of the status reply in CheckStatus. A byte equal to it
    ''' marks that condition as active.
    ''' </summary>
    Private Const KubeF_ErrorStatusBit As Integer = 49
    Private Enum KubeF_ErrorBitPosition
        CoverOpen = 1
        EndPaper = 2
        NearEndPaper = 3
        DGFEFull = 4
        DGFEAlmostFull = 5
    End Enum
    ''' <summary>
    ''' Codes exposed through ExternalErrorCode. The property setter maps each one to the Italian
    ''' text stored in ErrorDescription.
    ''' </summary>
    Public Enum KubeFExternalErrorCodeDef
        NessunErrore = 0
        ComunicazioneConStampante = 1
        CoperchioAperto = 2
        FineCarta = 3
        DGFEPieno = 4
    End Enum
    ''' <summary>
    ''' Last description, department and payment text sent, kept so callers can read them back
    ''' through the CheckLast properties.
    ''' </summary>
    Dim cCheckDescLastProd As String = ""
    Dim nCheckLastReporto As Integer = 0
    Dim cCheckLastDescPagamento As String = ""
    Dim oConnection As IConnection
    Dim nidPrinter As Long = 0

    Public Sub New(ByVal Connection As IConnection, ByVal IdPrinter As Long)
        MyBase.New()
        oConnection = Connection
        nidPrinter = IdPrinter
    End Sub
    ''' <summary>
    ''' Leaves oConnection as Nothing and nidPrinter at 0 until Connection and IdPrinter are
    ''' assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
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
    ''' Setting this also rewrites ErrorDescription, which in turn sets ErrorNumber. Assigning
    ''' NessunErrore or an unknown code therefore clears both.
    ''' </summary>
    Property ExternalErrorCode() As Integer Implements IPrinterFiscale.ExternalErrorCode
        Get
            Return nExternalErrorCode
        End Get
        Set(ByVal Value As Integer)
            nExternalErrorCode = Value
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
    ''' <summary>
    ''' A non-blank description forces ErrorNumber to 1 and a blank one to 0. Assigning Nothing
    ''' throws on the Trim call.
    ''' </summary>
    Public Property ErrorDescription() As String Implements IPrinterFiscale.ErrorDescription
        Get
            Return cErrorDescription
        End Get
        Set(ByVal Value As String)
            cErrorDescription = Value
            If Value.Trim <> "" Then
                ErrorNumber = 1
            Else
                ErrorNumber = 0
            End If
        End Set
    End Property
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
    ''' <summary>
    ''' Bridges the stored numeric code and System.IO.Ports.Parity. For example, code 2 reads as
    ''' Even and setting Odd stores 1. An unrecognised stored code reads as None, and an
    ''' unrecognised enum value leaves the stored code unchanged.
    ''' </summary>
    Public Property Parity() As System.IO.Ports.Parity Implements IPrinterFiscale.Parity
        Get
            Dim eResult As System.IO.Ports.Parity = IO.Ports.Parity.None
            Select Case bParity
                Case 2
                    eResult = System.IO.Ports.Parity.Even
                Case 3
                    eResult = System.IO.Ports.Parity.Mark
                Case 0
                    eResult = System.IO.Ports.Parity.None
                Case 1
                    eResult = System.IO.Ports.Parity.Odd
                Case 4
                    eResult = System.IO.Ports.Parity.Space
            End Select
            Return eResult
        End Get
        Set(ByVal Value As System.IO.Ports.Parity)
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
                Case Else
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
    ''' <summary>
    ''' Same two-way mapping as Parity for the stop-bit code: 0 None, 1 One, 2 Two, 3 OnePointFive.
    ''' Unknown enum values leave bStop as it was.
    ''' </summary>
    Public Property StopBit() As System.IO.Ports.StopBits Implements IPrinterFiscale.StopBit
        Get
            Dim eResult As System.IO.Ports.StopBits = System.IO.Ports.StopBits.One
            Select Case bStop
                Case 0
                    eResult = System.IO.Ports.StopBits.None
                Case 1
                    eResult = System.IO.Ports.StopBits.One
                Case 2
                    eResult = System.IO.Ports.StopBits.Two
                Case 3
                    eResult = System.IO.Ports.StopBits.OnePointFive
            End Select
            Return eResult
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
                Case Else
            End Select
        End Set
    End Property
    Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
        Get
            Return "CUSTOM KUBE F"
        End Get
    End Property
    ''' <summary>
    ''' Assigning a port number opens the device with all current serial fields, so BaudRate,
    ''' Parity, DataBits and StopBit must be set first. lPortOpen becomes True only when the open
    ''' routine reports error 0. An exception shows a message box instead of propagating.
    ''' </summary>
    Public Property OpenComPort() As Integer Implements IPrinterFiscale.OpenComPort
        Get
            Return bPort
        End Get
        Set(ByVal Value As Integer)
            bPort = Value
            Try
                VbCEFOpen(bPort, bRate, bParity, bData, bStop, bFlow, vRetErr)
                lPortOpen = (vRetErr = 0)
            Catch ex As Exception
                MsgBox("Errore in OpenComPort " & ex.ToString)
                lPortOpen = False
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Re-runs the OpenComPort setter with the already stored port number and reports the resulting
    ''' lPortOpen flag.
    ''' </summary>
    Public Function Open() As Boolean Implements IPrinterFiscale.Open
        Dim lSuccess As Boolean = False
        Try
            OpenComPort = bPort
            lSuccess = lPortOpen
        Catch ex As Exception
            lSuccess = False
            lPortOpen = False
        End Try
        Return lSuccess
    End Function
    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        Return lPortOpen
    End Function

    ''' <summary>
    ''' lPortOpen is cleared even when the close routine reports an error. The return value alone
    ''' tells whether the close succeeded.
    ''' </summary>
    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        Dim nReturn As Integer = 0
        nReturn = VbCEFClose(vRetErr)
        lPortOpen = False
        Return (nReturn = 0)
    End Function

    Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
        Set(ByVal Value As String)
            ' The euro sign is swapped for code 127 first because ValidCharsDescr keeps code 127
            ' but would turn an unlisted symbol into a space.
            Value = Value.Replace("€", Chr(127))
            Value = ValidCharsDescr(Value)
            ' Padding fills the text to 40 characters. A longer text is not cut and goes out at
            ' its full length.
            Dim cCommand As String = funzDISPLAY & Value.PadRight(40, " ")
            VbCEFWrite(cCommand, vRetErr)
        End Set
    End Property
    ''' <summary>
    ''' Clears ExternalErrorCode, sends the status request, then inspects reply bytes 1, 2 and 4.
    ''' Cover takes precedence over paper through the ElseIf. A full journal is checked
    ''' independently and overwrites either earlier code. A failed write, read or exception sets the
    ''' communication error code. The AutoReset argument is not consulted.
    ''' </summary>
    Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus
        Dim lReturn As Boolean = True
        Dim cCommand As String
        Dim nRet As Integer = 0
        Dim nReadBytes As Integer
        Try
            Dim arReadBuff(1000) As Byte
            ExternalErrorCode = KubeFExternalErrorCodeDef.NessunErrore
            cCommand = funzSTATO_STAMPANTE
            If VbCEFWrite(cCommand, nRet) = 0 Then
                If VbCEFRead(arReadBuff, nReadBytes, nRet) = 0 Then
                    If arReadBuff(1) = KubeF_ErrorStatusBit Then 'Coperchio aperto
                        ExternalErrorCode = KubeFExternalErrorCodeDef.CoperchioAperto
                        lReturn = False
                    ElseIf arReadBuff(2) = KubeF_ErrorStatusBit Then 'Fine carta
                        ExternalErrorCode = KubeFExternalErrorCodeDef.FineCarta
                        lReturn = False
                    End If
                    ' This check runs even when byte 1 or 2 already matched, so with several
                    ' conditions active ExternalErrorCode ends as DGFEPieno.
                    If arReadBuff(4) = KubeF_ErrorStatusBit Then 'Giornale di fondo pieno
                        ExternalErrorCode = KubeFExternalErrorCodeDef.DGFEPieno
                        lReturn = False
                    End If
                Else
                    ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
                    lReturn = False
                End If
            Else
                ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
                lReturn = False
            End If
            
        Catch ex As Exception
            lReturn = False
            ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
        End Try
        ' lReturn is computed in every case, but it is returned only when paper control is
        ' enabled.
        If lControlloCarta Then
            Return lReturn
        Else
            Return True
        End If
    End Function

    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
        Dim vReturn(1) As String
        Try
            vReturn(1) = ""
        Catch ex As Exception
        End Try
        Return vReturn
    End Function
    Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
        Get
            Return cCheckDescLastProd
        End Get
        Set(ByVal Value As String)
            cCheckDescLastProd = Value
        End Set
    End Property
    Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
        Get
            Return nCheckLastReporto
        End Get
        Set(ByVal Value As Integer)
            nCheckLastReporto = Value
        End Set
    End Property
    Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
        Get
            Return cCheckLastDescPagamento
        End Get
        Set(ByVal Value As String)
            cCheckLastDescPagamento = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports printer status during printing by delegating to CheckStatus, so ControlloCarta
    ''' applies here too.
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
            Dim cReturn As String = ""
            Dim nReaded As Integer
            Try
                Dim cCommand As String = funzNUMERO_MATRICOLA_FISCALE
                If VbCEFWrite(cCommand, ErrorNumber) = 0 Then
                    Dim aReadBuff(1000) As Byte
                    VbCEFRead(aReadBuff, nReaded, vRetErr)
                End If
            Catch ex As Exception

            End Try

            Return cReturn
        End Get
    End Property
    Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
        Return True
    End Function
    ''' <summary>
    ''' Keeps characters whose Asc code is at most 125 or exactly 127. Common Italian accented
    ''' vowels become their plain letter, and anything else becomes a space. For example, "Caffè à
    ''' 5€" becomes "Caffe a 5 ". Each input character appends exactly one output character, so the
    ''' result keeps the input length and the pad/cut step below is only a guard.
    ''' </summary>
    Private Function ValidCharsDescr(Text As String) As String
        Dim r As String = ""
        For Each c As Char In Text.ToCharArray
            If Asc(c) <= 125 OrElse Asc(c) = 127 Then
                'accept
                r &= c
            Else
                'trasform
                Select Case c
                    Case "à"c
                        r &= "a"
                    Case "è"c, "é"c
                        r &= "e"
                    Case "ì"c
                        r &= "i"
                    Case "ò"c
                        r &= "o"
                    Case "ù"c
                        r &= "u"
                    Case Else
                        r &= " "
                End Select
            End If
        Next
        If Not r.Length = Text.Length Then
            If r.Length < Text.Length Then
                r = r.PadRight(Text.Length)
            ElseIf r.Length > Text.Length Then
                r = r.Substring(0, Text.Length)
            End If
        End If
        Return r
    End Function
    ''' <summary>
    ''' Sends a department sale line built as "3101", the sale type "1", a two-digit department,
    ''' "22", a 22-character description and the amount in cents as nine digits. For example,
    ''' department "3", "Caffè", 1.20 gives "3101" "1" "03" "22" "Caffe" plus 17 spaces, then
    ''' "000000120". The last description and department are also recorded for the CheckLast
    ''' properties.
    ''' </summary>
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, _
                                              ByVal IdVend As Long, _
                                              ByVal cReparto As String, _
                                              ByVal Descrizione As String, _
                                              ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim cCommand As String = ""
        Dim cDescrizione As String = ValidCharsDescr(Descrizione)
        ' Multiplying by 100 turns currency into integer cents. For example, 12.5 becomes 1250,
        ' formatted as "000001250".
        Dim cImporto As String = Format(Importo * 100, "000000000")
        If cDescrizione.Length > 22 Then
            cDescrizione = cDescrizione.Substring(0, 22)
        Else
            cDescrizione = cDescrizione.PadRight(22, " ")
        End If
        cCheckDescLastProd = cDescrizione
        ' A non-numeric cReparto makes Integer.Parse throw here, before anything is sent to the
        ' printer.
        nCheckLastReporto = Integer.Parse(cReparto.PadLeft(2, "0"))
        cCommand = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & _
                   funzVENDITE_TIPO_RIGA_VENDITA & _
                   cReparto.PadLeft(2, "0") & _
                   "22" & cDescrizione & cImporto
        Dim nRes As Integer = 0
        ' With the port closed nothing is written, nRes stays 0, and the method still returns
        ' True.
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Builds the same command as the five-argument overload but does not update cCheckDescLastProd
    ''' or nCheckLastReporto.
    ''' </summary>
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, _
                                              ByVal IdVend As Long, _
                                              ByVal cReparto As String, _
                                              ByVal Descrizione As String, _
                                              ByVal Importo As Decimal, _
                                              ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim cCommand As String = ""
        Dim cDescrizione As String = ValidCharsDescr(Descrizione)
        Dim cImporto As String = Format(Importo * 100, "000000000")
        If cDescrizione.Length > 22 Then
            cDescrizione = cDescrizione.Substring(0, 22)
        Else
            cDescrizione = cDescrizione.PadRight(22, " ")
        End If

        cCommand = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & _
                   funzVENDITE_TIPO_RIGA_VENDITA & _
                   cReparto.PadLeft(2, "0") & _
                   "22" & cDescrizione & cImporto
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Same layout as the department sale line, with the discount type code in place of the sale
    ''' type. The discount is sent as positive cents.
    ''' </summary>
    Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, _
                                             ByVal IdVend As Long, _
                                             ByVal cReparto As String, _
                                             ByVal Descrizione As String, _
                                             ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
        Dim cCommand As String = ""
        Dim cDescrizione As String = ValidCharsDescr(Descrizione)
        Dim cImporto As String = Format(ImportoSconto * 100, "000000000")
        If cDescrizione.Length > 22 Then
            cDescrizione = cDescrizione.Substring(0, 22)
        Else
            cDescrizione = cDescrizione.PadRight(22, " ")
        End If
        cCommand = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & _
                   funzVENDITE_TIPO_RIGA_SCONTO & _
                   cReparto.PadLeft(2, "0") & _
                   "22" & cDescrizione & cImporto
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Sends an extra printed line of 32 characters: the description cut or padded to 22, followed
    ''' by the amount right-aligned in 10 characters. For example, 1234.5 formats as "1,234.50"
    ''' (with the current culture's separators) padded left to 10.
    ''' </summary>
    Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, _
                                       ByVal IdVend As Long, _
                                       ByVal Descrizione As String, _
                                       ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
        Dim cCommand As String = ""
        Dim cDescrizione As String = ValidCharsDescr(Descrizione)
        ' Format uses the current culture, so the decimal and thousands separators follow the
        ' machine settings.
        Dim sValore As String = Format(Importo, "#,##0.00").PadLeft(10)
        If cDescrizione.Length > 22 Then
            cDescrizione = cDescrizione.Substring(0, 22)
        Else
            cDescrizione = cDescrizione.PadRight(22, " ")
        End If
        cDescrizione &= sValore

        cCommand = funzVENDITE_OPEN_RIGA_AGGIUNTIVA & _
                   funzVENDITE_FONT_NORMALE & _
                   "32" & _
                   cDescrizione
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Extra text-only line using the same "3002" layout as the priced variant. Here the whole
    ''' 32-character width is description.
    ''' </summary>
    Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, _
                                        ByVal IdVend As Long, _
                                        ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
        Dim cCommand As String = ""
        Dim cDescrizione As String = ValidCharsDescr(Descrizione)
        If cDescrizione.Length > 32 Then
            cDescrizione = cDescrizione.Substring(0, 32)
        Else
            cDescrizione = cDescrizione.PadRight(32, " ")
        End If

        cCommand = funzVENDITE_OPEN_RIGA_AGGIUNTIVA & _
                   funzVENDITE_FONT_NORMALE & _
                   "32" & _
                   cDescrizione
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Sends a payment line with a 22-character description and nine-digit cents. Prepaid and
    ''' Ticket payments share the funzVENDITE_RIGA_PAGAMENTO_NON_CORRISPOSTO code, and every other
    ''' payment type uses funzVENDITE_RIGA_PAGAMENTO. The padded description is stored for
    ''' CheckLastDescPagamento.
    ''' </summary>
    Public Function RigaPagamento(ByVal IdDoc As Long, _
                                  ByVal IdPag As Long, _
                                  ByVal Descrizione As String, _
                                  ByVal Importo As Decimal, _
                                  ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
        Dim cCommand As String = ""
        Dim cDescrizione As String = ValidCharsDescr(Descrizione)
        Dim cImporto As String = Format(Importo * 100, "000000000")
        If cDescrizione.Length > 22 Then
            cDescrizione = cDescrizione.Substring(0, 22)
        Else
            cDescrizione = cDescrizione.PadRight(22, " ")
        End If
        cCheckLastDescPagamento = cDescrizione
        If TypePayment = IPrinterFiscale.DefTypePayment.Prepaid Then
            cCommand = funzVENDITE_RIGA_PAGAMENTO_NON_CORRISPOSTO & _
                         "22" & _
                         cDescrizione & _
                         cImporto
        ElseIf TypePayment = IPrinterFiscale.DefTypePayment.Ticket Then
            cCommand = funzVENDITE_RIGA_PAGAMENTO_NON_CORRISPOSTO & _
                         "22" & _
                         cDescrizione & _
                         cImporto
        Else
            cCommand = funzVENDITE_RIGA_PAGAMENTO & _
                            "22" & _
                            cDescrizione & _
                            cImporto
        End If
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Command layout: "3021", the Tipo number, "2" when the code text should be visible or "0"
    ''' otherwise, two spaces, the data length as at least two digits, then the data. For example,
    ''' Tipo 5, visible, "12345" gives "302152  0512345". Lengths of 100 or more produce three
    ''' digits.
    ''' </summary>
    Public Function RigaBarCode(ByVal IdDoc As Long, _
                           ByVal IdVend As Long, _
                           ByVal Tipo As Integer, _
                           ByVal BarCode As String, _
                           ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
        Dim cCommand As String = ""
        cCommand = funzBAR_CODE & Tipo.ToString.Trim & _
        IIf(CodiceVisibile, "2", "0") & _
        " " & _
        " " & _
        BarCode.Length.ToString("00") & _
        BarCode

        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Reports success without sending anything to the printer.
    ''' </summary>
    Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
        Return True
    End Function
    ''' <summary>
    ''' Returns False when the close command write fails.
    ''' </summary>
    Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino
        Dim cCommand As String = funzVENDITE_CLOSE_DOCUMENTO_FISCALE
        Dim nRes As Integer = 0
        ' When the port is closed no command goes out and the result is True.
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return nRes = 0
    End Function
    Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
        Dim cCommand As String = funzTAGLIO_PARZIALE
        Dim nRes As Integer = 0

        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return nRes = 0
    End Function
    Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
        Dim cCommand As String = funzTAGLIO_TOTALE
        Dim nRes As Integer = 0

        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return nRes = 0
    End Function
    Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
        ' The drawer command carries a fixed "1" argument after the function code.
        Dim cCommand As String = funzAPRI_CASSETTO & "1"
        Dim nRes As Integer = 0

        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return nRes = 0
    End Function
    ''' <summary>
    ''' Sends day, month, two-digit year, hour and minute, each as two digits, after "2001". The
    ''' write result is ignored; success is decided by reading the clock back through GetDataOra.
    ''' The read-back is compared with the requested time truncated to the minute, because the
    ''' command carries no seconds.
    ''' </summary>
    Public Function ImpostaDataOra(ByVal dDataOra As Date) As Boolean Implements IPrinterFiscale.ImpostaDataOra

        Dim cCommand As String = funzIMPOSTA_DATA_ORA & Format(dDataOra.Day, "00") & _
                                                        Format(dDataOra.Month, "00") & _
                                                        Format(dDataOra.Year, "0000").Substring(2, 2) & _
                                                        Format(dDataOra.Hour, "00") & _
                                                        Format(dDataOra.Minute, "00")
        If IsOpen() Then
            VbCEFWrite(cCommand, ErrorNumber)
            Dim dTimeRead As Date = GetDataOra()
            ' GetDataOra returns Nothing, meaning Date.MinValue, when the write fails or the reply
            ' cannot be parsed, so this treats an unreadable clock as failure.
            If dTimeRead = Nothing Then
                Return False
            Else
                Dim dDataOraMinuto As Date = New Date(dDataOra.Year, dDataOra.Month, dDataOra.Day, dDataOra.Hour, dDataOra.Minute, 0)
                Return dTimeRead = dDataOraMinuto
            End If
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Sends the clock request without checking IsOpen and reads the reply. Bytes 1 to 10 are taken
    ''' as ASCII digit pairs for day, month, two-digit year, hour and minute, and byte 0 is skipped.
    ''' The year is 2000 plus the two digits. Any parse or range error leaves the default Nothing
    ''' value.
    ''' </summary>
    Public Function GetDataOra() As Date Implements IPrinterFiscale.GetDataOra
        Dim cCommand As String = ""
        Dim dData As Date = Nothing
        Dim nRet As Integer = 0
        Dim nReadedBytes As Integer
        Dim arReadBuff(1000) As Byte
        Dim cGiorno As String = ""
        Dim cMese As String = ""
        Dim cAnno As String = ""
        Dim cOra As String = ""
        Dim cMinuti As String = ""
        cCommand = funzRICHIEDI_DATA_ORA
        If VbCEFWrite(cCommand, nRet) = 0 Then
            If VbCEFRead(arReadBuff, nReadedBytes, nRet) = 0 Then
                Try
                    cGiorno = Chr(arReadBuff(1)) & Chr(arReadBuff(2))
                    cMese = Chr(arReadBuff(3)) & Chr(arReadBuff(4))
                    cAnno = Chr(arReadBuff(5)) & Chr(arReadBuff(6))
                    cOra = Chr(arReadBuff(7)) & Chr(arReadBuff(8))
                    cMinuti = Chr(arReadBuff(9)) & Chr(arReadBuff(10))

                    dData = New Date(2000 + Integer.Parse(cAnno), Integer.Parse(cMese), Integer.Parse(cGiorno), Integer.Parse(cOra), Integer.Parse(cMinuti), 0)
                Catch ex As Exception

                End Try
            End If
        Else
            Return Nothing
        End If
        Return dData
    End Function
    ''' <summary>
    ''' Sends the day-closing command. The Descr argument is not included in the command.
    ''' </summary>
    Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
        Dim cCommand As String = funzCHIUSURA_GIORNATA
        Dim nRes As Integer = 0

        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return nRes = 0
    End Function
    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
        Dim cCommand As String = funzLEGGI_REPARTI
        Dim nRes As Integer = 0

        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return nRes = 0
    End Function
    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
        Dim cCommand As String = funzAZZERA_REPARTI
        Dim nRes As Integer = 0

        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return nRes = 0
    End Function
    ''' <summary>
    ''' "4001" plus a fixed "1". Any exception while sending turns into False instead of
    ''' propagating, as in the other non-fiscal document methods.
    ''' </summary>
    Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
        Dim lRet As Boolean = False
        Try
            Dim cCommand As String = funzNON_FISCALE_OPEN & "1"
            Dim nRes As Integer = 0

            If IsOpen() Then
                nRes = VbCEFWrite(cCommand, ErrorNumber)
            End If
            lRet = nRes = 0
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
    Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
        Dim lRet As Boolean = False
        Try
            Dim cCommand As String = funzNON_FISCALE_CLOSE
            Dim nRes As Integer = 0

            If IsOpen() Then
                nRes = VbCEFWrite(cCommand, ErrorNumber)
            End If
            lRet = nRes = 0
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
    Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
        Dim lRet As Boolean = False
        Try
            Dim cCommand As String = funzNON_FISCALE_INTESTAZIONE
            Dim nRes As Integer = 0

            If IsOpen() Then
                nRes = VbCEFWrite(cCommand, ErrorNumber)
            End If
            lRet = nRes = 0
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
    ''' <summary>
    ''' Non-fiscal text line: "4003", the font enum's numeric value, a two-digit text length, then
    ''' the text cut to 32 characters. For example, font 1 and "Grazie" give "4003106Grazie". Unlike
    ''' the fiscal lines, the text is not padded.
    ''' </summary>
    Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, _
                                        ByVal IdVend As Long, _
                                        ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
        Dim cCommand As String = ""
        ' The Integer result of CInt is converted implicitly to its decimal string, so enum value
        ' 2 becomes "2".
        Dim cFont As String = CInt(Font)
        cDesc = ValidCharsDescr(cDesc)
        cCommand = funzNON_FISCALE_RIGA & _
                   cFont
        If cDesc.Length > 32 Then cDesc = cDesc.Substring(0, 32)
        cCommand &= Format(cDesc.Length, "00")
        cCommand &= cDesc
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Builds a 32-character body: description plus the 10-character amount. Descriptions of 22 or
    ''' more characters keep 21 and add a space, so a gap always separates text from amount. Shorter
    ''' ones are padded to 22. The length prefix is then computed from the actual string, normally
    ''' "32".
    ''' </summary>
    Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, _
                                        ByVal IdVend As Long, _
                                        ByVal cDesc As String, _
                                        ByVal Importo As Decimal, _
                                        ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA

        Dim cCommand As String = ""
        Dim cFont As String = CInt(Font)
        Dim sValore As String = Format(Importo, "#,##0.00").PadLeft(10)
        cDesc = ValidCharsDescr(cDesc)
        cCommand = funzNON_FISCALE_RIGA & cFont
        If cDesc.Length >= 22 Then
            cDesc = cDesc.Substring(0, 21) & " "
        Else
            cDesc = cDesc.PadRight(22)
        End If
        cDesc &= sValore


        cCommand &= Format(cDesc.Length, "00")
        cCommand &= cDesc
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, ErrorNumber)
        End If
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Command: "8001", start day, month and two-digit year, stop day, month and two-digit year,
    ''' then "0". The built string is handed back through cCommand. nError receives the write
    ''' routine's error and is copied to ErrorNumber. With the port closed, nError keeps whatever
    ''' the caller passed in.
    ''' </summary>
    Public Function StampaGiornalePeriodo(ByVal dStart As Date, _
                                            ByVal dStop As Date, _
                                            ByRef cCommand As String, _
                                            ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
        Dim cCom As String = ""
        cCom = funzSTAMPA_GIORNALE_PERIODO
        cCom &= Format(dStart.Day, "00")
        cCom &= Format(dStart.Month, "00")
        cCom &= Format(dStart.Year, "0000").Substring(2, 2)
        cCom &= Format(dStop.Day, "00")
        cCom &= Format(dStop.Month, "00")
        cCom &= Format(dStop.Year, "0000").Substring(2, 2)
        cCom &= "0"
        cCommand = cCom
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCom, nError)
        End If
        ErrorNumber = nError
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Same date layout and ByRef outputs as StampaGiornalePeriodo, using the "5002" function code.
    ''' </summary>
    Public Function StampaChiusuraPeriodo(ByVal dStart As Date, _
                                            ByVal dStop As Date, _
                                            ByRef cCommand As String, _
                                            ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo
        Dim cCom As String = ""
        cCom = funzSTAMPA_CHIUSURA_PERIODO
        cCom &= Format(dStart.Day, "00")
        cCom &= Format(dStart.Month, "00")
        cCom &= Format(dStart.Year, "0000").Substring(2, 2)
        cCom &= Format(dStop.Day, "00")
        cCom &= Format(dStop.Month, "00")
        cCom &= Format(dStop.Year, "0000").Substring(2, 2)
        cCom &= "0"
        cCommand = cCom
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCom, nError)
        End If
        ErrorNumber = nError
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Sends a caller-built command string unchanged, with the same open-port and error-copy
    ''' behaviour as the period reports. It is not part of the IPrinterFiscale mapping.
    ''' </summary>
    Public Function DirectCommand(ByVal cCommand As String, ByRef nError As Integer) As Boolean
        Dim nRes As Integer = 0
        If IsOpen() Then
            nRes = VbCEFWrite(cCommand, nError)
        End If
        ErrorNumber = nError
        Return (nRes = 0)
    End Function
    ''' <summary>
    ''' Unlike ValidCharsDescr, this drops unsupported characters instead of replacing them. Later
    ''' characters shift left and the result is padded back to the input length, so "Caffè" becomes
    ''' "Caff" followed by one space.
    ''' </summary>
    Private Function GetValidDescription(ByVal Text As String) As String
        Dim cResult As String = ""
        For Each Chr As Char In Text.ToCharArray
            If Asc(Chr) <= 125 OrElse Asc(Chr) = 127 Then
                cResult &= Chr
            End If
        Next

        If cResult.Length < Text.Length Then
            cResult = cResult.PadRight(Text.Length)
        ElseIf cResult.Length > Text.Length Then
            cResult = cResult.Substring(0, Text.Length)
        End If

        Return cResult
    End Function
    Public Property Connection() As Priradex.Data.IConnection Implements IPrinterFiscale.Connection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property
    ''' <summary>
    ''' Records nothing and always reports success.
    ''' </summary>
    Public Function WriteLog(ByVal IdDoc As Long, _
                            ByVal IdVend As Long, _
                            ByVal IdPag As Long, _
                            ByVal Value As Decimal, _
                            ByVal IdPrinter As Long, _
                            ByVal FunctionName As String, _
                            ByVal Params As String, _
                            ByVal Log As String, _
                            ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog

        Return True
    End Function
    Public Property IdPrinter() As Long Implements IPrinterFiscale.IdPrinter
        Get
            Return nidPrinter
        End Get
        Set(ByVal Value As Long)
            nidPrinter = Value
        End Set
    End Property
    ''' <summary>
    ''' Refunds, credit notes and invoices are not sent to this printer. Each of these methods
    ''' returns False so the caller sees the operation as not performed.
    ''' </summary>
    Public Function Reso(ByVal IdDoc As Long, _
                        ByVal IdVend As Long, _
                        ByVal cReparto As String, _
                        ByVal Descrizione As String, _
                        ByVal Importo As Decimal, _
                        ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
        Return False
    End Function
    Public Function NotaDiCredito(ByVal IdDoc As Long, _
                                    ByVal IdVend As Long, _
                                    ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
        Return False

    End Function
    Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
        Return False

    End Function
    Public Function ApriFattura(ByVal IdDoc As Long, _
                            ByVal Importo As Decimal, _
                            ByVal IdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
        Return False

    End Function
    Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
        Return False

    End Function
    ''' <summary>
    ''' Closes the port only if it is still marked open, so calling Dispose after CloseComPort sends
    ''' no second close.
    ''' </summary>
    Public Sub Dispose() Implements IPrinterFiscale.Dispose
        If lPortOpen Then CloseComPort()

    End Sub

    ''' <summary>
    ''' Images are not sent to the printer. The method reports success so callers continue.
    ''' </summary>
    Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As Image) As Boolean Implements IPrinterFiscale.RigaImage
        Return True
    End Function
End Class
