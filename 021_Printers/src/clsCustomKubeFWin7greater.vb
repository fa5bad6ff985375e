' Drives a fiscal receipt printer on a serial port through the VbCEFOpen, VbCEFWrite, VbCEFRead
' and VbCEFClose routines, and implements IPrinterFiscale for the rest of the program. Each
' printer operation builds an ASCII command string: a four-digit function code followed by
' fixed-width fields such as a department number, a 22-character description or a nine-digit
' amount in cents. The string is sent with VbCEFWrite, and the status and clock queries also read
' a reply with VbCEFRead. Callers set the serial settings, call Open, send the receipt lines in
' the order the printer expects, and close the document. Driver error codes flow into ErrorNumber,
' while CheckStatus turns status bytes into ExternalErrorCode, which also sets ErrorDescription
' and ErrorNumber.
Imports Priradex.Data
Imports System.IO.Ports

''' <summary>
''' Keeps no receipt in memory; the only per-document state is the last sale description, department
''' and payment description, which later calls or the caller can read back.
''' </summary>
Public Class clsCustomKubeFWin7greater
    Implements IPrinterFiscale

    'Enumerazione dei codici errori esterni
    Public Enum KubeFExternalErrorCodeDef
        NessunErrore            '0-Nessun errore rilevato
        ComunicazioneConStampante '1-Errore di comunicazione con la stampante
        CoperchioAperto         '2-Coperchio aperto
        FineCarta               '3-Fine Carta
        DGFEPieno               '4-Giornale di Fondo Pieno
    End Enum

    ''' <summary>
    ''' Byte indices into the reply to the status command. CheckStatus compares the byte at each
    ''' index with KubeF_ErrorStatusBit, and byte 0 of the reply is never examined.
    ''' </summary>
    Private Enum KubeF_ErrorBitPosition
        CoverOpen = 1
        EndPaper = 2
        NearEndPaper = 3
        DGFEFull = 4
        DGFEAlmostFull = 5
    End Enum

    ''' <summary>
    ''' Raw serial settings passed unchanged to VbCEFOpen. The Parity and StopBit properties
    ''' translate between these byte codes and the System.IO.Ports enums, so the defaults read back
    ''' as 19200 baud, 7 data bits, Parity.Odd (code 1) and StopBits.None (code 0).
    ''' </summary>
    Private bRate As Integer = 19200
    Private bPort As Integer = 0
    Private bData As Byte = 7
    Private bParity As Byte = 1
    Private bStop As Byte = 0
    Private bFlow As Byte = 1
    ''' <summary>
    ''' Backs ErrorNumber and also receives the error out-value of VbCEFOpen and VbCEFClose, so each
    ''' driver call can overwrite what ErrorDescription last set.
    ''' </summary>
    Private vRetErr As Integer = 0
    ''' <summary>
    ''' When False, CheckStatus returns True even after finding a fault, but it still records
    ''' ExternalErrorCode, ErrorDescription and ErrorNumber.
    ''' </summary>
    Private lControlloCarta As Boolean = True
    Private nExternalErrorCode As Integer = 0

    ''' <summary>
    ''' A status byte equal to this value marks the condition at that index as present.
    ''' </summary>
    Private Const KubeF_ErrorStatusBit As Integer = 49

    'COMANDO BUFFER MODE 
    Private Const funzBUFFER_MODE_ON As String = "30161"
    Private Const funzBUFFER_MODE_OFF As String = "30160"

    ''' <summary>
    ''' Each funz constant is the leading function code of a command, and the methods append their
    ''' fixed-width fields after it.
    ''' </summary>
    Private Const funzDISPLAY As String = "7007"
    Private Const funzSTATO_STAMPANTE As String = "1109"

    ' **************************************** PARAMETRI STAMPANTE **********************************
    Private Const funzNUMERO_MATRICOLA_FISCALE As String = "1008"

    Private Const funzRICHIEDI_DATA_ORA As String = "1001" 'Leggi Data e Ora Corrente
    Private Const funzIMPOSTA_DATA_ORA As String = "2001" 'Imposta Data e Ora Corrente

    '************************************ COMANDI DI VENDITA *************************************
    Private Const funzVENDITE_OPEN_RIGA_DOCUMENTO_FISCALE As String = "3001"
    Private Const funzVENDITE_CLOSE_DOCUMENTO_FISCALE As String = "3011"
    Private Const funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE As String = "3101"

    ''' <summary>
    ''' Line-type code placed right after the 3101 department-line code to choose between sale,
    ''' surcharge, discount, void or return.
    ''' </summary>
    Private Const funzVENDITE_TIPO_RIGA_VENDITA As String = "1"
    Private Const funzVENDITE_TIPO_RIGA_MAGGIORAZIONE As String = "2"
    Private Const funzVENDITE_TIPO_RIGA_SCONTO As String = "3"
    Private Const funzVENDITE_TIPO_RIGA_STORNO_RIGA As String = "4"
    Private Const funzVENDITE_TIPO_RIGA_STORNO_DOCUMENTO As String = "8"
    Private Const funzVENDITE_TIPO_RIGA_RESO_RIGA As String = "9"

    Private Const funzVENDITE_OPEN_RIGA_AGGIUNTIVA As String = "3002"

    ''' <summary>
    ''' Font code sent right after the 3002 extra-line code.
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

    '*************************************** STAMPA BARCODE ***************************************
    Private Const funzBAR_CODE As String = "3021"

    Private Const funzAPRI_CASSETTO As String = "7008"

    Private Const funzCHIUSURA_GIORNATA As String = "2002"
    Private Const funzLEGGI_REPARTI As String = "2103"
    Private Const funzAZZERA_REPARTI As String = "2102"

    ' Comandi per documento non fiscale
    Private Const funzNON_FISCALE_OPEN As String = "4001"
    Private Const funzNON_FISCALE_INTESTAZIONE As String = "4002"
    Private Const funzNON_FISCALE_RIGA As String = "4003"
    Private Const funzNON_FISCALE_CLOSE As String = "4004"

    'Gestione Resi
    Private Const funzNON_FISCALE_RAGIONE_SOCIALE As String = "4005"

    'Gestione Stampe
    Private Const funzSTAMPA_GIORNALE_PERIODO As String = "8001"
    Private Const funzSTAMPA_CHIUSURA_PERIODO As String = "5002"

    ''' <summary>
    ''' Written only through the ErrorDescription setter, which also keeps ErrorNumber in step with
    ''' it.
    ''' </summary>
    Private cErrorDescription As String = ""
    Private lPortOpen As Boolean = False
    ''' <summary>
    ''' Memory of the last line sent. The five-argument RigaVenditaRepartoFiscale fills the first
    ''' two fields, and RigaPagamento fills the payment description, each already padded or cut to
    ''' 22 characters.
    ''' </summary>
    Private cCheckDescLastProd As String = ""
    Private nCheckLastReporto As Integer = 0
    Private cCheckLastDescPagamento As String = ""
    Private oConnection As IConnection
    Private nidPrinter As Long = 0

    ''' <summary>
    ''' Stores the connection and printer id only. Nothing is opened here: the port is opened only
    ''' by Open or by setting OpenComPort.
    ''' </summary>
    Public Sub New(Connection As IConnection, IdPrinter As Long)
        Me.Connection = Connection
        nidPrinter = IdPrinter
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Most commands pass this property ByRef to VbCEFWrite. Visual Basic copies the out-value back
    ''' through the setter after the call, so the driver error ends up in vRetErr without changing
    ''' ErrorDescription.
    ''' </summary>
    Public Property ErrorNumber As Integer Implements IPrinterFiscale.ErrorNumber
        Get
            Return vRetErr
        End Get
        Set(value As Integer)
            vRetErr = value
        End Set
    End Property

    Public Property ExternalErrorCode As Integer Implements IPrinterFiscale.ExternalErrorCode
        Get
            Return nExternalErrorCode
        End Get
        Set(value As Integer)
            ' Setting the code sets ErrorDescription, and that sets ErrorNumber. For example, 3
            ' gives "Fine Carta" and ErrorNumber 1, while 0 or an unknown value such as 7 gives an
            ' empty text and ErrorNumber 0.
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

    Public Property ErrorDescription As String Implements IPrinterFiscale.ErrorDescription
        Get
            Return cErrorDescription
        End Get
        Set(value As String)
            cErrorDescription = value
            ' A description of only spaces counts as no error and sets ErrorNumber to 0.
            If value.Trim <> "" Then
                ErrorNumber = 1
            Else
                ErrorNumber = 0
            End If
        End Set
    End Property

    Public Property ComPort As Integer Implements IPrinterFiscale.ComPort
        Get
            ComPort = bPort
        End Get
        Set(value As Integer)
            bPort = value
        End Set
    End Property

    Public Property BaudRate As Integer Implements IPrinterFiscale.BaudRate
        Get
            Return bRate
        End Get
        Set(value As Integer)
            bRate = value
        End Set
    End Property

    Public Property Parity As System.IO.Ports.Parity Implements IPrinterFiscale.Parity
        Get
            Dim bResult As System.IO.Ports.Parity
            bResult = System.IO.Ports.Parity.None
            ' Byte codes 0 to 4 map to None, Odd, Even, Mark and Space. Any other stored code
            ' reads back as Parity.None.
            Select Case bParity
                Case 2
                    bResult = System.IO.Ports.Parity.Even
                Case 3
                    bResult = System.IO.Ports.Parity.Mark
                Case 0
                    bResult = System.IO.Ports.Parity.None
                Case 1
                    bResult = System.IO.Ports.Parity.Odd
                Case 4
                    bResult = System.IO.Ports.Parity.Space
            End Select
            Return bResult
        End Get
        Set(value As System.IO.Ports.Parity)
            ' The setter covers all five Parity values, so a round trip through Parity keeps the
            ' code unchanged.
            Select Case value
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

    Public Property DataBits As Byte Implements IPrinterFiscale.DataBits
        Get
            Return bData
        End Get
        Set(value As Byte)
            bData = value
        End Set
    End Property

    Public Property StopBit As StopBits Implements IPrinterFiscale.StopBit
        Get
            Dim bResult As StopBits
            bResult = StopBits.One
            ' Codes 0 to 3 map to None, One, Two and OnePointFive. Any other stored code reads
            ' back as StopBits.One.
            Select Case bStop
                Case 0
                    bResult = StopBits.None
                Case 1
                    bResult = StopBits.One
                Case 2
                    bResult = StopBits.Two
                Case 3
                    bResult = StopBits.OnePointFive
            End Select
            Return bResult
        End Get
        Set(value As StopBits)
            Select Case value
                Case StopBits.None
                    bStop = 0
                Case StopBits.One
                    bStop = 1
                Case StopBits.Two
                    bStop = 2
                Case StopBits.OnePointFive
                    bStop = 3
            End Select
        End Set
    End Property

    Public ReadOnly Property Modello As String Implements IPrinterFiscale.Modello
        Get
            Modello = "CUSTOM KUBE F WIN7GREATER"
        End Get
    End Property

    ' Opens COM Port
    Public Property OpenComPort As Integer Implements IPrinterFiscale.OpenComPort
        Get
            OpenComPort = bPort
        End Get
        Set(value As Integer)

            ' Setting this property stores the port number and immediately opens it with the
            ' current baud, parity, data, stop and flow codes, so those must be set first.
            bPort = value
            Try
                VbCEFOpen(bPort, bRate, bParity, bData, bStop, bFlow, vRetErr)
                ' Success is judged by the error out-value vRetErr, not by the routine's return
                ' value.
                lPortOpen = vRetErr = 0
            Catch ex As Exception
                ' Any exception shows a message box and leaves the port marked closed.
                MsgBox("Errore in OpenComPort " & ex.ToString)
                lPortOpen = False

            End Try
        End Set
    End Property

    Public Function Open() As Boolean Implements IPrinterFiscale.Open
        Dim vlRetFunzione As Boolean = False

        Try
            ' Assigning bPort back to itself runs the OpenComPort setter, and that setter does the
            ' real opening.
            OpenComPort = bPort
            vlRetFunzione = lPortOpen

        Catch ex As Exception
            vlRetFunzione = False
            lPortOpen = False
        End Try
        Return vlRetFunzione
    End Function


    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        Return lPortOpen
    End Function

    ' Closes COM Port
    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        Dim Result As Integer
        ' The driver's error code goes into vRetErr. The method returns True only when the routine
        ' returns 0.
        Result = VbCEFClose(vRetErr)
        ' The port is marked closed whatever the driver returns, so IsOpen stops further commands
        ' even after a failed close.
        lPortOpen = False
        Return Result = 0
    End Function

    ' Sends message to display
    Public WriteOnly Property DisplayText As String Implements IPrinterFiscale.DisplayText
        Set(value As String)

            ' The euro sign must become Chr(127) before filtering. ValidCharsDescr keeps code 127
            ' but turns any other character above 125 into a space.
            value = value.Replace("€", Chr(127))

            value = ValidCharsDescr(value)

            Dim NewString As String
            ' The text is padded with spaces to 40 characters after the 7007 code. Longer text is
            ' sent as it is, without cutting.
            NewString = funzDISPLAY & value.PadRight(40, " ")

            VbCEFWrite(NewString, vRetErr)
        End Set
    End Property

    Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus

        Dim vlRetFunzione As Boolean = True

        Dim vlCommand As String
        Dim vlRetFromKubeF As Integer
        Dim vlError As Integer
        Dim vlStatusLength As Integer
        Dim sBufferBuffer(1000) As Byte

        Try

            ' Clears any earlier fault first, so a successful check leaves ErrorDescription empty
            ' and ErrorNumber at 0.
            ExternalErrorCode = KubeFExternalErrorCodeDef.NessunErrore

            'prende stato stampante 1109
            vlCommand = funzSTATO_STAMPANTE
            ' The status command has no parameters, and its reply is read only if the write
            ' returned 0.
            vlRetFromKubeF = VbCEFWrite(vlCommand, vlError)

            If vlRetFromKubeF = 0 Then
                'legge lo stato di ritorno
                vlRetFromKubeF = VbCEFRead(sBufferBuffer, vlStatusLength, vlError)

                Select Case vlRetFromKubeF
                    Case 0
                        ' The cover check comes before the paper checks, so an open cover hides an
                        ' end-of-paper state. Near-end paper is only a warning and does not change
                        ' the result.
                        If sBufferBuffer(KubeF_ErrorBitPosition.CoverOpen) = KubeF_ErrorStatusBit Then
                            ExternalErrorCode = KubeFExternalErrorCodeDef.CoperchioAperto
                            vlRetFunzione = False
                        ElseIf sBufferBuffer(KubeF_ErrorBitPosition.EndPaper) = KubeF_ErrorStatusBit Then
                            ExternalErrorCode = KubeFExternalErrorCodeDef.FineCarta
                            vlRetFunzione = False
                        ElseIf sBufferBuffer(KubeF_ErrorBitPosition.NearEndPaper) = KubeF_ErrorStatusBit Then
                            'Warning!
                        End If

                        ' The journal check runs apart from the cover and paper chain, so it
                        ' overwrites their code. For example, reply bytes 1 and 4 both at 49 leave
                        ' ExternalErrorCode at 4 (DGFEPieno), and the result is False.
                        If sBufferBuffer(KubeF_ErrorBitPosition.DGFEFull) = KubeF_ErrorStatusBit Then
                            ExternalErrorCode = KubeFExternalErrorCodeDef.DGFEPieno
                            vlRetFunzione = False
                        ElseIf sBufferBuffer(KubeF_ErrorBitPosition.DGFEAlmostFull) = KubeF_ErrorStatusBit Then
                            'Warning!
                        End If

                    ' Any non-zero read result counts as a communication fault, just like a failed
                    ' write or an exception.
                    Case Else
                        ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
                        vlRetFunzione = False
                End Select
            Else
                ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
                vlRetFunzione = False
            End If

        Catch ex As Exception
            vlRetFunzione = False
            ExternalErrorCode = KubeFExternalErrorCodeDef.ComunicazioneConStampante
        End Try


        ' With paper control off the caller always sees True, but the error properties set above
        ' stay in place.
        If lControlloCarta Then
            CheckStatus = vlRetFunzione
        Else
            CheckStatus = True
        End If
    End Function

    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
        Dim receipt(1) As String
        Try
            receipt(1) = ""
        Catch ex As Exception

        End Try
        Return receipt
    End Function

    Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
        Get
            Return cCheckDescLastProd

        End Get
        Set(value As String)
            cCheckDescLastProd = value
        End Set
    End Property

    Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
        Get
            Return nCheckLastReporto
        End Get
        Set(value As Integer)
            nCheckLastReporto = value
        End Set
    End Property

    Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
        Get
            Return cCheckLastDescPagamento

        End Get
        Set(value As String)
            cCheckLastDescPagamento = value
        End Set
    End Property

    Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
        ' The check made during printing is the same status query as CheckStatus, and it also
        ' obeys ControlloCarta.
        Return CheckStatus(False)
    End Function

    Public Property ControlloCarta As Boolean Implements IPrinterFiscale.ControlloCarta
        Get
            Return lControlloCarta
        End Get
        Set(value As Boolean)
            lControlloCarta = value
        End Set
    End Property

    Public ReadOnly Property NumeroMatricolaFiscale As String Implements IPrinterFiscale.NumeroMatricolaFiscale
        Get
            Dim vlRetFunzione As String = ""
            Dim sCommand As String
            Try
                sCommand = funzNUMERO_MATRICOLA_FISCALE
                Dim sBufferBuffer(1000) As Byte
                If VbCEFWrite(sCommand, ErrorNumber) = 0 Then
                    Dim nQtaRead As Integer = 0
                    VbCEFRead(sBufferBuffer, nQtaRead, vRetErr)
                End If

            Catch ex As Exception

            End Try

            Return vlRetFunzione
        End Get
    End Property

    Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
        Return True
    End Function

    ''' <summary>
    ''' Makes text fit the printer's character range. Codes up to 125 and code 127 pass unchanged,
    ''' the six accented vowels lose their accent, and everything else (including "~", code 126)
    ''' becomes a space. Each input character gives exactly one output character, so "Caffè~"
    ''' becomes "Caffe " and keeps its length.
    ''' </summary>
    Private Function ValidCharsDescr(ByVal Text As String) As String

        Dim vlRetFunzione As String = ""
        Dim vlCharArr = Text.ToCharArray

        Dim vlChar As Char
        For Each vlChar In vlCharArr
            If Asc(vlChar) <= 125 OrElse Asc(vlChar) = 127 Then
                vlRetFunzione &= vlChar
            Else
                Select Case vlChar
                    Case "à"
                        vlRetFunzione &= "a"
                    Case "è"
                        vlRetFunzione &= "e"
                    Case "ì"
                        vlRetFunzione &= "i"
                    Case "ò"
                        vlRetFunzione &= "o"
                    Case "ù"
                        vlRetFunzione &= "u"
                    Case "é"
                        vlRetFunzione &= "e"
                    Case Else
                        vlRetFunzione &= " "
                End Select
            End If
        Next

        ' Keeps the output the same length as the input, so later padding and cutting to fixed
        ' field widths behaves the same whatever characters were filtered.
        If vlRetFunzione.Length < Text.Length Then
            vlRetFunzione = vlRetFunzione.PadRight(Text.Length)
        ElseIf vlRetFunzione.Length > Text.Length Then
            vlRetFunzione = vlRetFunzione.Substring(0, Text.Length)
        End If

        Return vlRetFunzione

    End Function

    Public Function RigaVenditaRepartoFiscale(IdDoc As Long, _
                                               IdVend As Long, _
                                               cReparto As String, _
                                               Descrizione As String, _
                                               Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim vCommand As String = ""

        ' Builds a sale line for a department in the fiscal receipt and records its description
        ' and department for CheckLastDescProd and CheckLastReparto.
        Dim vDesc As String = ValidCharsDescr(Descrizione)
        ' The amount is sent in cents as nine digits. For example, 12.50 becomes 1250 and is sent
        ' as "000001250".
        Dim vImporto As String = Format(Importo * 100, "000000000")

        ' The description field is always exactly 22 characters, matching the literal "22" length
        ' field sent before it.
        If vDesc.Length > 22 Then
            vDesc = vDesc.Substring(0, 22)
        Else
            vDesc = vDesc.PadRight(22, " ")
        End If

        cCheckDescLastProd = vDesc
        ' The department must be numeric text. For example, "3" is padded to "03" and stored as 3,
        ' and non-numeric text makes Integer.Parse throw before anything is sent.
        nCheckLastReporto = Integer.Parse(cReparto.PadLeft(2, "0"))

        ' Layout: 3101, line type "1", two-digit department, "22", 22-character description,
        ' nine-digit cents. That gives 40 characters when the department has at most two digits,
        ' since PadLeft never shortens a longer one.
        vCommand = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & funzVENDITE_TIPO_RIGA_VENDITA & cReparto.PadLeft(2, "0") & "22" & vDesc & vImporto

        Dim vlRetFromKubeF As Integer = 0

        ' A command is written only while IsOpen reports the port open.
        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)

    End Function

    Public Function RigaVenditaRepartoFiscale(IdDoc As Long, _
                                              IdVend As Long, _
                                              cReparto As String, _
                                              Descrizione As String, _
                                              Importo As Decimal, _
                                              Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim vCommand As String = ""

        Dim vDesc As String = ValidCharsDescr(Descrizione)
        Dim vImporto As String = Format(Importo * 100, "000000000")

        If vDesc.Length > 22 Then
            vDesc = vDesc.Substring(0, 22)
        Else
            vDesc = vDesc.PadRight(22, " ")
        End If

        ' Sends the same command as the five-argument overload but does not update
        ' CheckLastDescProd or CheckLastReparto.
        vCommand = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & funzVENDITE_TIPO_RIGA_VENDITA & cReparto.PadLeft(2, "0") & "22" & vDesc & vImporto

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function RigaScontoRepartoFiscale(IdDoc As Long, _
                                             IdVend As Long, _
                                             cReparto As String, _
                                             Descrizione As String, _
                                             ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
        Dim vCommand As String = ""

        Dim vDesc As String = ValidCharsDescr(Descrizione)
        ' The discount amount is sent as positive cents. The "3" line type, not a sign, marks it
        ' as a discount.
        Dim vImporto As String = Format(ImportoSconto * 100, "000000000")

        If vDesc.Length > 22 Then
            vDesc = vDesc.Substring(0, 22)
        Else
            vDesc = vDesc.PadRight(22, " ")
        End If

        ' Same 40-character layout as the sale line, with line type 3 in place of 1.
        vCommand = funzVENDITE_REPARTO_OPEN_RIGA_DOCUMENTO_FISCALE & funzVENDITE_TIPO_RIGA_SCONTO & cReparto.PadLeft(2, "0") & "22" & vDesc & vImporto

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function RigaVenditaAggiuntivaValorizzata(IdDoc As Long, _
                                                     IdVend As Long, _
                                                     Descrizione As String, _
                                                     Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
        Dim vCommand As String = ""

        Dim vDesc As String = ValidCharsDescr(Descrizione)
        ' The amount is printed as text with grouping and two decimals, padded on the left to 10.
        ' The fixed "32" length assumes the formatted amount fits in those 10 characters.
        Dim vImporto As String = Format(Importo, "#,##0.00").PadLeft(10)

        If vDesc.Length > 22 Then
            vDesc = vDesc.Substring(0, 22)
        Else
            vDesc = vDesc.PadRight(22, " ")
        End If

        ' 22 description characters plus 10 amount characters make the 32 characters declared in
        ' the command.
        vDesc &= vImporto

        ' Layout: 3002, normal font code, "32", then the 32-character text.
        vCommand = funzVENDITE_OPEN_RIGA_AGGIUNTIVA & funzVENDITE_FONT_NORMALE & "32" & vDesc

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)
        End If

        Return (vlRetFromKubeF = 0)

    End Function

    Public Function RigaVenditaAggiuntiva(IdDoc As Long, _
                                          IdVend As Long, _
                                          Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
        Dim vCommand As String = ""

        Dim vDesc As String = ValidCharsDescr(Descrizione)

        ' Plain extra text uses the whole 32-character field, cut or padded with spaces.
        If vDesc.Length > 32 Then
            vDesc = vDesc.Substring(0, 32)
        Else
            vDesc = vDesc.PadRight(32, " ")
        End If

        vCommand = funzVENDITE_OPEN_RIGA_AGGIUNTIVA & funzVENDITE_FONT_NORMALE & "32" & vDesc

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function RigaPagamento(IdDoc As Long, _
                                  IdPag As Long, _
                                  Descrizione As String, _
                                  Importo As Decimal, _
                                  TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
        Dim vCommand As String = ""

        Dim vDesc As String = ValidCharsDescr(Descrizione)
        Dim vImporto As String = Format(Importo * 100, "000000000")

        If vDesc.Length > 22 Then
            vDesc = vDesc.Substring(0, 22)
        Else
            vDesc = vDesc.PadRight(22, " ")
        End If
        ' Stored after padding, so CheckLastDescPagamento always holds exactly 22 characters.
        cCheckLastDescPagamento = vDesc

        ' Prepaid and Ticket payments both use the 3005 code, and every other payment type uses
        ' 3004. The layout is the code, "22", the 22-character description and nine-digit cents.
        If TypePayment = IPrinterFiscale.DefTypePayment.Prepaid Then
            vCommand = funzVENDITE_RIGA_PAGAMENTO_NON_CORRISPOSTO & "22" & vDesc & vImporto
        ElseIf TypePayment = IPrinterFiscale.DefTypePayment.Ticket Then
            vCommand = funzVENDITE_RIGA_PAGAMENTO_NON_CORRISPOSTO & "22" & vDesc & vImporto
        Else
            vCommand = funzVENDITE_RIGA_PAGAMENTO & "22" & vDesc & vImporto
        End If

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)

    End Function

    Public Function RigaBarCode(IdDoc As Long, _
                                IdVend As Long, _
                                Tipo As Integer, _
                                BarCode As String, _
                                CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode

        Dim vCommand As String = ""

        ' Prefix: 3021, the barcode type as written, "2" when the digits are to be printed or "0"
        ' when not, then two spaces.
        vCommand = funzBAR_CODE & Tipo.ToString.Trim & IIf(CodiceVisibile, "2", "0") & " " & " "

        Dim vCode As String = BarCode
        Dim vLen As Integer = vCode.Length
        ' The code length follows as at least two digits, then the code itself. For example, type
        ' 3, visible, "12345" gives "302132  0512345", and a code of 100 or more characters gives
        ' a three-digit length.
        vCommand &= vLen.ToString("00") & vCode

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function AnnullaScontrino(IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
        Return True

    End Function

    Public Function ChiudiScontrino(IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino

        ' Closing the fiscal document is the bare 3011 code, with no total or parameters.
        Dim vCommand As String = funzVENDITE_CLOSE_DOCUMENTO_FISCALE

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)

    End Function

    'FUNZIONE DI TAGLIO PARZIALE
    Public Function TaglioParziale(IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale

        Dim vCommand As String = funzTAGLIO_PARZIALE

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)

    End Function

    'FUNZIONE DI TAGLIO TOTALE
    Public Function TaglioTotale(IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale

        Dim vCommand As String = funzTAGLIO_TOTALE

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)

    End Function

    Public Function ApriCassetto(IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
        ' The drawer command carries one parameter, fixed at "1".
        Dim vCommand As String = funzAPRI_CASSETTO & "1"
        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function ImpostaDataOra(dDataOra As Date) As Boolean Implements IPrinterFiscale.ImpostaDataOra
        Dim vlRetFunzione As Boolean

        ' The time is sent as ddMMyyHHmm. The year is cut to its last two digits (characters 2 and
        ' 3 of the four-digit form), and seconds are not sent.
        Dim vCommand As String = funzIMPOSTA_DATA_ORA & Format(dDataOra.Day, "00") & _
                             Format(dDataOra.Month, "00") & _
                             Format(dDataOra.Year, "0000").Substring(2, 2) & _
                             Format(dDataOra.Hour, "00") & _
                             Format(dDataOra.Minute, "00")

        If IsOpen() Then

            Dim vlRetFromKubeF As Integer = VbCEFWrite(vCommand, ErrorNumber)

            ' Success is judged by reading the printer clock back, not by the write result, so a
            ' failed read or a different minute gives False.
            Dim dCheck As Date = GetDataOra()

            If dCheck = Nothing Then
                vlRetFunzione = False
            Else
                ' The read-back value always has zero seconds, so dDataOra is compared only down
                ' to the minute.
                vlRetFunzione = (dCheck = New Date(dDataOra.Year, dDataOra.Month, dDataOra.Day, dDataOra.Hour, dDataOra.Minute, 0))
            End If

        Else
            vlRetFunzione = False
        End If

        Return vlRetFunzione
    End Function

    Public Function GetDataOra() As Date Implements IPrinterFiscale.GetDataOra
        Dim vlCommand As String = ""
        ' Stays Nothing (Date.MinValue) unless the reply parses, and ImpostaDataOra tests for
        ' exactly that value.
        Dim dRet As Date = Nothing
        Dim nQtaWrite As Integer
        Dim nQtaRead As Integer

        Dim sReadBuffer(1000) As Byte

        Dim sDay As String = ""
        Dim sMonth As String = ""
        Dim sYear As String = ""
        Dim sHour As String = ""
        Dim sMinute As String = ""

        vlCommand = funzRICHIEDI_DATA_ORA

        ' nQtaWrite is passed as the error out-argument of both the write and the read. The reply
        ' is only parsed when both return 0.
        If VbCEFWrite(vlCommand, nQtaWrite) = 0 Then

            If VbCEFRead(sReadBuffer, nQtaRead, nQtaWrite) = 0 Then
                Try
                    ' Reply bytes 1 to 10 hold digit characters in pairs: day, month, two-digit
                    ' year, hour, minute. A short reply, non-digit bytes or an invalid date leave
                    ' the result Nothing.
                    sDay = Chr(sReadBuffer(1)) & Chr(sReadBuffer(2))
                    sMonth = Chr(sReadBuffer(3)) & Chr(sReadBuffer(4))
                    sYear = Chr(sReadBuffer(5)) & Chr(sReadBuffer(6))
                    sHour = Chr(sReadBuffer(7)) & Chr(sReadBuffer(8))
                    sMinute = Chr(sReadBuffer(9)) & Chr(sReadBuffer(10))

                    'l'anno viene restituito con due cifre
                    dRet = New Date(Integer.Parse(sYear) + 2000, _
                                    Integer.Parse(sMonth), _
                                    Integer.Parse(sDay), _
                                    Integer.Parse(sHour), _
                                    Integer.Parse(sMinute), _
                                    0)
                Catch ex As Exception

                End Try

            End If
        End If

        ' The two-digit year is read as 2000 plus its value, so the result always falls in 2000 to
        ' 2099.
        Return dRet


    End Function

    Public Function ChiusuraGiornata(Optional Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
        ' The end-of-day command is the bare 2002 code, and the Descr argument does not enter it.
        Dim vCommand As String = funzCHIUSURA_GIORNATA
        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
        ' Only the command is written. No reply is read, so the result reports just whether the
        ' write returned 0.
        Dim vCommand As String = funzLEGGI_REPARTI
        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
        ' Like LeggiReparti, sends the bare code and reads no reply.
        Dim vCommand As String = funzAZZERA_REPARTI
        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function DocNonFiscaleOPEN(IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
        Dim vlRetFunzione As Boolean = False

        Try
            ' The opening of a non-fiscal document carries the fixed parameter "1" after the 4001
            ' code.
            Dim vCommand As String = funzNON_FISCALE_OPEN & "1"  'aggiunto handle dell'apertura
            Dim vlRetFromKubeF As Integer = 0

            If IsOpen() Then

                vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

            End If

            vlRetFunzione = vlRetFromKubeF = 0

        Catch ex As Exception
            vlRetFunzione = False
        End Try

        Return vlRetFunzione
    End Function

    Public Function DocNonFiscaleCLOSE(IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
        Dim vlRetFunzione As Boolean = False

        Try
            ' Sends the bare 4004 code. Any exception is turned into a False result instead of
            ' being passed on.
            Dim vCommand As String = funzNON_FISCALE_CLOSE
            Dim vlRetFromKubeF As Integer = 0

            If IsOpen() Then

                vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

            End If

            vlRetFunzione = (vlRetFromKubeF = 0)

        Catch ex As Exception
            vlRetFunzione = False
        End Try

        Return vlRetFunzione
    End Function

    Public Function DocNonFiscaleINTESTAZIONE(IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
        Dim vlRetFunzione As Boolean = False

        Try
            ' Sends the bare 4002 code with no header text. Any exception gives False.
            Dim vCommand As String = funzNON_FISCALE_INTESTAZIONE
            Dim vlRetFromKubeF As Integer = 0

            If IsOpen() Then

                vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

            End If

            vlRetFunzione = vlRetFromKubeF = 0

        Catch ex As Exception
            vlRetFunzione = False
        End Try

        Return vlRetFunzione
    End Function


    Public Function DocNonFiscaleRIGA(IdDoc As Long, _
                                      IdVend As Long, _
                                      cDesc As String, _
                                      Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
        Dim vCommand As String = ""

        ' The font enum value, converted to text, follows the 4003 code directly.
        Dim vFont As String = Font

        cDesc = ValidCharsDescr(cDesc)

        vCommand = funzNON_FISCALE_RIGA & vFont

        ' Non-fiscal text has a variable length of up to 32 characters and is not padded. For
        ' example, "Grazie" is sent as its two-digit length "06" followed by the six characters.
        If cDesc.Length > 32 Then
            cDesc = cDesc.Substring(0, 32)
        End If

        ' The two-digit length field must match the text that follows, so it is computed after
        ' filtering and cutting.
        vCommand &= Format(cDesc.Length, "00")
        vCommand &= cDesc

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function DocNonFiscaleRIGA_VALORIZZATA(IdDoc As Long, _
                                      IdVend As Long, _
                                      cDesc As String, _
                                      Importo As Decimal, _
                                      Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
        Dim vCommand As String = ""

        Dim vFont As String = Font
        Dim vImporto As String = Format(Importo, "#,##0.00").PadLeft(10)

        cDesc = ValidCharsDescr(cDesc)

        vCommand = funzNON_FISCALE_RIGA & vFont

        ' A long description keeps 21 characters plus a forced space, so the amount never touches
        ' the text. Shorter ones are padded to 22.
        If cDesc.Length >= 22 Then
            cDesc = cDesc.Substring(0, 21) & " "
        Else
            cDesc = cDesc.PadRight(22)
        End If

        ' Adding the 10-character amount gives 32 characters, and the length field below reports
        ' that figure.
        cDesc &= vImporto

        vCommand &= Format(cDesc.Length, "00")
        vCommand &= cDesc

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, ErrorNumber)

        End If

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function StampaGiornalePeriodo(dStart As Date, _
                                           dStop As Date, _
                                           ByRef cCommand As String, _
                                           ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
        Dim vCommand As String = ""

        ' Layout: 8001, start ddMMyy, stop ddMMyy, then a final "0". That makes 17 characters in
        ' all.
        vCommand = funzSTAMPA_GIORNALE_PERIODO

        vCommand &= Format(dStart.Day, "00")
        vCommand &= Format(dStart.Month, "00")
        vCommand &= Format(dStart.Year, "0000").Substring(2, 2)

        vCommand &= Format(dStop.Day, "00")
        vCommand &= Format(dStop.Month, "00")
        vCommand &= Format(dStop.Year, "0000").Substring(2, 2)

        vCommand &= "0"

        ' The built command is returned to the caller through cCommand before it is sent, so the
        ' caller can see it even when the port is closed.
        cCommand = vCommand

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, nError)

        End If

        ' The driver error from nError is also copied into ErrorNumber. When the port is closed,
        ' whatever value the caller passed in nError is copied.
        ErrorNumber = nError

        Return (vlRetFromKubeF = 0)
    End Function

    Public Function StampaChiusuraPeriodo(dStart As Date, _
                                           dStop As Date, _
                                           ByRef cCommand As String, _
                                           ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo

        Dim vCommand As String = ""

        ' Same 17-character layout as StampaGiornalePeriodo, but with the 5002 code.
        vCommand = funzSTAMPA_CHIUSURA_PERIODO

        vCommand &= Format(dStart.Day, "00")
        vCommand &= Format(dStart.Month, "00")
        vCommand &= Format(dStart.Year, "0000").Substring(2, 2)

        vCommand &= Format(dStop.Day, "00")
        vCommand &= Format(dStop.Month, "00")
        vCommand &= Format(dStop.Year, "0000").Substring(2, 2)

        vCommand &= "0"

        cCommand = vCommand

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(vCommand, nError)

        End If

        ErrorNumber = nError

        Return (vlRetFromKubeF = 0)

    End Function

    ''' <summary>
    ''' Sends any caller-built command unchanged while the port is open, and copies the driver error
    ''' into both nError and ErrorNumber. It is not part of IPrinterFiscale, so it is reached only
    ''' through this class type.
    ''' </summary>
    Public Function DirectCommand(cCommand As String, _
                                  ByRef nError As Integer) As Boolean

        Dim vlRetFromKubeF As Integer = 0

        If IsOpen() Then

            vlRetFromKubeF = VbCEFWrite(cCommand, nError)

        End If

        ErrorNumber = nError

        Return (vlRetFromKubeF = 0)
    End Function


    ''' <summary>
    ''' Unlike ValidCharsDescr, this drops characters above 125 (other than 127) instead of
    ''' replacing them, so later characters shift left. For example, "Caffè" becomes "Caff" and is
    ''' then padded back to "Caff ".
    ''' </summary>
    Private Function GetValidDescription(ByVal Text As String) As String

        Dim vlRetFunzione As String = ""
        Dim vlCharArr = Text.ToCharArray

        Dim vlChar As Char
        For Each vlChar In vlCharArr
            If Asc(vlChar) <= 125 OrElse Asc(vlChar) = 127 Then
                vlRetFunzione &= vlChar
            End If
        Next

        ' Padding restores the input length, so dropped characters turn into trailing spaces at
        ' the end.
        If vlRetFunzione.Length < Text.Length Then
            vlRetFunzione = vlRetFunzione.PadRight(Text.Length)
        ElseIf vlRetFunzione.Length > Text.Length Then
            vlRetFunzione = vlRetFunzione.Substring(0, Text.Length)
        End If

        Return vlRetFunzione
    End Function

    ''' <summary>
    ''' Held for callers, for example the program passing a connection through the constructor.
    ''' Nothing in this class uses it to talk to the printer.
    ''' </summary>
    Public Property Connection As IConnection Implements IPrinterFiscale.Connection
        Get
            Return oConnection
        End Get
        Set(value As IConnection)
            oConnection = value
        End Set
    End Property

    Public Function WriteLog(IdDoc As Long, IdVend As Long, IdPag As Long, Value As Decimal, IdPrinter As Long, FunctionName As String, Params As String, Log As String, Response As String) As Boolean Implements IPrinterFiscale.WriteLog
        Return True
    End Function

    ''' <summary>
    ''' Set by the two-argument constructor or by callers. It does not enter any printer command.
    ''' </summary>
    Public Property IdPrinter As Long Implements IPrinterFiscale.IdPrinter
        Get
            Return nidPrinter

        End Get
        Set(value As Long)
            nidPrinter = value
        End Set
    End Property

    ''' <summary>
    ''' Returns, credit notes and invoices are not sent to the printer by this class. Each of these
    ''' five methods reports False at once.
    ''' </summary>
    Public Function Reso(IdDoc As Long, IdVend As Long, cReparto As String, Descrizione As String, Importo As Decimal, Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
        Return False
    End Function

    Public Function NotaDiCredito(IdDoc As Long, IdVend As Long, NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
        Return False
    End Function

    Public Function ChiudiNotaDiCredito(IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
        Return False
    End Function

    Public Function ApriFattura(IdDoc As Long, Importo As Decimal, IdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
        Return False
    End Function

    Public Function ChiudiFattura(IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
        Return False
    End Function

    Public Sub Dispose() Implements IPrinterFiscale.Dispose
        ' Closes the port only when it is marked open, so calling Dispose twice or without Open
        ' makes no driver call.
        If lPortOpen Then CloseComPort()

    End Sub

    Public Function RigaImage(IdDoc As Long, Image As Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage
        Return True
    End Function

End Class
