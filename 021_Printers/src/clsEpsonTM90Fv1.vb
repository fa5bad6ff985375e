' Implements IPrinterFiscale for a fiscal printer by sending commands to the control that the
' usrEpsonF user control holds and EpsonPrinter returns. Nearly every operation runs one loop:
' WaitForOcx waits for the control to be idle, one op* command is sent, and retCodeManagement
' turns the return code into NO_ERROR or OP_RETRY while filling ErrorDescription, repeating up to
' MAX_NUM_RETRY attempts. Replies are read from the control's Last* properties, so such reads must
' follow a successful command. The port is opened with Open or OpenComPort; nContatoreRighe
' numbers additional rows per document, and GetLastScontrino relies on nLast* fields set by
' GetLast* reads.
Imports System.Array
Imports System.IO.Ports
Imports AxMelreRa
Imports ClassiInterfaccia
Imports Priradex.Data
Imports System.Threading
Imports MelreRa

Partial Public Class clsEpsonTM90Fv1
    Implements IPrinterFiscale

#Region " Dichiarazioni Generali "
    ''' <summary>
    ''' NO_ERROR and OP_RETRY are the two outcomes retCodeManagement returns and the two values
    ''' ErrorNumber takes through the ErrorDescription setter: 0 after a success or blank text, 1
    ''' after any failure text. Each command loop leaves on NO_ERROR and sends the command again on
    ''' OP_RETRY.
    ''' </summary>
    Public Const NO_ERROR As Integer = 0
    Public Const OP_RETRY As Integer = 1
    Public Const OP_NO_RETRY As Integer = 2
    ''' <summary>
    ''' Attempts per command: each loop starts its counter at 3, takes one off on every OP_RETRY and
    ''' stops at 0, so a command that keeps failing is sent three times. For example time-out,
    ''' time-out, time-out ends with False and "Time out nella comunicazione" in ErrorDescription.
    ''' </summary>
    Public Const MAX_NUM_RETRY As Integer = 3

    Private Const funzNON_FISCALE_OPEN As String = "4001"
    Private Const funzNON_FISCALE_INTESTAZIONE As String = "4002"
    Private Const funzNON_FISCALE_RIGA As String = "4003"
    Private Const funzNON_FISCALE_CLOSE As String = "4004"
    Private Const funzNON_FISCALE_RAGIONE_SOCIALE As String = "4005"

    ''' <summary>
    ''' Row number passed to opAddRowDesc for additional description rows. It is set to 0 when a
    ''' fiscal receipt, credit note or invoice is opened and when an invoice is closed, and raised
    ''' by one before each RigaVenditaAggiuntiva or RigaVenditaAggiuntivaValorizzata call, so the
    ''' first such row after a reset is sent as 1.
    ''' </summary>
    Private nContatoreRighe As Long = 0

    'Enumerazione per il trascoding degli errori
    '-------------------------------------------------------------------------------------
    Public Enum KubeFExternalErrorCodeDef
        NessunErrore = 0
        ComunicazioneConStampante = 1
        CoperchioAperto = 2
        FineCarta = 3
        DGFEPieno = 4
    End Enum

    ''' <summary>
    ''' Carries one journal line at a time, in the order GetDGFEDate reads them, so a listener
    ''' receives lines while the read is still running rather than only in the returned array.
    ''' </summary>
    Public Event ReadingDGFENewLine(ByVal Text As String)
    ''' <summary>
    ''' GetDGFEDate sets this to False when it starts and tests it after each line, so setting it to
    ''' True from outside, for example in a ReadingDGFENewLine handler, ends the read after the
    ''' current line with the lines collected so far.
    ''' </summary>
    Public lStopReadingDgfe As Boolean = False

    'Dichirazioni locali
    '-------------------------------------------------------------------------------------
    Private WithEvents oEpsonUserControl As usrEpsonF
    ''' <summary>
    ''' Serial settings are only stored here; OpenComPort and the closed-port case of
    ''' retCodeManagement build the control's Settings string from bRate, bData and bStop, so the
    ''' defaults give "9600,n,8,1".
    ''' </summary>
    Private bRate As Integer = 9600
    Private bPort As Integer = 0
    Private bData As Byte = 8
    ''' <summary>
    ''' Parity code used by the Parity property: 0 None, 1 Odd, 2 Even, 3 Mark, 4 Space. The
    ''' starting value 1 therefore reads back as Odd.
    ''' </summary>
    Private bParity As Byte = 1
    ''' <summary>
    ''' Stop-bit code used by StopBit: 0 None, 1 One, 2 Two, 3 OnePointFive. The raw number is what
    ''' goes into the Settings string, so 3 is written as "3" rather than 1.5.
    ''' </summary>
    Private bStop As Byte = 1
    Private vRetErr As Integer = 0
    Private lBufferMode As Boolean = False
    ''' <summary>
    ''' Exposed as ControlloCarta. When False, CheckStatus and CheckStatusInStampa still query the
    ''' printer but report True whatever state comes back; finalCheck does not look at it.
    ''' </summary>
    Private lControlloCarta As Boolean = True
    Private nExternalErrorCode As Integer = 0
    Private cErrorDescription As String = ""

    ''' <summary>
    ''' Last product description and department are stored by DepSaleLight before the command is
    ''' sent, so CheckLastDescProd and CheckLastReparto reflect the latest sale line even when all
    ''' its attempts failed.
    ''' </summary>
    Private cCheckLastDescProd As String = ""
    Private nCheckLastReparto As Integer = 0
    Private cCheckLastDescSconto As String = ""
    Private cCheckLastDescPag As String = ""

    ''' <summary>
    ''' Day, month, year, hour and minute of the journal day found by GetLastDataScontrino, copied
    ''' from the control's Last* values. nLastYY keeps LastAA as the control gave it, with no 2000
    ''' added, and GetLastScontrino passes these values back to opReadDGFENumPro.
    ''' </summary>
    Private nLastGG As Integer = 0
    Private nLastMM As Integer = 0
    Private nLastYY As Integer = 0
    Private nLastHH As Integer = 0
    Private nLastMI As Integer = 0
    Private dLastDT As DateTime

    ''' <summary>
    ''' Receipt number set by GetLastNumeroScontrino; GetLastScontrino sends it as both the first
    ''' and last number of the range it reads.
    ''' </summary>
    Private nLastNS As Integer = 0
    Private nLastNR As Integer = 0

    Private oConnection As IConnection
    Private nIdprinter As Long = 0
    '-------------------------------------------------------------------------------------

    Public Sub New(ByVal Connection As IConnection, ByVal IdPrinter As Long)
        ' Keeps the connection and printer id and creates the user control that holds the printer
        ' control; the port is not opened here, which is left to Open or OpenComPort.
        Me.Connection = Connection
        nIdprinter = IdPrinter
        oEpsonUserControl = New usrEpsonF()
    End Sub

    ''' <summary>
    ''' Parameterless form: Connection and IdPrinter stay unset until assigned through their
    ''' properties.
    ''' </summary>
    Public Sub New()
        oEpsonUserControl = New usrEpsonF()
    End Sub

    Public Property ErrorNumber() As Integer Implements IPrinterFiscale.ErrorNumber
        Get
            Return vRetErr
        End Get
        Set(ByVal value As Integer)
            vRetErr = value
        End Set
    End Property

    Public Property ExternalErrorCode() As Integer Implements IPrinterFiscale.ExternalErrorCode
        Get
            Return nExternalErrorCode
        End Get
        Set(ByVal value As Integer)
            nExternalErrorCode = value
        End Set
    End Property

    Public Property ErrorDescription() As String Implements IPrinterFiscale.ErrorDescription
        Get
            Return cErrorDescription
        End Get
        Set(ByVal value As String)
            cErrorDescription = value
            ' Any non-blank text marks the last operation as failed and sets ErrorNumber to
            ' OP_RETRY (1); blank or whitespace-only text resets it to NO_ERROR (0). Because every
            ' command loop writes ErrorDescription, ErrorNumber always follows the latest outcome.
            If value.Trim <> "" Then
                ErrorNumber = OP_RETRY
            Else
                ErrorNumber = NO_ERROR
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the port number only; the control is reconfigured when OpenComPort is assigned or
    ''' Open is called.
    ''' </summary>
    Public Property ComPort() As Integer Implements IPrinterFiscale.ComPort
        Get
            ComPort = bPort
        End Get
        Set(ByVal value As Integer)
            bPort = value
        End Set
    End Property

    ''' <summary>
    ''' Like DataBits and StopBit, a new rate takes effect only when OpenComPort reopens the port,
    ''' or when retCodeManagement reopens a port it found closed.
    ''' </summary>
    Public Property BaudRate() As Integer Implements IPrinterFiscale.BaudRate
        Get
            BaudRate = bRate
        End Get
        Set(ByVal value As Integer)
            bRate = value
        End Set
    End Property

    Public Property Parity() As Parity Implements IPrinterFiscale.Parity
        Get
            ' Any stored code outside 0 to 4 reads back as None.
            Dim vRet As System.IO.Ports.Parity = IO.Ports.Parity.None
            Select Case bParity
                Case 2
                    vRet = IO.Ports.Parity.Even
                Case 3
                    vRet = IO.Ports.Parity.Mark
                Case 0
                    vRet = IO.Ports.Parity.None
                Case 1
                    vRet = IO.Ports.Parity.Odd
                Case 4
                    vRet = IO.Ports.Parity.Space
            End Select
            Parity = vRet
        End Get
        Set(ByVal value As Parity)
            ' A value not listed here leaves bParity as it was.
            Select Case value
                Case IO.Ports.Parity.Even
                    bParity = 2
                Case IO.Ports.Parity.Mark
                    bParity = 3
                Case IO.Ports.Parity.None
                    bParity = 0
                Case IO.Ports.Parity.Odd
                    bParity = 1
                Case IO.Ports.Parity.Space
                    bParity = 4
            End Select
        End Set
    End Property

    Public Property DataBits() As Byte Implements IPrinterFiscale.DataBits
        Get
            DataBits = bData
        End Get
        Set(ByVal value As Byte)
            bData = value
        End Set
    End Property

    Public Property StopBit() As StopBits Implements IPrinterFiscale.StopBit
        Get
            ' A stored code outside 0 to 3 reads back as One.
            Dim vRet As System.IO.Ports.StopBits = IO.Ports.StopBits.One
            Select Case bStop
                Case 0
                    vRet = IO.Ports.StopBits.None
                Case 1
                    vRet = IO.Ports.StopBits.One
                Case 2
                    vRet = IO.Ports.StopBits.Two
                Case 3
                    vRet = IO.Ports.StopBits.OnePointFive
            End Select
            StopBit = vRet
        End Get
        Set(ByVal value As StopBits)
            Select Case value
                Case IO.Ports.StopBits.None
                    bStop = 0
                Case IO.Ports.StopBits.One
                    bStop = 1
                Case IO.Ports.StopBits.Two
                    bStop = 2
                Case IO.Ports.StopBits.OnePointFive
                    bStop = 3
            End Select
        End Set
    End Property

    Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
        Get
            Return "EPSON T90 F V.1"
        End Get
    End Property
#End Region

#Region " Gestione Stampante "
    ''' <summary>
    ''' Every command reaches the printer through this property, which asks the user control for its
    ''' control on each use; assigning it replaces the control used by all later calls.
    ''' </summary>
    Public Property EpsonPrinter() As AxEpsonFPControl
        <System.Diagnostics.DebuggerHidden()>
        Get
            Return oEpsonUserControl.EpsonFPControl
        End Get
        Set(ByVal value As AxEpsonFPControl)
            oEpsonUserControl.EpsonFPControl = value
        End Set
    End Property

    Public Property OpenComPort() As Integer Implements IPrinterFiscale.OpenComPort
        Get
            OpenComPort = bPort
        End Get
        Set(ByVal value As Integer)
            ' Reconfigures from scratch: an open port is closed first, then the port number, the
            ' Settings string and the euro setting are applied before opening, so a changed rate
            ' or port always takes effect on assignment.
            bPort = value
            ' Any exception from the control is swallowed, so assigning this property never
            ' throws; the outcome is visible only through PortIsOpen, which is what Open returns.
            Try
                If EpsonPrinter.PortIsOpen Then EpsonPrinter.PortClose()
                EpsonPrinter.COMM_Modality = 0
                EpsonPrinter.COMPort = bPort
                EpsonPrinter.Settings = bRate & ",n," & bData & "," & bStop
                EpsonPrinter.EuroSettings = enumEPS_EUROSETTINGS.EpsPRT_EUROYES
                If EpsonPrinter.PortIsOpen = False Then EpsonPrinter.PortOpen()
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Function Open() As Boolean Implements IPrinterFiscale.Open
        ' Assigning the property its own value runs the setter, which closes and reopens the port
        ' with the current settings; the result is whether the control then reports the port open.
        OpenComPort = bPort
        Return EpsonPrinter.PortIsOpen
    End Function

    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        If EpsonPrinter IsNot Nothing Then
            Try
                ' Errors from PortClose are ignored; the result is read from PortIsOpen
                ' afterwards, so True means the control reports the port closed.
                EpsonPrinter.PortClose()
            Catch ex As Exception
            End Try
        End If
        CloseComPort = Not EpsonPrinter.PortIsOpen
    End Function

    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        Dim bRet As Boolean = False
        ' A missing user control or printer control exits with the initial False, so PortIsOpen is
        ' read only when both exist.
        If oEpsonUserControl Is Nothing Then Exit Function
        If EpsonPrinter Is Nothing Then Exit Function
        bRet = EpsonPrinter.PortIsOpen
        Return bRet
    End Function

    Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
        Set(ByVal value As String)
            Dim vRet As enumEPS_OP_RETVALUE
            Dim vStatus As Integer = 0, vRetManagement As Integer = 0, vRetry As Integer

            ' The euro sign becomes a space before ValidCharsDescr, so the text keeps its length:
            ' "Tè 2€" reaches the display as "Te 2 ".
            value = value.Replace("€", " ")
            value = ValidCharsDescr(value)
            ' When the control is busy or CheckStatus(False) fails, nothing is sent and the setter
            ' returns without error; after a failed status check its text stays in
            ' ErrorDescription.
            If Not EpsonPrinter.OCXBusy Then
                If CheckStatus(False) Then
                    vRetry = MAX_NUM_RETRY
                    Do While True
                        vRet = WaitForOcx()
                        If vRet = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                            vRet = EpsonPrinter.opMsgVisoreCortesia(1, value)
                        End If
                        vRetManagement = retCodeManagement(vRet, vRetry)
                        Select Case vRetManagement
                            Case OP_NO_RETRY
                                Exit Do
                            Case NO_ERROR
                                Exit Do
                            Case OP_RETRY
                                ' OP_RETRY has no other exit: after the third failure vRetry
                                ' reaches 0 and the setter leaves, with ErrorDescription holding
                                ' the last failure text.
                                If vRetry > 0 Then vRetry -= 1
                                If vRetry = 0 Then
                                    Exit Property
                                End If
                        End Select
                    Loop
                End If
            End If
        End Set
    End Property
#End Region

#Region " Gestione Stato Stampante "
    ''' <summary>
    ''' printerStatusCheck runs whatever ControlloCarta holds, so with AutoReset True the printer
    ''' can be reset even when ControlloCarta is off; only the returned value is forced to True
    ''' then.
    ''' </summary>
    Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus
        Dim vRet As Boolean = False
        vRet = printerStatusCheck(0, AutoReset)
        If lControlloCarta Then
            CheckStatus = vRet
        Else
            CheckStatus = True
        End If
    End Function

    Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
        ' Unlike CheckStatus, this looks only at the first character of LastState and never resets
        ' the printer: "3" fails the check, while "0", "2" and any other character pass.
        Dim vRet As Boolean = printerStatus(1)
        Dim cStato As String, cRis As String

        If lControlloCarta Then
            cStato = EpsonPrinter.LastState
            ' Clearing here also drops any text the status read left, so after a failed read the
            ' only text that can remain is the off-line message.
            ErrorDescription = ""
            Select Case Mid(cStato, 1, 1)
                Case "0"
                Case "2"
                Case "3"
                    ErrorDescription = ErrorDescription & _
                    "Stampante OFF-LINE: Fine Carta o Coperchio Aperto. " & vbCrLf
                    vRet = False
            End Select
        Else
            ' With ControlloCarta off the status command is still sent, but its outcome and the
            ' state are ignored.
            vRet = True
        End If
        CheckStatusInStampa = vRet
    End Function

    Private Function WaitForOcx() As enumEPS_OP_RETVALUE
        Dim nErrore As enumEPS_OP_RETVALUE = enumEPS_OP_RETVALUE.EpsOP_SUCCESS, retDT As DateTime = Now()
        ' Polls OCXBusy every 100 ms. Once the busy state has lasted about three seconds, counted
        ' by DateDiff in whole seconds, it stops with EpsOP_INVALID; an idle control returns
        ' EpsOP_SUCCESS at once.
        Do While EpsonPrinter.OCXBusy And Not nErrore = enumEPS_OP_RETVALUE.EpsOP_INVALID
            If DateDiff(DateInterval.Second, retDT, Now()) >= 3 Then
                nErrore = enumEPS_OP_RETVALUE.EpsOP_INVALID
            Else
                System.Threading.Thread.Sleep(100)
            End If
        Loop
        ' Callers send their command only on EpsOP_SUCCESS; otherwise this value is handed to
        ' retCodeManagement in place of a command result and uses up one attempt.
        Return nErrore
    End Function

    ''' <summary>
    ''' Turns a control return code into NO_ERROR or OP_RETRY, the only two results any branch
    ''' yields, and sets ErrorDescription for every case. Callers count attempts themselves, so a
    ''' failing command is sent again until their counter runs out, whatever kind of failure it was.
    ''' </summary>
    Public Function retCodeManagement(ByVal errLevel As enumEPS_OP_RETVALUE, ByVal retryRemainig As Integer) As Integer
        Select Case errLevel
            Case enumEPS_OP_RETVALUE.EpsOP_SUCCESS
                retCodeManagement = NO_ERROR
                ErrorDescription = ""
            Case enumEPS_OP_RETVALUE.EpsOP_NO_CONNECTION
                ErrorDescription = "Stampante spenta o scollegata o errato setup di comunicazione"
                retCodeManagement = OP_RETRY
            Case enumEPS_OP_RETVALUE.EpsOP_CLOSED_PORT
                ' Besides reporting, this case reopens the port with the stored port number and
                ' Settings string, so the caller's next attempt can reach the printer.
                ErrorDescription = "Trovato porta seriale chiusa. Comandato apertura"
                EpsonPrinter.COMPort = bPort
                EpsonPrinter.Settings = bRate & ",n," & bData & "," & bStop
                EpsonPrinter.PortOpen()
                retCodeManagement = OP_RETRY
            Case enumEPS_OP_RETVALUE.EpsOP_TIMEOUT
                ErrorDescription = "Time out nella comunicazione"
                retCodeManagement = OP_RETRY
            Case enumEPS_OP_RETVALUE.EpsOP_CHECKSUM_ERROR
                ErrorDescription = "Errore di checksum"
                retCodeManagement = OP_RETRY
            Case enumEPS_OP_RETVALUE.EpsOP_RX_EMPTY_STRING
                ErrorDescription = "Time out nella comunicazione"
                retCodeManagement = OP_RETRY
            Case enumEPS_OP_RETVALUE.EpsOP_NO_ANSWER
                ErrorDescription = "Time out nella comunicazione"
                retCodeManagement = OP_RETRY

            Case enumEPS_OP_RETVALUE.EpsOP_EURO_SETTING_OFF
                ' The euro setting is reapplied here, the same one OpenComPort sets, so the
                ' attempt that follows can pass.
                ErrorDescription = "Proprietà eurolock non settata correttamente. Tentato di set up automatico"
                EpsonPrinter.EuroSettings = enumEPS_EUROSETTINGS.EpsPRT_EUROYES
                retCodeManagement = OP_RETRY
            Case enumEPS_OP_RETVALUE.EpsOP_PRINTER_ERROR
                Dim cError As Short

                ' The detail comes from LastEERR, read after the failing command; every message
                ' starts with the same header line and the code chooses the second line. Codes 1
                ' and 2 count as success, yet the header stays in ErrorDescription, which leaves
                ' ErrorNumber at OP_RETRY. Codes not listed, such as 4 to 6 or above 31, get
                ' "Errore non codificato".
                cError = EpsonPrinter.LastEERR
                ErrorDescription = "Codice di errore generato dalla stampante" & vbCrLf
                Select Case cError
                    Case 1
                        retCodeManagement = NO_ERROR
                    Case 2
                        retCodeManagement = NO_ERROR
                    Case 3
                        ErrorDescription = ErrorDescription & "Stampante OFF-LINE"
                        retCodeManagement = OP_RETRY
                    Case 7
                        ErrorDescription = ErrorDescription & "Stampante slip non collegata"
                        retCodeManagement = OP_RETRY
                    Case 8
                        ErrorDescription = ErrorDescription & "Premuto tasto errato"
                        retCodeManagement = OP_RETRY
                    Case 9
                        ErrorDescription = ErrorDescription & "Tentativo di programmare data e ora con valori impropri"
                        retCodeManagement = OP_RETRY
                    Case 10
                        ErrorDescription = ErrorDescription & "Tentativo di programmare data e ora con valori impropri"
                        retCodeManagement = OP_RETRY
                    Case 11
                        ErrorDescription = ErrorDescription & "Sequenza comandi errata"
                        retCodeManagement = OP_RETRY
                    Case 12
                        ErrorDescription = ErrorDescription & "Dati richiesti inesistenti"
                        retCodeManagement = OP_RETRY
                    Case 13
                        ErrorDescription = ErrorDescription & "Uno dei campi del messaggio è fuori range"
                        retCodeManagement = OP_RETRY
                    Case 14
                        ErrorDescription = ErrorDescription & "La stampante non è stata immatricolata"
                        retCodeManagement = OP_RETRY
                    Case 15
                        ErrorDescription = ErrorDescription & "Non possibile perchè già fatto"
                        retCodeManagement = OP_RETRY
                    Case 16
                        ErrorDescription = ErrorDescription & "Operazione non possibile"
                        retCodeManagement = OP_RETRY
                    Case 17
                        ErrorDescription = ErrorDescription & "Impossibile ora"
                        retCodeManagement = OP_RETRY
                    Case 18
                        ErrorDescription = ErrorDescription & "Operazione non possibile"
                        retCodeManagement = OP_RETRY
                    Case 19
                        ErrorDescription = ErrorDescription & "La descrizione contiene una parola non ammessa"
                        retCodeManagement = OP_RETRY
                    Case 20
                        ErrorDescription = ErrorDescription & "Un valore supera il massimo ammesso"
                        retCodeManagement = OP_RETRY
                    Case 21
                        ErrorDescription = ErrorDescription & "Un valore supera il massimo ammesso"
                        retCodeManagement = OP_RETRY
                    Case 22
                        ErrorDescription = ErrorDescription & "Un programmazione richiesta non è stata effettuata"
                        retCodeManagement = OP_RETRY
                    Case 23
                        ErrorDescription = ErrorDescription & "Lo scontrino deve essere chiuso"
                        retCodeManagement = OP_RETRY
                    Case 24
                        ErrorDescription = ErrorDescription & "Il pagamento deve essere chiuso"
                        retCodeManagement = OP_RETRY
                    Case 25
                        ErrorDescription = ErrorDescription & "L'operatore non è stato attivato"
                        retCodeManagement = OP_RETRY
                    Case 26
                        ErrorDescription = ErrorDescription & "L'ammontare di cassa non è sufficiente"
                        retCodeManagement = OP_RETRY
                    Case 27
                        ErrorDescription = ErrorDescription & "Un valore supera il massimo ammesso"
                        retCodeManagement = OP_RETRY
                    Case 28
                        ErrorDescription = ErrorDescription & "Errore comunicazione (non ricevuto ACK)"
                        retCodeManagement = OP_RETRY
                    Case 29
                        ErrorDescription = ErrorDescription & "Manca modulo carta nella stampante slip"
                        retCodeManagement = OP_RETRY
                    Case 30
                        ErrorDescription = ErrorDescription & "Errore nel checkSum"
                        retCodeManagement = OP_RETRY
                    Case 31
                        ErrorDescription = ErrorDescription & "Richiesti dati inesistenti al PC"
                        retCodeManagement = OP_RETRY
                    Case Else
                        ErrorDescription = ErrorDescription & "Errore non codificato"
                        retCodeManagement = OP_RETRY
                End Select
            ' Any other return code is treated as retryable with a generic text, so an unknown
            ' code still costs one attempt and never ends the loop early.
            Case Else
                ErrorDescription = "Errore non codificato"
                retCodeManagement = OP_RETRY
        End Select
    End Function

    ''' <summary>
    ''' Runs the full status check with automatic reset and, only if it passes, opProgFlag(11, 1)
    ''' through flagSetting. ApriScontrino and ApriFattura both begin with it, so they report False
    ''' whenever paper, journal or document-state trouble survives the reset.
    ''' </summary>
    Public Function InitialCheck() As Boolean
        Dim vRet As Boolean = printerStatusCheck(0, True)
        If vRet Then
            vRet = flagSetting(11, 1)
        End If
        InitialCheck = vRet
    End Function

    ''' <summary>
    ''' Decodes the first five characters of LastState: position 1 paper or cover, position 2 the
    ''' journal (DGFE), position 3 has no failing value, position 4 open documents and payments,
    ''' position 5 X, Z or S state. Each problem appends one line to ErrorDescription and sets the
    ''' result False; some also ask for a reset.
    ''' </summary>
    Private Function printerStatusCheck(ByVal IdDoc As Long, ByVal automaticPrnReset As Boolean) As Boolean
        Dim vRet As Boolean = False, prnState As String
        Dim vRisp As Integer = 1, LeadingState As String, ClassState As String
        Dim OffLineState As String, OnLineState As String, AdditionalState As String
        Dim AutoResetNecessary As Boolean
        Dim cErroriCartaDGFE As String = ""

        vRet = printerStatus(vRisp)
        ' Clearing right after the read means a failed read returns False with no text, and since
        ' AutoResetNecessary is still False no reset is tried.
        ErrorDescription = ""
        If vRet Then
            prnState = EpsonPrinter.LastState
            ErrorDescription = ""

            ' A state string shorter than five characters makes Mid return empty strings for the
            ' missing positions, which match no case and so pass.
            LeadingState = Mid(prnState, 1, 1)
            Select Case LeadingState
                Case "0"
                Case "2"
                Case "3"
                    ErrorDescription = ErrorDescription & _
                    "Stampante OFF-LINE: Fine Carta o Coperchio Aperto. " & vbCrLf
                    vRet = False
            End Select

            OffLineState = Mid(prnState, 2, 1)
            Select Case OffLineState
                Case "0"
                Case "1"
                Case "2"
                    ErrorDescription = ErrorDescription & _
                    "Il DGFE deve essere formattato " & vbCrLf
                    vRet = False
                Case "3"
                    ErrorDescription = ErrorDescription & _
                    "Il DGFE non è quello correntemente in uso " & vbCrLf
                    vRet = False
                Case "4"
                    ErrorDescription = ErrorDescription & _
                    "DGFE di altro misuratore" & vbCrLf
                    vRet = False
                Case "5"
                    ErrorDescription = ErrorDescription & _
                    "DGFE esaurito" & vbCrLf
                    vRet = False
            End Select
            ' Snapshot of the position 1 and 2 messages taken before later fields append theirs.
            ' For example state "30020" gives the off-line text, then "Scontrino Non Fiscale
            ' Aperto." asks for a reset; if printerReset succeeds the check still returns False
            ' with only the off-line text.
            If Not vRet Then cErroriCartaDGFE = ErrorDescription

            OnLineState = Mid(prnState, 3, 1)
            Select Case OnLineState
                Case "0" 'Nessun evento particolare
                Case "1" 'Stato di ritardo nella stampa fiscale
            End Select

            AdditionalState = Mid(prnState, 4, 1)
            ' States 0, 2, 3, 5, 7 and 8 fail and ask for a reset; A and B fail without one; 1, 4,
            ' 6 and any other character pass.
            Select Case AdditionalState
                Case "0"
                    ErrorDescription = ErrorDescription & _
                    "Scontrino Fiscale Aperto." & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "1"
                Case "2"
                    ErrorDescription = ErrorDescription & _
                    "Scontrino Non Fiscale Aperto." & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "3"
                    ErrorDescription = ErrorDescription & _
                    "Pagamento in corso." & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "4"
                Case "5"
                    ErrorDescription = ErrorDescription & _
                    "Scontrino Fiscale in Negativo." & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "6"
                Case "7"
                    ErrorDescription = ErrorDescription & _
                    "Attesa chiusura scontrino in modalità JavaPos/OPOS" & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "8"
                    ErrorDescription = ErrorDescription & _
                    "Documento fiscale aperto." & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "A"
                    ErrorDescription = ErrorDescription & _
                    "Modalità biglietteria con biglietto aperto." & vbCrLf
                    vRet = False
                Case "B"
                    ErrorDescription = ErrorDescription & _
                    "Modalità biglietteria." & vbCrLf
                    vRet = False
            End Select

            ClassState = Mid(prnState, 5, 1)
            ' Any X, Z or S state fails the check and asks for a reset; 0 or any other character
            ' passes.
            Select Case ClassState
                Case "0" 'Non in Stato Z X o S
                Case "1"
                    ErrorDescription = ErrorDescription & _
                    "Stampante in Stato X" & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "2"
                    ErrorDescription = ErrorDescription & _
                    "Stampante in Stato Z" & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
                Case "3"
                    ErrorDescription = ErrorDescription & _
                    "Stampante in Stato S" & vbCrLf
                    vRet = False
                    AutoResetNecessary = True
            End Select
        End If

        ' When a reset runs, its result replaces a False set by the document or X/Z/S fields. A
        ' reset does not mend paper or DGFE, so a failure there still fails the check, with its
        ' texts; printerReset clears ErrorDescription, so the other messages are not kept.
        If AutoResetNecessary And automaticPrnReset Then
            vRet = printerReset(vRisp)
            If vRet = False Then
                ErrorDescription = ErrorDescription & _
                "Fallito Tentativo di Reset Automatico" & vbCrLf
            ElseIf cErroriCartaDGFE <> "" Then
                ErrorDescription = cErroriCartaDGFE
                vRet = False
            End If
        End If

        printerStatusCheck = vRet
    End Function

    ''' <summary>
    ''' Sends opResetPrinter with the given code under the three-attempt loop; printerStatusCheck
    ''' calls it with 1, the same code it used for the status read.
    ''' </summary>
    Private Function printerReset(ByVal codOpr As Integer) As Boolean
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opResetPrinter(codOpr)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        printerReset = vRet
    End Function

    ''' <summary>
    ''' True only if one of up to three attempts returns NO_ERROR: two time-outs followed by success
    ''' give True, with ErrorDescription cleared and ErrorNumber back at 0 by the successful pass.
    ''' AnnullaScontrino calls it with code 1.
    ''' </summary>
    Private Function VoidTot(ByVal codOpr As Integer) As Boolean
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opVoidTot(codOpr)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        VoidTot = vRet
    End Function


    ''' <summary>
    ''' Sends opReadStato(codOpr); printerStatusCheck and CheckStatusInStampa read the resulting
    ''' state from the control's LastState after this call returns.
    ''' </summary>
    Public Function printerStatus(ByVal codOpr As Integer) As Boolean
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opReadStato(codOpr)
            End If

            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        printerStatus = vRet
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object holding the Boolean, which InitialCheck
    ''' converts back on assignment. Sends opProgFlag(numFlag, valFlag) under the three-attempt
    ''' loop.
    ''' </summary>
    Private Function flagSetting(ByVal numFlag As Integer, ByVal valFlag As Integer)
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""

        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opProgFlag(numFlag, valFlag)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        flagSetting = vRet
    End Function

    Public Property ControlloCarta() As Boolean Implements IPrinterFiscale.ControlloCarta
        Get
            ControlloCarta = lControlloCarta
        End Get
        Set(ByVal value As Boolean)
            lControlloCarta = value
        End Set
    End Property

    Public ReadOnly Property NumeroMatricolaFiscale() As String Implements IPrinterFiscale.NumeroMatricolaFiscale
        Get
            Dim vRisp As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
            Dim retryToDo As Integer, retManagetment As Integer
            retryToDo = MAX_NUM_RETRY
            ErrorDescription = ""
            Do
                retCodeFromFunction = WaitForOcx()
                If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                    retCodeFromFunction = EpsonPrinter.opReadMatrFisc(1)
                End If
                retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

                Select Case retManagetment
                    Case OP_RETRY
                        vRisp = False
                        If retryToDo > 0 Then retryToDo -= 1
                    Case OP_NO_RETRY
                        vRisp = False
                        Exit Do
                    Case NO_ERROR
                        vRisp = True
                        Exit Do
                    Case Else
                        vRisp = False
                        Exit Do
                End Select
            Loop Until retryToDo = 0
            Dim cRisp As String = ""
            ' An empty string means the read failed on all attempts; on success the value is
            ' LastMatrFisc converted with ToString.
            If vRisp Then
                cRisp = EpsonPrinter.LastMatrFisc.ToString
            End If
            NumeroMatricolaFiscale = cRisp
        End Get
    End Property
#End Region

#Region " Gestione Scontrini "

    Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
        ' The result is InitialCheck's alone: the status check with automatic reset followed by
        ' the flag write.
        ApriScontrino = InitialCheck()
    End Function

    Private Function OpenFiscalReceipt(ByVal IdDoc As Long, ByVal codOpr As Integer) As Boolean
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        ' The row counter is reset before the open command, so additional rows of the new receipt
        ' are numbered from 1.
        nContatoreRighe = 0

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opApriScontrinoFiscale(codOpr)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        OpenFiscalReceipt = vRet
    End Function

    Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
        Get
            CheckLastDescProd = cCheckLastDescProd
        End Get
        Set(ByVal value As String)
            cCheckLastDescProd = value
        End Set
    End Property

    Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
        Get
            CheckLastReparto = nCheckLastReparto
        End Get
        Set(ByVal value As Integer)
            nCheckLastReparto = value
        End Set
    End Property

    Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
        Get
            CheckLastDescPagamento = cCheckLastDescPag
        End Get
        Set(ByVal value As String)
            cCheckLastDescPag = value
        End Set
    End Property

    ''' <summary>
    ''' Sends one department sale line through opRepartoLight with quantity, description, price,
    ''' department and alignment as given; success is the first NO_ERROR within three attempts.
    ''' </summary>
    Private Function DepSaleLight(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal codOpr As Integer, ByVal qta As Single, _
                                ByVal desProd As String, ByVal price As Decimal, ByVal dep As Integer, _
                                ByVal align As enumEPS_ALIGNLIGHT) As Boolean
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        cCheckLastDescProd = desProd
        nCheckLastReparto = dep

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opRepartoLight(codOpr, qta, desProd, price, dep, align)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        DepSaleLight = vRisp
    End Function

    Private Function AdditionalRow(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal codOpr As Integer, _
                                    ByVal typeRow As Integer, ByVal numRow As Integer, _
                                    ByVal printFont As Integer, ByVal rowDesc As String) As Boolean
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opAddRowDesc(codOpr, typeRow, numRow, printFont, rowDesc)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    If retryToDo > 0 Then retryToDo -= 1
                    ' This loop has no Until condition: it returns False only when three OP_RETRY
                    ' results bring retryToDo to 0, and True after any other result, NO_ERROR
                    ' included.
                    If retryToDo = 0 Then
                        Exit Function
                    End If
                Case OP_NO_RETRY
                    Exit Do
                Case NO_ERROR
                    Exit Do
                Case Else
                    Exit Do
            End Select
        Loop

        AdditionalRow = True
    End Function

    ''' <summary>
    ''' Sends opProgTicket(Type, descPayment, amount) under the three-attempt loop and reports the
    ''' outcome as an Integer rather than a Boolean.
    ''' </summary>
    Private Function payementTicketProg(ByVal Type As Integer, ByVal descPayment As String, _
                                    ByVal amount As Decimal, ByVal typePayment As enumPAYMENT_TYPE, ByVal index As Integer, _
                                    ByVal align As enumEPS_ALIGNLIGHT) As Integer
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opProgTicket(Type, descPayment, amount)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        ' CInt of a Boolean in Visual Basic gives -1 for True and 0 for False; assigning the
        ' result to a Boolean, as RigaPagamento does, turns -1 back into True.
        payementTicketProg = CInt(vRisp)
    End Function

    ''' <summary>
    ''' The control receives codOpr, Type and amount through opTicket; RigaPagamento calls it with
    ''' Type 1 for both Ticket and Prepaid, and the -1 or 0 result converts as in
    ''' payementTicketProg.
    ''' </summary>
    Private Function payementTicket(ByVal Type As Integer, ByVal IdDoc As Long, ByVal IdPag As Long, _
                                    ByVal codOpr As Integer, ByVal descPayment As String, _
                                    ByVal amount As Decimal, ByVal typePayment As enumPAYMENT_TYPE, ByVal index As Integer, _
                                    ByVal align As enumEPS_ALIGNLIGHT) As Integer
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opTicket(codOpr, Type, amount)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        payementTicket = CInt(vRisp)
    End Function

    ''' <summary>
    ''' Same state decoding as CheckStatus but with no reset and no ControlloCarta override, so
    ''' ChiudiScontrino fails whenever the printer still reports an open document, an X, Z or S
    ''' state, or paper or journal trouble.
    ''' </summary>
    Private Function finalCheck(ByVal IdDoc As Long) As Boolean
        Dim vRet As Boolean = printerStatusCheck(IdDoc, False)
        finalCheck = vRet
    End Function

    ''' <summary>
    ''' Maps each character to exactly one output character: codes up to 125 and 127 are kept, à è é
    ''' ì ò ù lose their accent, anything else, including "~" (126) and other accented letters,
    ''' becomes a space. The output keeps the input length, e.g. "Perché~" becomes "Perche ", so
    ''' callers can pad and cut by length.
    ''' </summary>
    Private Function ValidCharsDescr(ByVal Text As String) As String
        Dim cRis As String = "", nAsc As Integer
        For Each vChar As Char In Text.ToCharArray
            nAsc = Asc(vChar)
            Select Case True
                Case nAsc <= 125 OrElse nAsc = 127
                    cRis = cRis & vChar
                Case vChar = "à"
                    cRis = cRis & "a"
                Case vChar = "è" OrElse vChar = "é"
                    cRis = cRis & "e"
                Case vChar = "ì"
                    cRis = cRis & "i"
                Case vChar = "ò"
                    cRis = cRis & "o"
                Case vChar = "ù"
                    cRis = cRis & "u"
                Case Else
                    cRis = cRis & " "
            End Select
        Next
        If cRis.Length < Text.Length Then
            cRis = cRis.PadRight(Text.Length)
        ElseIf cRis.Length > Text.Length Then
            cRis = cRis.Substring(0, Text.Length)
        End If
        ValidCharsDescr = cRis
    End Function

    ''' <summary>
    ''' Sends the cleaned description with operator 1 and quantity 1. cReparto is converted
    ''' implicitly to DepSaleLight's Integer department, so a non-numeric value such as "A" throws
    ''' InvalidCastException before any command is sent.
    ''' </summary>
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, _
                                                ByVal Descrizione As String, _
                                              ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim cVal As String = ValidCharsDescr(Descrizione)
        Dim vRisp As Boolean = DepSaleLight(IdDoc, IdVend, 1, 1, cVal, Importo, cReparto, enumEPS_ALIGNLIGHT.EpsLIGHTALIGN_LEFT)
        RigaVenditaRepartoFiscale = vRisp
    End Function

    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, _
                                                    ByVal Descrizione As String, _
                                                    ByVal Importo As Decimal, Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim cVal As String = ValidCharsDescr(Descrizione)
        Dim nImp As Single = CStr(Quantita)
        Dim vRisp As Boolean = DepSaleLight(IdDoc, IdVend, 1, 1, cVal, Importo, cReparto, enumEPS_ALIGNLIGHT.EpsLIGHTALIGN_LEFT)
        RigaVenditaRepartoFiscale = vRisp
    End Function

    ''' <summary>
    ''' Descrizione goes to opValMinusLight as given, without ValidCharsDescr. CInt(cReparto) runs
    ''' inside the loop only after a successful wait, and for non-numeric text its
    ''' InvalidCastException leaves the method.
    ''' </summary>
    Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, _
                                                ByVal Descrizione As String, _
                                                ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer, vRisp As Boolean = False

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""

        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opValMinusLight(1, Descrizione, ImportoSconto, 0, CInt(cReparto), 1)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        RigaScontoRepartoFiscale = vRisp
    End Function

    Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, _
                                                     ByVal Descrizione As String, _
                                                     ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
        Dim cDescr As String = ValidCharsDescr(Descrizione)
        ' Builds a 39-character line: description cut or padded to 29, then the amount
        ' right-aligned in 10 with the current culture's separators. Under it-IT, 1234.5 formats
        ' as "1.234,50" and is padded to "  1.234,50". An amount wider than 10 characters
        ' lengthens the line.
        Dim cImp As String = Format(Importo, "#,##0.00").PadLeft(10)

        If cDescr.Length > 29 Then
            cDescr = cDescr.Substring(0, 29)
        Else
            cDescr = cDescr.PadRight(29, " ")
        End If
        cDescr = cDescr & cImp

        ' The counter is raised before sending, so a row that fails still uses up its number and a
        ' repeated call gets the next one.
        nContatoreRighe = nContatoreRighe + 1
        RigaVenditaAggiuntivaValorizzata = AdditionalRow(IdDoc, IdVend, 1, 4, CInt(nContatoreRighe), 1, cDescr)
    End Function

    Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, _
                                          ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
        Dim cDescr As String = ValidCharsDescr(Descrizione)

        ' Always 40 characters: longer text is cut and shorter text is padded with spaces.
        If cDescr.Length > 40 Then
            cDescr = cDescr.Substring(0, 40)
        Else
            cDescr = cDescr.PadRight(40)
        End If

        nContatoreRighe = nContatoreRighe + 1
        RigaVenditaAggiuntiva = AdditionalRow(IdDoc, IdVend, 1, 4, CInt(nContatoreRighe), 1, cDescr)
    End Function

    Public Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, _
                                  ByVal Descrizione As String, ByVal Importo As Decimal, _
                                  ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
        Dim vRet As Boolean = False
        ' Cash, credit card and check go through paymentLight with their own payment type; Ticket
        ' and Prepaid both go through payementTicket with Type 1. Any other TypePayment sends
        ' nothing and returns False.
        Select Case TypePayment
            Case IPrinterFiscale.DefTypePayment.Cash
                vRet = paymentLight(IdDoc, IdPag, 1, Descrizione, Importo, enumPAYMENT_TYPE.EpsPOS_PAYMENT_CA, 0, enumEPS_ALIGNLIGHT.EpsLIGHTALIGN_LEFT)
            Case IPrinterFiscale.DefTypePayment.CreditCard
                vRet = paymentLight(IdDoc, IdPag, 1, Descrizione, Importo, enumPAYMENT_TYPE.EpsPOS_PAYMENT_CC, 0, enumEPS_ALIGNLIGHT.EpsLIGHTALIGN_LEFT)
            Case IPrinterFiscale.DefTypePayment.Check
                vRet = paymentLight(IdDoc, IdPag, 1, Descrizione, Importo, enumPAYMENT_TYPE.EpsPOS_PAYMENT_CH, 0, enumEPS_ALIGNLIGHT.EpsLIGHTALIGN_LEFT)
            Case IPrinterFiscale.DefTypePayment.Ticket
                vRet = payementTicket(1, IdDoc, IdPag, 1, Descrizione, Importo, enumPAYMENT_TYPE.EpsPOS_PAYMENT_BR, 0, enumEPS_ALIGNLIGHT.EpsLIGHTALIGN_LEFT)
            Case IPrinterFiscale.DefTypePayment.Prepaid
                vRet = payementTicket(1, IdDoc, IdPag, 1, Descrizione, Importo, enumPAYMENT_TYPE.EpsPOS_PAYMENT_BR, 0, enumEPS_ALIGNLIGHT.EpsLIGHTALIGN_LEFT)
        End Select
        RigaPagamento = vRet
    End Function

    Public Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        ' Tipo 73 gets the "{A" prefix once, before the first attempt.
        If Tipo = 73 Then BarCode = "{A" & BarCode
        Do
            retCodeFromFunction = WaitForOcx()
            ' Symbology and height are chosen from Tipo on every attempt. Type 4 with at least 16
            ' characters uses symbology 1, and everything else uses 2. Tipo 73 raises the height
            ' from 50 to 120.
            Dim BarCodeType, Height As Short
            BarCodeType = 2          '39
            Height = 50       '50
            If Tipo = 4 Then                     'EAN14
                If BarCode.Length >= 16 Then
                    BarCodeType = 1     '14
                Else
                    BarCodeType = 2      '39
                End If
            Else
                BarCodeType = 2                  '39
            End If
            If Tipo = 73 Then
                Height = 120
            End If
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opPrintBarcodeExtended(1, 2, BarCodeType, Height, IIf(CodiceVisibile, 2, 0), 0, "", "", 4, BarCode)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        RigaBarCode = vRisp
    End Function

    Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
        Dim vRisp As Boolean
        vRisp = VoidTot(1)
        AnnullaScontrino = vRisp
    End Function

    ''' <summary>
    ''' Returns the receipt number read into the control's LastNumSF, or 0 when the read fails.
    ''' </summary>
    Public Function GetNumeroScontrino() As Long
        Dim vRisp As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()

            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opReadNumeroScontrino(1)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        ' LastNumSF is returned as read, whereas GetLastNumeroScontrino subtracts 1 from it when
        ' LastTotAC is set.
        If vRisp Then GetNumeroScontrino = EpsonPrinter.LastNumSF
    End Function

    Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino
        ' No closing command is sent here; the result depends only on the state the printer
        ' reports when finalCheck reads it.
        ChiudiScontrino = finalCheck(IdDoc)
    End Function

    Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
        Return True
    End Function

    Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
        Return True
    End Function

    Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
        Dim vRisp As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""

        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opApriCassetto(1)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        ApriCassetto = vRisp
    End Function

    ''' <summary>
    ''' Sets the printer clock, then reads it back and compares it with dDataOra to the minute,
    ''' because GetDataOra always returns 0 seconds: 10:15:30 is compared as 10:15:00.
    ''' </summary>
    Public Function ImpostaDataOra(ByVal dDataOra As DateTime) As Boolean Implements IPrinterFiscale.ImpostaDataOra
        Dim vRisp As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                ' Only day, month, year, hour and minute are sent, so dDataOra's seconds never
                ' reach the printer.
                retCodeFromFunction = EpsonPrinter.opProgDataOra(dDataOra.Day, dDataOra.Month, dDataOra.Year, dDataOra.Hour, dDataOra.Minute)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        'Verifica impostazioni
        If vRisp Then
            Dim PrnDT As DateTime = GetDataOra()
            ' GetDataOra returns Nothing, that is DateTime.MinValue, when its read fails, which
            ' this test catches. If the printer's minute changes between setting and reading back,
            ' e.g. set at 10:15:59 and read at 10:16, the comparison gives False.
            If PrnDT = Nothing Then
                vRisp = False
            Else
                vRisp = (PrnDT = New DateTime(dDataOra.Year, dDataOra.Month, dDataOra.Day, dDataOra.Hour, dDataOra.Minute, 0))
            End If
        End If

        ImpostaDataOra = vRisp
    End Function

    Public Function GetDataOra() As System.DateTime Implements IPrinterFiscale.GetDataOra
        ' vRisp starts as Nothing, the DateTime default, and is returned unchanged when every
        ' attempt fails.
        Dim vRisp As DateTime = Nothing, Ok As Boolean = False
        Dim retryToDo As Integer, retManagetment As Integer, retCodeFromFunction As enumEPS_OP_RETVALUE

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opReadDataOra()
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    Ok = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    Ok = False
                    Exit Do
                Case NO_ERROR
                    Ok = True
                    Exit Do
                Case Else
                    Ok = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        If Ok Then
            Dim GG As Short = EpsonPrinter.LastGG
            Dim MM As Short = EpsonPrinter.LastMM
            ' The year is the control's LastAA plus 2000, and seconds are always 0 since no
            ' seconds value is read.
            Dim YY As Short = EpsonPrinter.LastAA + 2000
            Dim HH As Short = EpsonPrinter.LastHH
            Dim MI As Short = EpsonPrinter.LastMin
            vRisp = New DateTime(YY, MM, GG, HH, MI, 0)
        End If

        GetDataOra = vRisp
    End Function
#End Region

#Region " Letture Fiscali "
    Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opZTotFinGior(1)
            End If

            ' A command the printer refuses arrives as EpsOP_PRINTER_ERROR and, like a time-out,
            ' yields OP_RETRY, so it can be sent up to three times before the method returns
            ' False.
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        ChiusuraGiornata = vRisp
    End Function

    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opXTotFinGior(1)
            End If

            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        LeggiReparti = vRisp
    End Function

    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
        Return True
    End Function
#End Region

#Region " Documento Non Fiscale"
    Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()

            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opIniSNoFisc(1)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        DocNonFiscaleOPEN = vRet
    End Function

    Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ' ErrorDescription is not cleared first, but each attempt's retCodeManagement call
        ' overwrites it, so the text always reflects this command.
        Do
            retCodeFromFunction = WaitForOcx()

            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opEndSNoFisc(1)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        DocNonFiscaleCLOSE = vRet
    End Function

    Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
        Dim vRet As Boolean = True

        DocNonFiscaleINTESTAZIONE = vRet
    End Function

    ''' <summary>
    ''' Font is passed to opDatiSNoFisc as its enum value, and the text is cleaned without changing
    ''' its length; no width limit is applied here, unlike DocNonFiscaleRIGA_VALORIZZATA.
    ''' </summary>
    Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
        Dim cFont As String = CStr(Font)
        cDesc = ValidCharsDescr(cDesc)

        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opDatiSNoFisc(1, Font, cDesc)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0
        DocNonFiscaleRIGA = vRet
    End Function

    Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As Decimal, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
        Dim cFont As String = CStr(Font)
        Dim cImp As String = Format(Importo, "#,##0.00").PadLeft(10)

        cDesc = ValidCharsDescr(cDesc)
        ' Cuts to 29 characters plus a space or pads to 30, then appends the 10-character amount.
        ' "Abbonamento mensile palestra centro" (35 characters) becomes its first 29 characters, a
        ' space and, under it-IT, "     25,00", 40 in all.
        If cDesc.Length >= 30 Then
            cDesc = cDesc.Substring(0, 29) & " "
        Else
            cDesc = cDesc.PadRight(30)
        End If
        cDesc = cDesc & cImp
        ' The second pass covers the formatted amount, whose group separator comes from the
        ' current culture and can be a non-ASCII space in some cultures; such characters become
        ' plain spaces.
        cDesc = ValidCharsDescr(cDesc)

        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opDatiSNoFisc(1, Font, cDesc)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        DocNonFiscaleRIGA_VALORIZZATA = vRet
    End Function
#End Region

#Region " Stampe Periodiche"
    Public Function StampaGiornalePeriodo(ByVal dStart As DateTime, ByVal dStop As DateTime, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
        Dim vRisp As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                ' Only the day, month and year of dStart and dStop are sent, so times of day have
                ' no effect on the range.
                retCodeFromFunction = EpsonPrinter.opZDGFEDate(1, dStart.Day, dStart.Month, dStart.Year, dStop.Day, dStop.Month, dStop.Year)
            End If

            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        StampaGiornalePeriodo = vRisp
    End Function

    ''' <summary>
    ''' Finds the receipt number and the journal day to read, then reads that receipt's journal
    ''' lines one call at a time until the control reports OPR_PRINT_S_CLOSE as the last operation
    ''' code. Lines read before a failure are still returned.
    ''' </summary>
    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
        Dim vRisp As Boolean = False, LastNumsc As Long
        Dim LastDateTimesc As DateTime, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim ColRead As New Collection, retryToDo As Integer, retManagetment As Integer
        Dim Lista As New Collection
        Dim uCommand As Short, FirstRead As Boolean = True

        ' Result when nothing is read: Ritorno(1) declares indices 0 and 1, so a two-element array
        ' holding "" and Nothing is returned.
        Dim Ritorno(1) As String : Ritorno(0) = ""
        If GetLastNumeroScontrino() Then
            If GetLastDataScontrino() Then
                Do
                    ' The attempt counter is reset for each line, so every line gets its own three
                    ' attempts.
                    retryToDo = MAX_NUM_RETRY
                    Do
                        retCodeFromFunction = WaitForOcx()
                        If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                            ' Only the very first call passes FirstRead as True; every later call,
                            ' retries included, passes False. The same receipt number is sent as
                            ' both ends of the range.
                            retCodeFromFunction = EpsonPrinter.opReadDGFENumPro(1, nLastGG, nLastMM, nLastYY, nLastNS, nLastNS, FirstRead)
                        End If
                        FirstRead = False
                        retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
                        Select Case retManagetment
                            Case OP_RETRY
                                vRisp = False
                                If retryToDo > 0 Then retryToDo -= 1
                            Case OP_NO_RETRY
                                vRisp = False
                                Exit Do
                            Case NO_ERROR
                                vRisp = True
                                Exit Do
                            Case Else
                                vRisp = False
                                Exit Do
                        End Select
                    Loop Until retryToDo = 0
                    If Not vRisp Then Exit Do
                    Dim cRis As String = EpsonPrinter.LastDGFE
                    uCommand = EpsonPrinter.LastOPCode
                    ' Each successful call adds exactly one line, the control's LastDGFE, before
                    ' the operation code is tested, so the line carrying OPR_PRINT_S_CLOSE is
                    ' included.
                    Call ColRead.Add(cRis, Nothing, Nothing, Nothing)
                Loop Until uCommand = enumEPS_OPR_CODE.OPR_PRINT_S_CLOSE
            End If

            ' ReDim replaces the default array with one sized to the lines read: 12 lines give
            ' indices 0 to 11.
            If ColRead.Count > 0 Then
                ReDim Ritorno(ColRead.Count - 1)
                Dim nLett As Integer = 0
                For Each Riga As String In ColRead
                    Ritorno(nLett) = Riga
                    nLett += 1
                Next
            End If
        End If
        Return Ritorno
    End Function

    Public Function GetLastNumeroScontrino() As Boolean
        Dim vRisp As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer
        Dim Lista As New Collection

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()

            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opReadNumeroScontrino(1)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRisp = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRisp = False
                    Exit Do
                Case NO_ERROR
                    vRisp = True
                    Exit Do
                Case Else
                    vRisp = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        If vRisp Then
            ' When LastTotAC is set the stored number is one less than LastNumSF, so 42 gives 41;
            ' otherwise LastNumSF is kept. On failure nLastNS keeps its previous value.
            If EpsonPrinter.LastTotAC Then
                nLastNS = EpsonPrinter.LastNumSF - 1
            Else
                nLastNS = CInt(EpsonPrinter.LastNumSF)
            End If

        End If


        GetLastNumeroScontrino = vRisp
    End Function

    ''' <summary>
    ''' Searches backwards one day at a time, from PossibileDataUltimoScontrino or from now when it
    ''' is Nothing, for a day whose journal read succeeds, and copies that read's date and time
    ''' values into the nLast* fields.
    ''' </summary>
    Public Function GetLastDataScontrino(Optional ByVal PossibileDataUltimoScontrino As DateTime = Nothing) As Boolean
        Dim vRisp As Boolean = False
        Dim Lista As New Collection
        Dim LastDataCorrect As Boolean = False
        Dim retryToDo As Integer, retManagetment As Integer
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE

        ' IIf returns Object, converted back to DateTime; a caller passing DateTime.MinValue gets
        ' the same as omitting the argument. The time of day is kept but only Day, Month and Year
        ' are sent.
        Dim DatandTime As DateTime = IIf(PossibileDataUltimoScontrino = Nothing, Date.Now, PossibileDataUltimoScontrino)
        Dim DataTmp As DateTime = DatandTime
        ' First is True only for the first call of the whole search, not for the first call on
        ' each day.
        Dim First As Boolean = True
        Do
            retryToDo = MAX_NUM_RETRY
            Do
                retCodeFromFunction = WaitForOcx()
                If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                    retCodeFromFunction = EpsonPrinter.opReadDGFEDate(1, Short.Parse(DataTmp.Day.ToString), Short.Parse(DataTmp.Month.ToString), Short.Parse(DataTmp.Year.ToString), Short.Parse(DataTmp.Day.ToString), Short.Parse(DataTmp.Month.ToString), Short.Parse(DataTmp.Year.ToString), First)
                End If
                First = False
                retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
                Select Case retManagetment
                    Case OP_RETRY
                        vRisp = False
                        If retryToDo > 0 Then retryToDo -= 1
                    Case OP_NO_RETRY
                        vRisp = False
                        Exit Do
                    Case NO_ERROR
                        vRisp = True
                        Exit Do
                    Case Else
                        vRisp = False
                        Exit Do
                End Select
            Loop Until retryToDo = 0
            If vRisp Then
                nLastGG = EpsonPrinter.LastGG
                nLastMM = EpsonPrinter.LastMM
                nLastYY = EpsonPrinter.LastAA
                nLastHH = EpsonPrinter.LastHH
                nLastMI = EpsonPrinter.LastMin
                Exit Do
            Else
                ' The search stops once more than 10 days separate DataTmp from the start: days 0
                ' to 10 back are tried, 11 in all, each with up to three attempts, and then the
                ' method returns False with the nLast* fields unchanged.
                DataTmp = DataTmp.AddDays(-1)
                If (DatandTime - DataTmp).TotalDays > 10 Then
                    Exit Do
                End If

            End If
        Loop
        GetLastDataScontrino = vRisp
    End Function

    ''' <summary>
    ''' Reads the journal for dStart to dStop one line per call, collecting each line and raising
    ''' ReadingDGFENewLine for it, while the control keeps reporting OPR_PRINT_DGFE_DATE and
    ''' lStopReadingDgfe stays False. A command that fails on its three attempts ends the read with
    ''' what was collected.
    ''' </summary>
    Public Function GetDGFEDate(ByVal dStart As DateTime, ByVal dStop As DateTime) As String()
        Dim vRisp As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim ColRead As New Collection, retryToDo As Integer, retManagetment As Integer
        Dim FirstRead As Boolean = True, ContinueBlock As Boolean

        lStopReadingDgfe = False

        Dim LastNumsc As Long
        ' With nothing read, the two-element default holding "" and Nothing is returned.
        Dim Ritorno(1) As String : Ritorno(0) = ""
        ContinueBlock = True
        Do While ContinueBlock
            retryToDo = MAX_NUM_RETRY
            Do
                retCodeFromFunction = WaitForOcx()
                If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                    retCodeFromFunction = EpsonPrinter.opReadDGFEDate(1, Short.Parse(dStart.Day.ToString), Short.Parse(dStart.Month.ToString), Short.Parse(dStart.Year.ToString), Short.Parse(dStop.Day.ToString), Short.Parse(dStop.Month.ToString), Short.Parse(dStop.Year.ToString), FirstRead)
                End If
                FirstRead = False
                retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
                Select Case retManagetment
                    Case OP_RETRY
                        vRisp = False
                        If retryToDo > 0 Then retryToDo -= 1
                    Case OP_NO_RETRY
                        vRisp = False
                        Exit Do
                    Case NO_ERROR
                        vRisp = True
                        Exit Do
                    Case Else
                        vRisp = False
                        Exit Do
                End Select
            Loop Until retryToDo = 0
            If Not vRisp Then Exit Do
            Dim uOpRet As Short = EpsonPrinter.LastOPCode
            Dim cRis As String = EpsonPrinter.LastDGFE

            Call ColRead.Add(cRis, Nothing, Nothing, Nothing)
            ' The event fires before lStopReadingDgfe is tested, so a handler that sets it still
            ' sees its line kept in the result and stops the read right after it.
            RaiseEvent ReadingDGFENewLine(cRis)

            ' The line whose operation code differs is already collected, so the result includes
            ' the last line the control returned.
            If uOpRet <> enumEPS_OPR_CODE.OPR_PRINT_DGFE_DATE Then
                ContinueBlock = False
            Else
                If lStopReadingDgfe Then
                    ContinueBlock = False
                End If
            End If
        Loop


        If ColRead.Count > 0 Then
            ReDim Ritorno(ColRead.Count - 1)
            Dim nLett As Integer = 0
            For Each Riga As String In ColRead
                Ritorno(nLett) = Riga
                nLett += 1
            Next
        End If

        Return Ritorno
    End Function

    ''' <summary>
    ''' Reads the period's journal, picks out lines that follow a "RAPPORTO   FISCALE" line and
    ''' start with "SF." after column 20, then sends opZDGFENumPro for each, stopping at the first
    ''' failure. Any exception, including one from parsing a line, makes it return False.
    ''' </summary>
    Public Function StampaChiusuraPeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo
        Try
            Dim Ritorno() As String = GetDGFEDate(dStart, dStop)
            Dim vRisp As Boolean = False
            vRisp = (Ritorno IsNot Nothing AndAlso Ritorno.Length > 0)
            Dim LastRecord As Collection = New Collection
            Dim Ritorno2 As Collection = New Collection()
            Dim DGFE As String = ""
            If vRisp Then
                Dim RiportoSF As Boolean = False
                ' With nothing read, the Nothing second element of GetDGFEDate's default array
                ' makes Riga.Trim throw, so the Catch returns False.
                For Each Riga As String In Ritorno
                    ' Two-state scan. With no candidate held, a "RAPPORTO   FISCALE" line arms
                    ' RiportoSF, the next line starting with "SF." after column 20 becomes the
                    ' candidate, and any line containing "SNF." disarms. With a candidate held,
                    ' blank and "EO" lines are skipped, an "SNF." line drops the candidate, and
                    ' any other line confirms it into Ritorno2.
                    If DGFE.Trim = "" Then
                        If Riga.Trim = "RAPPORTO   FISCALE" Then
                            RiportoSF = True
                            DGFE = ""
                            Continue For
                        End If
                        If Riga.Trim.Contains("SNF.") Then
                            RiportoSF = False
                            DGFE = ""
                            Continue For
                        End If
                        ' Substring(20) throws for a line shorter than 20 characters right after
                        ' the report header, which the Catch turns into False.
                        If RiportoSF AndAlso Riga.Substring(20).Trim.StartsWith("SF.") Then
                            DGFE = Riga
                            RiportoSF = False
                            Continue For
                        End If
                    Else
                        If Riga.Trim.StartsWith("EO") OrElse Riga.Trim = "" Then
                            Continue For
                        End If
                        If Riga.Trim.Contains("SNF.") Then
                            DGFE = ""
                            Continue For
                        End If
                        Ritorno2.Add(DGFE)
                        DGFE = ""
                        Continue For
                    End If
                Next
            End If
            If Ritorno2.Count > 0 Then
                For Each DGFE In Ritorno2
                    ' The candidate is parsed by position: characters 0 to 1 the day, 3 to 4 the
                    ' month, 6 to 7 the year plus 2000, and the digits after the last "SF." the
                    ' receipt number, so a line ending "SF.0012" gives 12; Short.Parse accepts
                    ' surrounding spaces.
                    Dim gg As Short = Short.Parse(DGFE.Substring(0, 2))
                    Dim mm As Short = Short.Parse(DGFE.Substring(3, 2))
                    Dim aa As Short = 2000 + Short.Parse(DGFE.Substring(6, 2))
                    Dim SF As Short = Short.Parse(DGFE.Substring(DGFE.LastIndexOf("SF.")).Replace("SF.", ""))

                    Dim retryToDo As Integer = MAX_NUM_RETRY
                    Dim retCodeFromFunction As Integer = Nothing
                    Dim retManagetment As Integer
                    Do
                        retCodeFromFunction = WaitForOcx()
                        If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                            ' The same number is sent as both ends of the range, so each call
                            ' covers a single receipt.
                            retCodeFromFunction = EpsonPrinter.opZDGFENumPro(1, gg, mm, aa, SF, SF)
                        End If
                        retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
                        Select Case retManagetment
                            Case OP_RETRY
                                vRisp = False
                                If retryToDo > 0 Then retryToDo -= 1
                            Case OP_NO_RETRY
                                vRisp = False
                                Exit Do
                            Case NO_ERROR
                                vRisp = True
                                Exit Do
                            Case Else
                                vRisp = False
                                Exit Do
                        End Select
                    Loop Until retryToDo = 0
                    ' The first candidate that fails on all its attempts ends the loop, leaving
                    ' later ones unsent and returning False.
                    If Not vRisp Then
                        Exit For
                    End If
                Next
            End If
            Return vRisp
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region " Note di Credito"
    Public Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE, vRet As Boolean = False
        Dim retryToDo As Integer, retManagetment As Integer

        ' The counter is reset to 0 and not raised, so this row is sent as row 0 and the next
        ' additional row becomes 1. NumeroPratica is appended without ValidCharsDescr cleaning.
        nContatoreRighe = 0
        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opAddRowDesc(1, 4, nContatoreRighe, 1, "PRATICA DI RESO " & NumeroPratica)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        Return vRet
    End Function

    Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE, vRet As Boolean = False
        Dim retryToDo As Integer, retManagetment As Integer

        retryToDo = MAX_NUM_RETRY
        ErrorDescription = ""
        Do
            retCodeFromFunction = WaitForOcx()
            If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                retCodeFromFunction = EpsonPrinter.opPaymentLight(1, "Totale nota di credito", 0, 0, 0, 1)
            End If
            retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

            Select Case retManagetment
                Case OP_RETRY
                    vRet = False
                    If retryToDo > 0 Then retryToDo -= 1
                Case OP_NO_RETRY
                    vRet = False
                    Exit Do
                Case NO_ERROR
                    vRet = True
                    Exit Do
                Case Else
                    vRet = False
                    Exit Do
            End Select
        Loop Until retryToDo = 0

        ChiudiNotaDiCredito = vRet
    End Function
#End Region


#Region " Gestione Fatture "
    ''' <summary>
    ''' The invoice command is sent only if InitialCheck passes; IdFattura reaches
    ''' opBeginFiscalDocument as its last argument.
    ''' </summary>
    Public Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As Decimal, ByVal IdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
        Dim vRisp As Boolean = False

        vRisp = InitialCheck()
        If vRisp Then vRisp = OpenFattura(IdDoc, 1, Importo, IdFattura)
        ApriFattura = vRisp
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object holding the Boolean, which ApriFattura
    ''' converts back. Exceptions from the control are caught and give False; the row counter is
    ''' reset before sending.
    ''' </summary>
    Private Function OpenFattura(ByVal IdDoc As Long, ByVal codOpr As Integer, ByVal Importo As Decimal, ByVal IdFattura As Long)
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        nContatoreRighe = 0
        retryToDo = MAX_NUM_RETRY
        Try
            Do
                retCodeFromFunction = WaitForOcx()
                If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                    retCodeFromFunction = EpsonPrinter.opBeginFiscalDocument(codOpr, 10, 0, IdFattura)
                End If
                retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

                Select Case retManagetment
                    Case OP_RETRY
                        vRet = False
                        If retryToDo > 0 Then retryToDo -= 1
                    Case OP_NO_RETRY
                        vRet = False
                        Exit Do
                    Case NO_ERROR
                        vRet = True
                        Exit Do
                    Case Else
                        vRet = False
                        Exit Do
                End Select
            Loop Until retryToDo = 0
        Catch ex As Exception
            vRet = False
        End Try

        Return vRet
    End Function

    Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
        Dim vRisp As Boolean = CloseFattura(IdDoc, 1)
        ChiudiFattura = vRisp
    End Function

    ''' <summary>
    ''' Also declared without a return type. The row counter is reset before opEndFiscalDocument is
    ''' sent, as OpenFattura does, and exceptions from the control give False.
    ''' </summary>
    Private Function CloseFattura(ByVal IdDoc As Long, ByVal codOpr As Integer)
        Dim vRet As Boolean = False, retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer, retManagetment As Integer

        nContatoreRighe = 0
        retryToDo = MAX_NUM_RETRY
        Try
            Do
                retCodeFromFunction = WaitForOcx()
                If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                    retCodeFromFunction = EpsonPrinter.opEndFiscalDocument(codOpr, True, "")
                End If
                retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)
                Select Case retManagetment
                    Case OP_RETRY
                        vRet = False
                        If retryToDo > 0 Then retryToDo -= 1
                    Case OP_NO_RETRY
                        vRet = False
                        Exit Do
                    Case NO_ERROR
                        vRet = True
                        Exit Do
                    Case Else
                        vRet = False
                        Exit Do
                End Select
            Loop Until retryToDo = 0
        Catch ex As Exception
            vRet = False
        End Try

        Return vRet
    End Function

    ''' <summary>
    ''' Unlike ValidCharsDescr it drops every character above code 125 other than 127 and pads with
    ''' spaces at the end to the original length, so "Città" becomes "Citt " rather than "Citta".
    ''' </summary>
    Private Function GetValidDescription(ByVal Text As String) As String
        Dim cRis As String = ""
        For Each vChar As Char In Text.ToCharArray
            If Asc(vChar) <= 125 OrElse Asc(vChar) = 127 Then
                cRis = cRis & vChar
            End If
        Next
        If cRis.Length < Text.Length Then
            cRis = cRis.PadRight(Text.Length)
        ElseIf cRis.Length > Text.Length Then
            cRis = cRis.Substring(0, Text.Length)
        End If
        Return cRis
    End Function


    Public Property Connection() As Priradex.Data.IConnection Implements IPrinterFiscale.Connection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Public Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, ByVal Value As Decimal,
                             ByVal IdPrinter As Long, ByVal FunctionName As String, ByVal Params As String, ByVal Log As String,
                             ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog

    End Function

    Public Property IdPrinter As Long Implements IPrinterFiscale.IdPrinter
        Get
            Return nIdprinter
        End Get
        Set(ByVal value As Long)
            nIdprinter = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Disposes the inner printer control before the user control that holds it, skipping either
    ''' when it is Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IPrinterFiscale.Dispose
        If oEpsonUserControl IsNot Nothing Then
            If oEpsonUserControl.EpsonFPControl IsNot Nothing Then
                oEpsonUserControl.EpsonFPControl.Dispose()
            End If
            oEpsonUserControl.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Two reads: the department read gives its description and tax number, and only a tax number
    ''' above 0 leads to the rate read. The dictionary holds DESCRIZIONE and PERCENTUALE only when
    ''' both reads succeed; otherwise it is empty, never Nothing.
    ''' </summary>
    Public Function GetReparto(ByVal cReparto As String) As Dictionary(Of String, Object)
        Dim oReturn As New Dictionary(Of String, Object)
        Dim oPercentuale As Single
        Dim oDescrizione As String = 0
        Dim oNTassa As Short = 0
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer
        Dim retManagetment As Integer

        Try
            retryToDo = MAX_NUM_RETRY
            Do
                retCodeFromFunction = WaitForOcx()
                If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                    ' Short.Parse runs inside the Try, so a non-numeric or out-of-range cReparto
                    ' such as "40000" ends the read with False instead of throwing.
                    retCodeFromFunction = EpsonPrinter.opReadReparto(Short.Parse(cReparto))
                End If
                retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

                Select Case retManagetment
                    Case OP_RETRY
                        vRisp = False
                        If retryToDo > 0 Then retryToDo -= 1
                    Case OP_NO_RETRY
                        vRisp = False
                        Exit Do
                    Case NO_ERROR
                        vRisp = True
                        oDescrizione = EpsonPrinter.LastDescReparto
                        oNTassa = EpsonPrinter.LastNTassaRep
                        Exit Do
                    Case Else
                        vRisp = False
                        Exit Do
                End Select
            Loop Until retryToDo = 0
        Catch ex As Exception
            vRisp = False
        End Try
        If vRisp Then
            ' A tax number of 0 counts as failure, so no rate is read and the dictionary stays
            ' empty.
            vRisp = oNTassa > 0
        End If
        If vRisp Then
            vRisp = False
            retryToDo = MAX_NUM_RETRY
            Try
                Do
                    retCodeFromFunction = WaitForOcx()
                    If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                        retCodeFromFunction = EpsonPrinter.opReadTassa(oNTassa)
                    End If
                    retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

                    Select Case retManagetment
                        Case OP_RETRY
                            vRisp = False
                            If retryToDo > 0 Then retryToDo -= 1
                        Case OP_NO_RETRY
                            vRisp = False
                            Exit Do
                        Case NO_ERROR
                            vRisp = True
                            oPercentuale = EpsonPrinter.LastAliquota
                            Exit Do
                        Case Else
                            vRisp = False
                            Exit Do
                    End Select
                Loop Until retryToDo = 0
            Catch ex As Exception
                vRisp = False
            End Try
        End If
        If vRisp Then
            oReturn.Add("DESCRIZIONE", oDescrizione)
            oReturn.Add("PERCENTUALE", oPercentuale)
        End If
        Return oReturn
    End Function

    ''' <summary>
    ''' Sends opRistampaScontr with the caller's operator code under the three-attempt loop; any
    ''' exception from the control is caught and gives False.
    ''' </summary>
    Public Function RistampaScontrino(ByVal IdDoc As Long, ByVal codOpr As Integer) As Boolean
        Dim vRisp As Boolean = False
        Dim retCodeFromFunction As enumEPS_OP_RETVALUE
        Dim retryToDo As Integer
        Dim retManagetment As Integer

        Try
            retryToDo = MAX_NUM_RETRY
            Do
                retCodeFromFunction = WaitForOcx()
                If retCodeFromFunction = enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then
                    retCodeFromFunction = EpsonPrinter.opRistampaScontr(codOpr)
                End If
                retManagetment = retCodeManagement(retCodeFromFunction, retryToDo)

                Select Case retManagetment
                    Case OP_RETRY
                        vRisp = False
                        If retryToDo > 0 Then retryToDo -= 1
                    Case OP_NO_RETRY
                        vRisp = False
                        Exit Do
                    Case NO_ERROR
                        vRisp = True
                        Exit Do
                    Case Else
                        vRisp = False
                        Exit Do
                End Select
            Loop Until retryToDo = 0
        Catch ex As Exception
            vRisp = False
        End Try
        Return vRisp
    End Function

    Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage
        Return True
    End Function
End Class
