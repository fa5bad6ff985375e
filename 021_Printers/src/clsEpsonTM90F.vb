' Wraps a serial fiscal printer that is driven through an ActiveX control hosted in a usrEpsonF
' user control, and implements IPrinterFiscale on top of it: port setup, status checks, fiscal
' receipts, invoices, credit notes, non-fiscal documents, payments, barcodes, clock, closures and
' DGFE reads. Nearly every command follows one pattern. WaitForOcx waits for the control to be
' free, then the matching op method is called, then retCodeManagement turns the return code into
' NO_ERROR or OP_RETRY and sets ErrorDescription, giving up to three attempts. Read results come
' from the control's Last properties right after a success. GetLastScontrino relies on nLast
' fields that GetLastNumeroScontrino and GetLastDataScontrino fill first.
Imports System.IO.Ports
Imports ClassiInterfaccia
Imports Priradex.Data

Partial Public Class clsEpsonTM90F
    Implements IPrinterFiscale

    ''' <summary>
    ''' Handler signature for ReadingDGFENewLine; Text is one DGFE row exactly as the control
    ''' returned it.
    ''' </summary>
    Public Delegate Sub ReadingDGFENewLineEventHandler(ByVal Text As String)
    ''' <summary>
    ''' Raised by GetDGFEDate once per DGFE row as soon as the row is read, before the next read is
    ''' requested.
    ''' </summary>
    Public Event ReadingDGFENewLine As ReadingDGFENewLineEventHandler

    ''' <summary>
    ''' Owns the control that every command goes through, since EpsonPrinter returns its
    ''' EpsonFPControl. Both constructors create it and Dispose releases it; WithEvents lets this
    ''' class handle the user control's events.
    ''' </summary>
    Private WithEvents oEpsonUserControl As usrEpsonF

    ''' <summary>
    ''' Serial settings are kept as plain numbers: bRate is the baud rate, bPort the COM number and
    ''' bData the data bits. OpenComPort and the port-reopen branch of retCodeManagement build the
    ''' control's settings string from bRate, bData and bStop.
    ''' </summary>
    Private bRate As Integer = 9600
    Private bPort As Integer = 0
    Private bData As Byte = 8
    ''' <summary>
    ''' Parity code from 0 to 4, translated to and from System.IO.Ports.Parity by the Parity
    ''' property; the default 1 reads back as Parity.Odd.
    ''' </summary>
    Private bParity As Byte = 1
    ''' <summary>
    ''' Stop-bit code from 0 to 3, mapped by StopBit. It is written into the settings string as is,
    ''' so the default 1 appears there as the digit 1.
    ''' </summary>
    Private bStop As Byte = 1
    ''' <summary>
    ''' Backs ErrorNumber. The ErrorDescription setter rewrites it on every assignment, so it
    ''' follows the last text written.
    ''' </summary>
    Private vRetErr As Integer = 0

    Private lBufferMode As Boolean = False

    ''' <summary>
    ''' When False, CheckStatus and CheckStatusInStampa report True whatever the printer state.
    ''' CheckStatus still runs the status read and any automatic reset.
    ''' </summary>
    Private lControlloCarta As Boolean = True

    Private nExternalErrorCode As Integer = 0
    Enum KubeFExternalErrorCodeDef
        NessunErrore = 0
        ComunicazioneConStampante = 1
        CoperchioAperto = 2
        FineCarta = 3
        DGFEPieno = 4
    End Enum

    ''' <summary>
    ''' Public so that a ReadingDGFENewLine handler can stop GetDGFEDate. GetDGFEDate sets it back
    ''' to False at its start, so a value set before the call has no effect.
    ''' </summary>
    Public lStopReadingDgfe As Boolean = False

    ''' <summary>
    ''' Result codes shared by retCodeManagement and the retry loops. MAX_NUM_RETRY is the starting
    ''' retry count; because the loops decrement and then test, it gives three attempts per command.
    ''' </summary>
    Public Const NO_ERROR = 0
    Public Const OP_RETRY = 1
    Public Const OP_NO_RETRY = 2
    Public Const MAX_NUM_RETRY = 3

    Private Const funzNON_FISCALE_OPEN = "4001"
    Private Const funzNON_FISCALE_INTESTAZIONE = "4002"
    Private Const funzNON_FISCALE_RIGA = "4003"
    Private Const funzNON_FISCALE_CLOSE = "4004"
    Private Const funzNON_FISCALE_RAGIONE_SOCIALE = "4005"

    ''' <summary>
    ''' nContatoreRighe numbers the extra description rows from 1 to 99 and then wraps.
    ''' nContatoreTotaleRigheScontrino counts row calls in the current document, once per call
    ''' rather than once per retry.
    ''' </summary>
    Private nContatoreRighe As Long = 0
    Private nContatoreTotaleRigheScontrino As Long = 0

    Private cErrorDescription As String = ""

    ''' <summary>
    ''' Last product description and department sent by DepSaleLight, exposed through
    ''' CheckLastDescProd and CheckLastReparto. They are stored before the command is sent, so they
    ''' hold these values even when the printer refused the row.
    ''' </summary>
    Private cCheckLastDescProd As String = ""
    Private nCheckLastReparto As Integer = 0
    Private cCheckLastDescSconto As String = ""
    Private cCheckLastDescPag As String = ""

    ''' <summary>
    ''' Date and time parts of the most recent day found by GetLastDataScontrino. nLastYY keeps the
    ''' year exactly as the control returns it, without adding 2000, and is passed back that way to
    ''' opReadDGFENumPro.
    ''' </summary>
    Private nLastGG As Integer = 0
    Private nLastMM As Integer = 0
    Private nLastYY As Integer = 0
    Private nLastHH As Integer = 0
    Private nLastMI As Integer = 0

    Private dLastDT As Date
    ''' <summary>
    ''' Receipt number set by GetLastNumeroScontrino; GetLastScontrino uses it as both the start and
    ''' the end of its read range.
    ''' </summary>
    Private nLastNS As Integer = 0
    Private nLastNR As Integer = 0

    ''' <summary>
    ''' Stores the connection and the printer id, then creates the user control that hosts the
    ''' printer control. The port is not opened here.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal IdPrinter As Long)
        Me.Connection = Connection
        Me.nIdprinter = IdPrinter
        oEpsonUserControl = New usrEpsonF
    End Sub

    ''' <summary>
    ''' This form leaves Connection as Nothing and IdPrinter as 0 until they are set through their
    ''' properties.
    ''' </summary>
    Public Sub New()
        oEpsonUserControl = New usrEpsonF
    End Sub

    ''' <summary>
    ''' Reading this gives the code left by the most recent ErrorDescription assignment: OP_RETRY
    ''' after a non-blank text, NO_ERROR after a blank one.
    ''' </summary>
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

    ''' <summary>
    ''' Assigning a non-blank text sets ErrorNumber to OP_RETRY, and a blank text sets NO_ERROR.
    ''' Each += in printerStatusCheck therefore re-evaluates ErrorNumber. Assigning Nothing throws
    ''' when Trim is called on it.
    ''' </summary>
    Public Property ErrorDescription() As String Implements IPrinterFiscale.ErrorDescription
        Get
            Return cErrorDescription
        End Get
        Set(ByVal value As String)
            cErrorDescription = value
            If value.Trim <> "" Then
                ErrorNumber = OP_RETRY
            Else
                ErrorNumber = NO_ERROR
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the number. The port is reconfigured when Open runs or when OpenComPort is
    ''' assigned.
    ''' </summary>
    Public Property ComPort() As Integer Implements IPrinterFiscale.ComPort
        Get
            Return bPort
        End Get
        Set(ByVal Value As Integer)
            bPort = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored for the next settings string built by OpenComPort or by the port reopen in
    ''' retCodeManagement.
    ''' </summary>
    Public Property BaudRate() As Integer Implements IPrinterFiscale.BaudRate
        Get
            Return bRate
        End Get
        Set(ByVal Value As Integer)
            bRate = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps the stored code to the enum: 0 None, 1 Odd, 2 Even, 3 Mark, 4 Space. Any other stored
    ''' code reads as None. The setter leaves the code unchanged for a value outside these five
    ''' members.
    ''' </summary>
    Public Property Parity() As Parity Implements IPrinterFiscale.Parity
        Get
            Dim vRet As Parity = Parity.None
            Select Case bParity
                Case 2
                    vRet = Parity.Even
                Case 3
                    vRet = Parity.Mark
                Case 0
                    vRet = Parity.None
                Case 1
                    vRet = Parity.Odd
                Case 4
                    vRet = Parity.Space
            End Select
            Return vRet
        End Get
        Set(ByVal Value As Parity)
            Select Case Value
                Case Parity.Even
                    bParity = 2
                Case Parity.Mark
                    bParity = 3
                Case Parity.None
                    bParity = 0
                Case Parity.Odd
                    bParity = 1
                Case Parity.Space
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

    ''' <summary>
    ''' Same scheme for stop bits: 0 None, 1 One, 2 Two, 3 OnePointFive. An unknown stored code
    ''' reads as One.
    ''' </summary>
    Public Property StopBit() As StopBits Implements IPrinterFiscale.StopBit
        Get
            Dim vRet As StopBits = StopBits.One
            Select Case bStop
                Case 0
                    vRet = StopBits.None
                Case 1
                    vRet = StopBits.One
                Case 2
                    vRet = StopBits.Two
                Case 3
                    vRet = StopBits.OnePointFive
            End Select
            Return vRet
        End Get
        Set(ByVal Value As StopBits)
            Select Case Value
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

    ''' <summary>
    ''' Fixed text that does not depend on what the connected printer reports.
    ''' </summary>
    Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
        Get
            Return "EPSON T90 F"
        End Get
    End Property

    ''' <summary>
    ''' Every command reaches the printer through this property, and DebuggerHidden keeps the
    ''' debugger from stepping into the getter. Assigning a control replaces the one held inside the
    ''' user control.
    ''' </summary>
    Public Property EpsonPrinter() As AxMelreRa.AxEpsonFPControl
        <System.Diagnostics.DebuggerHidden()> _
        Get
            Return oEpsonUserControl.EpsonFPControl
        End Get
        Set(ByVal value As AxMelreRa.AxEpsonFPControl)
            oEpsonUserControl.EpsonFPControl = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the same number as ComPort. Assigning a value closes, reconfigures and
    ''' reopens the port.
    ''' </summary>
    Public Property OpenComPort() As Integer Implements IPrinterFiscale.OpenComPort
        Get
            Return bPort
        End Get
        Set(ByVal Value As Integer)
            ' The number is stored before the Try, so it is kept even when opening the port fails.
            bPort = Value
            Try
                ' An open port is closed first so that the new port number and settings take
                ' effect when it is reopened below.
                If EpsonPrinter.PortIsOpen() Then
                    EpsonPrinter.PortClose()
                End If
                EpsonPrinter.COMM_Modality = MelreRa.enumEPS_COMM_MODALITY.EPS_SERIAL     'modalità di comunicazione seriale
                EpsonPrinter.COMPort = bPort 'numero porta COM
                ' With the defaults this gives the string 9600,n,8,1. The parity field is always
                ' the letter n.
                EpsonPrinter.Settings = bRate & ",n," & bData & "," & bStop 'impostazioni porta COM 
                EpsonPrinter.EuroSettings = MelreRa.enumEPS_EUROSETTINGS.EURO_OPERATING_ONLY 'funzionamento in EURO
                If Not EpsonPrinter.PortIsOpen() Then
                    EpsonPrinter.PortOpen()
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Assigns the current port to OpenComPort so that its setter closes, reconfigures and reopens
    ''' the port. The result is whatever PortIsOpen reports afterwards.
    ''' </summary>
    Public Function Open() As Boolean Implements IPrinterFiscale.Open
        OpenComPort = bPort
        Return (EpsonPrinter.PortIsOpen())
    End Function

    ''' <summary>
    ''' Returns True when the port is reported closed after the attempt. A failed PortClose is
    ''' ignored and shows up as a False result.
    ''' </summary>
    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        If Not IsNothing(EpsonPrinter) Then
            Try
                EpsonPrinter.PortClose()
            Catch ex As Exception

            End Try
        End If
        Return Not (EpsonPrinter.PortIsOpen())
    End Function

    ''' <summary>
    ''' Returns False without touching the control when either the user control or its printer
    ''' control is Nothing.
    ''' </summary>
    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        Dim vRet As Boolean = False
        If Not oEpsonUserControl Is Nothing AndAlso Not EpsonPrinter Is Nothing Then
            vRet = EpsonPrinter.PortIsOpen
        End If
        Return vRet
    End Function

    Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
        Set(ByVal value As String)
            'scrive sul display della stampante
            Try
                Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
                Dim Retry As Integer = 0, errCode As Integer = 0
                ' Euro signs become spaces, and ValidCharsDescr then replaces the other
                ' unsupported characters while keeping the text length.
                value = value.Replace("€", " ")
                value = ValidCharsDescr(value)
                ' OCXBusy is tested once here as a gate, and WaitForOcx then waits again before
                ' each attempt.
                If Not EpsonPrinter.OCXBusy Then 'se non è già occupata in altra operazione
                    If CheckStatus(False) Then 'se lo stato è ok
                        ' Allows up to three attempts. Each OP_RETRY lowers Retry from 3 to 2, 1
                        ' and 0, and the loop ends at 0. A NO_ERROR result ends the loop at once.
                        Retry = MAX_NUM_RETRY
                        Do
                            vRetOcx = WaitForOcx()
                            If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                                vRetOcx = EpsonPrinter.opMsgVisoreCortesia(1, value)  'operazione da fare
                            End If
                            errCode = retCodeManagement(vRetOcx, Retry)
                            Select Case errCode
                                Case 0, 2
                                    Exit Do
                                Case 1
                                    If Retry > 0 Then
                                        Retry = Retry - 1
                                    End If
                                    If Retry = 0 Then
                                        Exit Do
                                    End If
                                Case Else
                                    Exit Do
                            End Select
                        Loop While 1 = 1
                    End If
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' printerStatusCheck always runs, with the caller's AutoReset and document id 0. Its
    ''' ErrorDescription text remains even when paper control is off and True is returned.
    ''' </summary>
    Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus
        Dim vRet As Boolean
        Dim vRetControllo As Boolean = printerStatusCheck(0, AutoReset)
        If lControlloCarta Then
            vRet = vRetControllo
        Else
            vRet = True
        End If
        Return vRet
    End Function

    ''' <summary>
    ''' A lighter check than CheckStatus. It reads the status with printerStatus and looks only at
    ''' the first LastState character, where 3 fails the check; no reset is attempted.
    ''' </summary>
    Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
        Dim vRet As Boolean = False
        vRet = printerStatus(1)
        Try
            If lControlloCarta Then
                ' LastState is the string filled by the last opReadStato. It is read even when
                ' printerStatus failed, in which case it still holds the previous status.
                Dim vStato As String = EpsonPrinter.LastState
                ' Clearing the text also sets ErrorNumber back to NO_ERROR. A failed status read
                ' therefore returns False with an empty description unless the character-3 case
                ' adds one.
                ErrorDescription = ""
                Dim nOnLine As String = Mid(vStato, 1, 1)
                Select Case nOnLine
                    Case "0", "2"
                    Case "3"
                        ErrorDescription += "Stampante OFF-LINE: Fine Carta o Coperchio Aperto. " & vbCrLf
                        vRet = False
                End Select
            Else
                vRet = True
            End If
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Polls OCXBusy every 100 ms until the control is free or about three seconds have passed.
    ''' Returns EPS_OK when the control is free, EPS_TIMEOUT_E on timeout, or -1 when reading the
    ''' flag throws. Callers send their command only on EPS_OK; otherwise they pass this value
    ''' straight to retCodeManagement.
    ''' </summary>
    Private Function WaitForOcx() As MelreRa.enumEPS_OP_RETVALUE
        Dim errRetVal As MelreRa.enumEPS_OP_RETVALUE = MelreRa.enumEPS_OP_RETVALUE.EPS_OK
        Dim lngStart As Date
        Try
            lngStart = Now
            ' The loop also stops once the timeout code is set, so no Sleep runs on the final
            ' pass.
            Do While EpsonPrinter.OCXBusy = True And Not (errRetVal = MelreRa.enumEPS_OP_RETVALUE.EPS_TIMEOUT_E)
                If (DateDiff(DateInterval.Second, lngStart, Now) >= 3) Then  'timout interno
                    errRetVal = MelreRa.enumEPS_OP_RETVALUE.EPS_TIMEOUT_E
                Else
                    System.Threading.Thread.Sleep(100) 'cede il controllo ad altre applicazioni per 100 mS
                End If
            Loop
        Catch
            ' -1 leads retCodeManagement into its branch that reads LastEERR from the control.
            errRetVal = -1
        End Try
        Return errRetVal
    End Function

    ''' <summary>
    ''' Turns a control return code into NO_ERROR or OP_RETRY, the only two values it returns, and
    ''' writes ErrorDescription, which in turn sets ErrorNumber. Two codes also attempt a repair
    ''' before the retry: 2 reopens the port with the stored settings and 5 sets the euro mode
    ''' again.
    ''' </summary>
    Public Function retCodeManagement(ByVal errLevel As MelreRa.enumEPS_OP_RETVALUE, ByVal retryRemainig As Integer) As Integer
        'Gestione ErrorLevel del driver
        Dim resp As Integer
        Select Case errLevel
            Case 0
                resp = NO_ERROR
                ErrorDescription = ""
            Case 1
                ErrorDescription = "Stampante spenta o scollegata o errato setup di comunicazione"
                resp = OP_RETRY
            Case 2
                ErrorDescription = "Trovato porta seriale chiusa. Comandato apertura"
                ' The reopen happens inside the caller's retry loop, so the next attempt runs on
                ' the reopened port. If PortOpen throws, the exception leaves this function and
                ' ends the caller's loop through its Catch, where the caller has one.
                EpsonPrinter.COMPort = bPort 'numero porta COM
                EpsonPrinter.Settings = bRate & ",n," & bData & "," & bStop 'impostazioni porta COM 
                EpsonPrinter.PortOpen()
                resp = OP_RETRY
            Case 3
                ErrorDescription = "Time out nella comunicazione"
                resp = OP_RETRY
            Case 4
                ErrorDescription = "Errore di checksum"
                resp = OP_RETRY
            Case 7 'spooler tra PC e ostampante pieno
                ErrorDescription = "Time out nella comunicazione"
                resp = OP_RETRY
            Case 8
                ErrorDescription = "Time out nella comunicazione"
                resp = OP_RETRY
            Case 5
                ErrorDescription = "Proprietà eurolock non settata correttamente. Tentato di set up automatico"
                EpsonPrinter.EuroSettings = MelreRa.enumEPS_EUROSETTINGS.EURO_OPERATING_ONLY
                resp = OP_RETRY
            ' Handled as an error reported by the printer, whose code is read from LastEERR. The
            ' description always starts with the fixed first line. For LastEERR 1 or 2 the result
            ' is therefore NO_ERROR while ErrorDescription is non-blank and ErrorNumber is
            ' OP_RETRY.
            Case -1
                Dim errnum As Short
                errnum = EpsonPrinter.LastEERR             'legge l'errore ritornato nella proprietà LastEERR
                ErrorDescription = "Codice di errore generato dalla stampante" & vbCrLf
                Select Case errnum
                    Case 1
                        resp = NO_ERROR
                    Case 2
                        resp = NO_ERROR
                    Case 3
                        ErrorDescription = ErrorDescription & "Stampante OFF-LINE"
                        resp = OP_RETRY
                    Case 7
                        ErrorDescription = ErrorDescription & "Stampante slip non collegata"
                        resp = OP_RETRY
                    Case 8
                        ErrorDescription = ErrorDescription & "Premuto tasto errato"
                        resp = OP_RETRY
                    Case 9
                        ErrorDescription = ErrorDescription & "Tentativo di programmare data e ora con valori impropri"
                        resp = OP_RETRY
                    Case 10
                        ErrorDescription = ErrorDescription & "Tentativo di programmare data e ora con valori impropri"
                        resp = OP_RETRY
                    Case 11
                        ErrorDescription = ErrorDescription & "Sequenza comandi errata"
                        resp = OP_RETRY
                    Case 12
                        ErrorDescription = ErrorDescription & "Dati richiesti inesistenti"
                        resp = OP_RETRY
                    Case 13
                        ErrorDescription = ErrorDescription & "Uno dei campi del messaggio è fuori range"
                        resp = OP_RETRY
                    Case 14
                        ErrorDescription = ErrorDescription & "La stampante non è stata immatricolata"
                        resp = OP_RETRY
                    Case 15
                        ErrorDescription = ErrorDescription & "Non possibile perchè già fatto"
                        resp = OP_RETRY
                    Case 16
                        ErrorDescription = ErrorDescription & "Operazione non possibile"
                        resp = OP_RETRY
                    Case 17
                        ErrorDescription = ErrorDescription & "Impossibile ora"
                        resp = OP_RETRY
                    Case 18
                        ErrorDescription = ErrorDescription & "Operazione non possibile"
                        resp = OP_RETRY
                    Case 19
                        ErrorDescription = ErrorDescription & "La descrizione contiene una parola non ammessa"
                        resp = OP_RETRY
                    Case 20
                        ErrorDescription = ErrorDescription & "Un valore supera il massimo ammesso"
                        resp = OP_RETRY
                    Case 21
                        ErrorDescription = ErrorDescription & "Un valore supera il massimo ammesso"
                        resp = OP_RETRY
                    Case 22
                        ErrorDescription = ErrorDescription & "Un programmazione richiesta non è stata effettuata"
                        resp = OP_RETRY
                    Case 23
                        ErrorDescription = ErrorDescription & "Lo scontrino deve essere chiuso"
                        resp = OP_RETRY
                    Case 24
                        ErrorDescription = ErrorDescription & "Il pagamento deve essere chiuso"
                        resp = OP_RETRY
                    Case 25
                        ErrorDescription = ErrorDescription & "L'operatore non è stato attivato"
                        resp = OP_RETRY
                    Case 26
                        ErrorDescription = ErrorDescription & "L'ammontare di cassa non è sufficiente"
                        resp = OP_RETRY
                    Case 27
                        ErrorDescription = ErrorDescription & "Un valore supera il massimo ammesso"
                        resp = OP_RETRY
                    Case 28
                        ErrorDescription = ErrorDescription & "Errore comunicazione (non ricevuto ACK)"
                        resp = OP_RETRY
                    Case 29
                        ErrorDescription = ErrorDescription & "Manca modulo carta nella stampante slip"
                        resp = OP_RETRY
                    Case 30
                        ErrorDescription = ErrorDescription & "Errore nel checkSum"
                        resp = OP_RETRY
                    Case 31
                        ErrorDescription = ErrorDescription & "Richiesti dati inesistenti al PC"
                        resp = OP_RETRY
                    ' Unlisted printer codes are still retried, with the generic text appended.
                    Case Else
                        ErrorDescription = ErrorDescription & "Errore non codificato"
                        resp = OP_RETRY
                End Select
            ' Any other control return code is retried with a generic text.
            Case Else
                ErrorDescription = "Errore non codificato"
                resp = OP_RETRY
        End Select
        Return resp
    End Function

    ''' <summary>
    ''' Runs before a receipt or an invoice is opened. It does a full status check that may reset
    ''' the printer, then programs flag 11 with value 1. Both steps must succeed for True, and a
    ''' failed status check skips the flag.
    ''' </summary>
    Public Function InitialCheck() As Boolean
        Dim vRet As Boolean
        vRet = printerStatusCheck(0, True)

        If vRet Then
            Dim numFlag As Integer = 11
            Dim valFlag As Integer = 1
            vRet = flagSetting(numFlag, valFlag)
        End If

        Return vRet
    End Function


    'Funzione per il controllo stato fiscale.  
    'Accettato in pre issue lo stato "Fiscale con DF aperto". 
    'Se lo stato differisce da quanto previsto si blocca la stampa e si solleva errore.
    Private Function printerStatusCheck(ByVal IdDoc As Long, ByVal automaticPrnReset As Boolean) As Boolean
        ' Decodes five LastState characters after a fresh read. Character 1 fails on 3, character
        ' 2 fails on 2 to 5, character 3 is ignored, character 4 carries the document state and
        ' character 5 the X/Z/S state. For example, 00010 passes every check. 00000 fails with the
        ' open fiscal receipt text and, when automaticPrnReset is True, leads to a reset.
        Dim vRet As Boolean = False
        Dim skipChManagement As Boolean
        Dim cErroriCartaDGFE As String = ""
        Try
            ' The same codOpr value, 1, is passed to both the status read and the reset.
            Dim codOpr As Integer = 1

            vRet = printerStatus(codOpr) 'verifica stato printer
            ' Cleared right after the read. A failed read therefore returns False with an empty
            ' description and ErrorNumber NO_ERROR. No reset follows, because skipChManagement
            ' stays False.
            ErrorDescription = ""
            If vRet Then
                Dim vStato As String = EpsonPrinter.LastState
                ErrorDescription = ""
                'Analisi singoli switch ottenuti (byte1)
                Dim nOnLine As String = Mid(vStato, 1, 1)
                ' Mid is 1-based and returns an empty string past the end of the text, so a
                ' LastState that is too short matches no case and adds no error.
                Select Case nOnLine
                    Case "0", "2"
                    Case "3"
                        ErrorDescription += "Stampante OFF-LINE: Fine Carta o Coperchio Aperto. " & vbCrLf
                        vRet = False
                End Select
                'Analisi singoli switch ottenuti (byte2)
                Dim nDGFE As String = Mid(vStato, 2, 1)
                Select Case nDGFE
                    Case "0", "1"
                    Case "2"
                        ErrorDescription += "Il DGFE deve essere formattato " + vbCrLf
                        vRet = False
                    Case "3"
                        ErrorDescription += "Il DGFE non è quello correntemente in uso " + vbCrLf
                        vRet = False
                    Case "4"
                        ErrorDescription += "DGFE di altro misuratore" + vbCrLf
                        vRet = False
                    Case "5"
                        ErrorDescription += "DGFE esaurito" + vbCrLf
                        vRet = False
                End Select
                ' Captures only the character 1 and 2 texts, before the document and block checks
                ' append theirs. The reset branch restores exactly this text.
                If Not vRet Then cErroriCartaDGFE = ErrorDescription
                'Analisi singoli switch ottenuti (byte3)
                'byte 3 non gestito 
                Dim nByte3 As String = Mid(vStato, 3, 1)
                Select Case nByte3
                    Case "0"

                    Case "1"

                End Select
                'Analisi singoli switch ottenuti (byte4)
                Dim nDF As String = Mid(vStato, 4, 1)
                ' Values 1, 4 and 6, and any unlisted character, pass. A and B fail but are not
                ' marked for reset.
                Select Case nDF
                    Case "0"
                        ErrorDescription += "Scontrino Fiscale Aperto." & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "1"

                    Case "2"
                        ErrorDescription += "Scontrino Non Fiscale Aperto." & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "3"
                        ErrorDescription += "Pagamento in corso." & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "4"

                    Case "5"
                        ErrorDescription += "Scontrino Fiscale in Negativo." & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "6"

                    Case "7"
                        ErrorDescription += "Attesa chiusura scontrino in modalità JavaPos/OPOS" & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "8"
                        ErrorDescription += "Documento fiscale aperto." & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "A"
                        ErrorDescription += "Modalità biglietteria con biglietto aperto." & vbCrLf
                        vRet = False
                    Case "B"
                        ErrorDescription += "Modalità biglietteria." & vbCrLf
                        vRet = False
                End Select
                'Analisi singoli switch ottenuti (byte5)
                Dim nBlockStatus As String = Mid(vStato, 5, 1)
                Select Case nBlockStatus
                    Case "0"

                    Case "1"
                        ErrorDescription += "Stampante in Stato X" & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "2"
                        ErrorDescription += "Stampante in Stato Z" & vbCrLf
                        vRet = False
                        skipChManagement = True
                    Case "3"
                        ErrorDescription += "Stampante in Stato S" & vbCrLf
                        vRet = False
                        skipChManagement = True
                End Select
            End If
            'RESET AUTOMATICO STAMPANTE (PARAMETRO STATICO IMPOSTATO DA VARIABILE GLOBALE)
            If skipChManagement And automaticPrnReset Then
                ' The automatic reset runs only when an open document, payment or X/Z/S state
                ' was seen and the caller asked for it. The OkOnly message box blocks until it
                ' is acknowledged. A reset does not mend paper or DGFE, so after a successful
                ' reset a failure seen in those bytes still fails the check, with its texts.
                BoxMsgBox.Message("EPSON reqPrnReset" + vRet.ToString, MsgBoxStyle.OkOnly, System.Drawing.ContentAlignment.MiddleCenter)
                ' A successful reset overwrites the False set by the checks above, so without
                ' character 1 or 2 errors the check returns True. At that point printerReset has
                ' already cleared ErrorDescription.
                vRet = printerReset(codOpr)
                If Not vRet Then
                    ErrorDescription += "Fallito Tentativo di Reset Automatico" & vbCrLf
                ElseIf cErroriCartaDGFE <> "" Then
                    ErrorDescription = cErroriCartaDGFE
                    vRet = False
                End If
            End If

        Catch ex As Exception
        End Try
        Return vRet
    End Function

    'Funzione pper effettuare il reset della stampante. 
    'Viene fatta un controllo sullo stato della stessa prima di tentare il reset.
    'I risultati positivi e negativi devono poi essere verificati
    Private Function printerReset(ByVal codOpr As Integer) As Boolean
        ' Sends opResetPrinter using the retry pattern shared by most commands in this class: wait
        ' for the control, call it, classify the result, and repeat on OP_RETRY until Retry falls
        ' from 3 to 0. Returns True only on NO_ERROR, and ErrorDescription keeps the last
        ' classification text.
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Try
            Dim Retry As Integer = MAX_NUM_RETRY
            Dim errCode As Integer
            ErrorDescription = ""
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opResetPrinter(codOpr)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Sends opVoidTot with the same retry pattern; AnnullaScontrino uses it with codOpr 1.
    ''' </summary>
    Private Function VoidTot(ByVal codOpr As Integer) As Boolean
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Try
            Dim Retry As Integer = MAX_NUM_RETRY
            Dim errCode As Integer
            ErrorDescription = ""
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opVoidTot(codOpr)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    'Funzione per il controllo status della stampante
    Public Function printerStatus(ByVal codOpr As Integer) As Boolean
        ' Sends opReadStato. On success, the control's LastState string holds the characters that
        ' printerStatusCheck and CheckStatusInStampa decode.
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Try
            Dim Retry As Integer = MAX_NUM_RETRY
            Dim errCode As Integer
            ErrorDescription = ""
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opReadStato(codOpr) 'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Programs flag numFlag with valFlag. Unlike the other wrappers, the result comes from the
    ''' final control return code rather than from the classification: True only if that code is
    ''' EPS_OK. A printer error with LastEERR 1 or 2 is NO_ERROR for retCodeManagement, yet it still
    ''' returns False here because the code was -1.
    ''' </summary>
    Private Function flagSetting(ByVal numFlag As Integer, ByVal valFlag As Integer) As Boolean
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim vRet As Boolean = False
        Dim errCode As Integer
        ErrorDescription = ""
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opProgFlag(numFlag, valFlag)   'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case NO_ERROR
                        Exit Do
                    Case OP_NO_RETRY
                        Exit Do
                    Case OP_RETRY
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If

                        If Retry = 0 Then
                            Exit Do
                        End If
                    Case Else
                        Exit Do
                End Select
            Loop While 1 = 1
        Catch ex As Exception
            ' An exception forces the code to -1, so the function returns False.
            vRetOcx = -1
        End Try
        vRet = vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK
        Return vRet
    End Function

    Public Property ControlloCarta() As Boolean Implements IPrinterFiscale.ControlloCarta
        Get
            Return lControlloCarta
        End Get
        Set(ByVal value As Boolean)
            lControlloCarta = value
        End Set
    End Property

    ''' <summary>
    ''' Returns LastMatrFisc as a string after a successful opReadMatrFisc(1). Returns an empty
    ''' string when every attempt fails or anything throws; in the first case ErrorDescription holds
    ''' the reason.
    ''' </summary>
    Public ReadOnly Property NumeroMatricolaFiscale() As String Implements IPrinterFiscale.NumeroMatricolaFiscale
        Get
            Dim vRet As String = ""
            Dim vEsito As Boolean = False
            Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
            Dim Retry As Integer = MAX_NUM_RETRY
            Dim errCode As Integer
            ErrorDescription = ""
            Try
                Do
                    vRetOcx = WaitForOcx()
                    If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                        vRetOcx = EpsonPrinter.opReadMatrFisc(1)  'operazione da fare
                    End If
                    errCode = retCodeManagement(vRetOcx, Retry)
                    Select Case errCode
                        Case OP_RETRY
                            vEsito = False
                            If Retry > 0 Then
                                Retry = Retry - 1
                            End If
                        Case OP_NO_RETRY
                            vEsito = False
                            Exit Do
                        Case NO_ERROR
                            vEsito = True
                            Exit Do
                        Case Else
                            vEsito = False
                            Exit Do
                    End Select
                Loop While Retry <> 0
                If vEsito Then
                    vRet = EpsonPrinter.LastMatrFisc.ToString
                End If
            Catch ex As Exception
                vRet = ""
            End Try
            Return vRet
        End Get
    End Property

    ''' <summary>
    ''' Opens a fiscal receipt only after InitialCheck passes. InitialCheck may show a message box
    ''' and reset the printer when a document was left open.
    ''' </summary>
    Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
        Dim vRet As Boolean = False
        vRet = InitialCheck
        If vRet Then
            vRet = OpenFiscalReceipt(IdDoc, 1)
        End If
        Return vRet
    End Function

    Private Function OpenFiscalReceipt(ByVal IdDoc As Long, ByVal codOpr As Integer) As Boolean
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        ' Both row counters restart at 0 before the open command is sent, even when the open then
        ' fails.
        nContatoreRighe = 0
        nContatoreTotaleRigheScontrino = 0
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opApriScontrinoFiscale(codOpr) 'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Returns the description DepSaleLight stored before its last sale command. Callers may also
    ''' overwrite it.
    ''' </summary>
    Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
        Get
            Return cCheckLastDescProd
        End Get
        Set(ByVal Value As String)
            cCheckLastDescProd = Value
        End Set
    End Property

    Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
        Get
            Return nCheckLastReparto
        End Get
        Set(ByVal Value As Integer)
            nCheckLastReparto = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain storage for the last payment description.
    ''' </summary>
    Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
        Get
            Return cCheckLastDescPag
        End Get
        Set(ByVal Value As String)
            cCheckLastDescPag = Value
        End Set
    End Property

    'ok il check è in pre issue
    Private Function DepSaleLight(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal codOpr As Integer, ByVal qta As Single, _
                                            ByVal desProd As String, ByVal price As Decimal, ByVal dep As Integer, _
                                            ByVal align As MelreRa.enumEPS_ALIGNLIGHT) As Boolean
        ' Sends one department sale row with opRepartoLight using the retry pattern. Returns True
        ' only when the printer accepted the row.
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        ' These are recorded before the command, so CheckLastDescProd, CheckLastReparto and the
        ' row count change even when every attempt fails.
        cCheckLastDescProd = desProd
        nCheckLastReparto = dep
        nContatoreTotaleRigheScontrino += 1
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opRepartoLight(codOpr, qta, desProd, price, dep, align)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Prints a free description row through opAddRowDesc, passing typeRow, numRow and printFont
    ''' straight to the control. The total row counter rises once per call.
    ''' </summary>
    Private Function AdditionalRow(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal codOpr As Integer, ByVal typeRow As Integer, ByVal numRow As Integer, ByVal printFont As Integer, _
                                                        ByVal rowDesc As String) As Boolean
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreTotaleRigheScontrino += 1
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opAddRowDesc(codOpr, typeRow, numRow, printFont, rowDesc)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Sends opProgTicket with Type, the description and the amount. The Boolean result is returned
    ''' through an Integer, so success comes back as -1 and failure as 0, which a Boolean caller
    ''' reads as True and False.
    ''' </summary>
    Private Function payementTicketProg(ByVal Type As Integer, ByVal descPayment As String, ByVal amount As Decimal, ByVal typePayment As MelreRa.enumPAYMENT_TYPE, ByVal index As Integer, ByVal align As MelreRa.enumEPS_ALIGNLIGHT) As Integer
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreTotaleRigheScontrino += 1
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opProgTicket(Type, descPayment, amount)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Pays the amount with opTicket(codOpr, Type, amount) and returns the same -1 or 0 Integer as
    ''' payementTicketProg. RigaPagamento calls it for Ticket and Prepaid with Type 1.
    ''' </summary>
    Private Function payementTicket(ByVal Type As Integer, ByVal IdDoc As Long, ByVal IdPag As Long, ByVal codOpr As Integer, ByVal descPayment As String, ByVal amount As Decimal, ByVal typePayment As MelreRa.enumPAYMENT_TYPE, ByVal index As Integer, ByVal align As MelreRa.enumEPS_ALIGNLIGHT) As Integer
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreTotaleRigheScontrino += 1
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opTicket(codOpr, Type, amount)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    'OK. Il check in stato prestampa è accettato.
    Private Function finalCheck(ByVal IdDoc As Long) As Boolean
        ' Status check without automatic reset. It passes only when no receipt, payment or
        ' document is reported open and characters 1, 2 and 5 are in their passing states.
        Return printerStatusCheck(IdDoc, False)
    End Function

    ''' <summary>
    ''' Makes text printable while keeping its length, because each input character adds exactly one
    ''' output character. Characters with code up to 125, or exactly 127, pass unchanged; à, è, é,
    ''' ì, ò and ù become plain vowels; anything else, including ~ at 126, becomes a space. For
    ''' example, Caffè~ becomes Caffe followed by a space, still six characters.
    ''' </summary>
    Private Function ValidCharsDescr(ByVal Text As String) As String
        Dim vRet As String = ""
        Dim arrChars() As Char = Text.ToCharArray
        Dim Chr As Char
        For Each Chr In arrChars
            If Asc(Chr) <= 125 OrElse Asc(Chr) = 127 Then
                vRet &= Chr
            Else
                Select Case Chr
                    Case "à"c
                        vRet &= "a"
                    Case "è"c, "é"c
                        vRet &= "e"
                    Case "ì"c
                        vRet &= "i"
                    Case "ò"c
                        vRet &= "o"
                    Case "ù"c
                        vRet &= "u"
                    Case Else
                        vRet &= " "
                End Select
            End If
        Next
        If vRet.Length < Text.Length Then
            vRet = vRet.PadRight(Text.Length)
        ElseIf vRet.Length > Text.Length Then
            vRet = vRet.Substring(0, Text.Length)
        End If
        Return vRet
    End Function

    'Aggiunge una riga al documento inserendo sul solo campo reparto
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        ' The department code goes through CInt in the argument list, outside DepSaleLight's Try,
        ' so a non-numeric code throws to the caller. Operator code 1, quantity 1 and alignment 1
        ' are fixed.
        Dim cCleanDescription As String = ValidCharsDescr(Descrizione)
        Dim valImport As Decimal = Importo
        Return DepSaleLight(IdDoc, IdVend, 1, 1, cCleanDescription, valImport, CInt(cReparto), 1)
    End Function

    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim cCleanDescription As String = ValidCharsDescr(Descrizione)
        Dim nImporto As Decimal = Importo
        Dim nQta As Single = CSng(CStr(Quantita))
        ' DepSaleLight receives quantity 1, codOpr 1 and alignment 1, the same as in the first
        ' overload.
        Return DepSaleLight(IdDoc, IdVend, 1, 1, cCleanDescription, nImporto, CInt(cReparto), 1)
    End Function

    ''' <summary>
    ''' Prints a department discount with opValMinusLight. The description is sent as given, without
    ''' ValidCharsDescr. Here CInt runs inside the Try, so a non-numeric department returns False
    ''' instead of throwing.
    ''' </summary>
    Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreTotaleRigheScontrino += 1
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opValMinusLight(1, Descrizione, ImportoSconto, 0, CInt(cReparto), 1)
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Builds a 39-character row: the description cut or padded to 29 characters, then the amount
    ''' formatted with #,##0.00 in the current culture and left-padded to 10. For example, Coperto
    ''' with 1234.5 under Italian settings gives Coperto, 22 spaces, two spaces and 1.234,50. A
    ''' formatted amount longer than 10 characters is not cut, so the row grows.
    ''' </summary>
    Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String, ByVal Importo As System.Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
        Dim cCleanDescription As String = ValidCharsDescr(Descrizione)
        Dim sImporto As String = Format(Importo, "#,##0.00").PadLeft(10)
        If cCleanDescription.Length > 29 Then
            cCleanDescription = cCleanDescription.Substring(0, 29)
        Else
            cCleanDescription = cCleanDescription.PadRight(29, " ")
        End If
        cCleanDescription &= sImporto
        ' Row numbers run from 1 to 99: after 99 the counter reaches 100 and is set back to 1. The
        ' fixed arguments below are codOpr 1, typeRow 4 and printFont 1.
        nContatoreRighe += 1
        If nContatoreRighe > 99 Then
            nContatoreRighe = 1
        End If
        Return AdditionalRow(IdDoc, IdVend, 1, 4, nContatoreRighe, 1, cCleanDescription)
    End Function

    ''' <summary>
    ''' Same scheme as the valued row, but all 40 characters go to the description and no amount is
    ''' added.
    ''' </summary>
    Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
        Dim cCleanDescription As String = ValidCharsDescr(Descrizione)
        If cCleanDescription.Length > 40 Then
            cCleanDescription = cCleanDescription.Substring(0, 40)
        Else
            cCleanDescription = cCleanDescription.PadRight(40, " ")
        End If
        nContatoreRighe += 1
        If nContatoreRighe > 99 Then
            nContatoreRighe = 1
        End If
        Return AdditionalRow(IdDoc, IdVend, 1, 4, nContatoreRighe, 1, cCleanDescription)
    End Function

    ''' <summary>
    ''' Cash, credit card and cheque go to paymentLight with the matching payment type. Ticket and
    ''' Prepaid both go to payementTicket with Type 1, so the printer receives the same command for
    ''' them. Any other TypePayment returns False without sending anything.
    ''' </summary>
    Public Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal Descrizione As String, ByVal Importo As System.Decimal, ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
        Dim vRet As Boolean = False
        Select Case TypePayment
            Case IPrinterFiscale.DefTypePayment.Cash
                vRet = paymentLight(IdDoc, IdPag, 1, Descrizione, Importo, MelreRa.enumPAYMENT_TYPE.CASH, 0, 1) 'contanti 
            Case IPrinterFiscale.DefTypePayment.CreditCard
                vRet = paymentLight(IdDoc, IdPag, 1, Descrizione, Importo, MelreRa.enumPAYMENT_TYPE.CREDITCARD, 0, 1) 'carta di credito
            Case IPrinterFiscale.DefTypePayment.Check
                vRet = paymentLight(IdDoc, IdPag, 1, Descrizione, Importo, MelreRa.enumPAYMENT_TYPE.CHECK, 0, 1) 'assegno
            Case IPrinterFiscale.DefTypePayment.Ticket
                vRet = payementTicket(1, IdDoc, IdPag, 1, Descrizione, Importo, MelreRa.enumPAYMENT_TYPE.TICKET, 0, 1) 'FORMA DI PAGAMENTO LIBERA TICKET
            Case IPrinterFiscale.DefTypePayment.Prepaid
                vRet = payementTicket(1, IdDoc, IdPag, 1, Descrizione, Importo, MelreRa.enumPAYMENT_TYPE.TICKET, 0, 1) 'FORMA DI PAGAMENTO LIBERA TICKET
        End Select
        Return vRet
    End Function


    ''' <summary>
    ''' Prints a barcode with opPrintBarcodeExtended, passing Tipo through as the code type; Tipo
    ''' also decides the sizes below. CodiceVisibile is sent as 2 when True and 0 when False.
    ''' </summary>
    Public Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, _
                                ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Try
            ' Type 73 gets "{A" in front of the data, once, before the first attempt.
            If Tipo = 73 Then BarCode = "{A" & BarCode
            Do
                vRetOcx = WaitForOcx()
                Dim errCode As Integer
                ' Recomputed on every attempt from the same inputs, so each retry uses the same
                ' sizes. For example, type 4 with a 20-character code gives width 1 and height 50.
                Dim dimXX As Short = 2
                Dim dimY As Short = 50
                ' Module width dimXX is 1 for type 3 and for type 4 codes of 16 or more
                ' characters, and 2 otherwise. Height dimY is 50, or 120 for type 73.
                If Tipo = 4 Then
                    If BarCode.Length >= 16 Then
                        dimXX = 1
                    Else
                        dimXX = 2
                    End If
                ElseIf Tipo = 3 Then
                    dimXX = 1
                Else
                    dimXX = 2
                End If
                If Tipo = 73 Then
                    dimY = 120
                End If
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opPrintBarcodeExtended(1, 2, dimXX, dimY, CShort(IIf(CodiceVisibile, 2, 0)), 0, "", "", Tipo, BarCode)
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    'OK. Lo stato ICR è accettato.
    Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
        ' Voids the receipt through VoidTot with codOpr 1, so it follows the same three-attempt
        ' pattern.
        Return VoidTot(1)
    End Function

    ''' <summary>
    ''' Returns the receipt number from LastNumSF, or 0 when the read fails, so 0 also signals an
    ''' error. Unlike GetLastNumeroScontrino, it applies no LastTotAC adjustment and stores nothing.
    ''' </summary>
    Public Function GetNumeroScontrino() As Long
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opReadNumeroScontrino(1)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        If vRet Then
            Return CLng(EpsonPrinter.LastNumSF)
        End If
        Return 0
    End Function

    Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino
        ' No printer command is sent here; only the final status check runs. It therefore succeeds
        ' once the printer no longer reports a receipt or payment open, and fails while one is.
        Return finalCheck(IdDoc)
    End Function


    Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
        ' Reports success at once without a printer command.
        Return True
    End Function


    Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
        Return True
    End Function

    ''' <summary>
    ''' Sends opApriCassetto(1) with the three-attempt retry pattern and returns whether the printer
    ''' accepted it.
    ''' </summary>
    Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opApriCassetto(1)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    Public Function ImpostaDataOra(ByVal dDataOra As System.DateTime) As Boolean Implements IPrinterFiscale.ImpostaDataOra
        ' After setting, the clock is read back and compared with the requested DateTime
        ' truncated to the minute, because GetDataOra always returns zero seconds, so a value
        ' such as 10:15:30 is compared as 10:15:00.
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    ' Seconds are not sent; day, month, year, hour and minute go as separate
                    ' values.
                    vRetOcx = EpsonPrinter.opProgDataOra(dDataOra.Day, dDataOra.Month, dDataOra.Year, dDataOra.Hour, dDataOra.Minute)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
            If vRet Then
                Dim dNewDate As Date = GetDataOra()
                ' A Nothing date is what GetDataOra returns when its read fails, so it counts as a
                ' failed setting.
                If dNewDate = Nothing Then
                    vRet = False
                Else
                    vRet = (dNewDate = New DateTime(dDataOra.Year, dDataOra.Month, dDataOra.Day, dDataOra.Hour, dDataOra.Minute, 0))
                End If
            End If
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Reads the clock with opReadDataOra and builds a DateTime with seconds set to 0, adding 2000
    ''' to the two-digit year. Returns Nothing, equal to DateTime.MinValue, when the read fails or
    ''' the values do not form a valid date, since the constructor's exception is swallowed.
    ''' </summary>
    Public Function GetDataOra() As System.DateTime Implements IPrinterFiscale.GetDataOra
        Dim vRet As System.DateTime = Nothing
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim vRetOK As Boolean = False
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opReadDataOra()  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRetOK = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
                    Case OP_NO_RETRY
                        vRetOK = False
                        Exit Do
                    Case NO_ERROR
                        vRetOK = True
                        Exit Do
                    Case Else
                        vRetOK = False
                        Exit Do
                End Select
            Loop While Retry <> 0
            If vRetOK Then
                Dim gg As Short, mm As Short, aa As Short, hh As Short, min As Short
                gg = EpsonPrinter.LastGG
                mm = EpsonPrinter.LastMM
                aa = EpsonPrinter.LastAA + 2000
                hh = EpsonPrinter.LastHH
                min = EpsonPrinter.LastMin
                vRet = New DateTime(aa, mm, gg, hh, min, 0)
            End If
        Catch ex As Exception

        End Try

        Return vRet
    End Function

    ''' <summary>
    ''' Sends opZTotFinGior(1) with the retry pattern and returns whether the printer accepted it.
    ''' </summary>
    Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opZTotFinGior(1)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Sends opXTotFinGior(1) with the retry pattern and returns whether the printer accepted it.
    ''' </summary>
    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opXTotFinGior(1)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
        ' Reports success at once without a printer command.
        Return True
    End Function

    'OPEN
    Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
        ' Starts a non-fiscal document with opIniSNoFisc(1), after setting the total row counter
        ' back to 0.
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreTotaleRigheScontrino = 0
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opIniSNoFisc(1)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    'Close
    Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
        ' Ends a non-fiscal document with opEndSNoFisc(1). This loop has no Try, so an exception
        ' from the control or from retCodeManagement's port reopen reaches the caller.
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Do
            vRetOcx = WaitForOcx()
            If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                vRetOcx = EpsonPrinter.opEndSNoFisc(1)  'operazione da fare
            End If
            errCode = retCodeManagement(vRetOcx, Retry)
            Select Case errCode
                Case OP_RETRY
                    vRet = False
                    If Retry > 0 Then
                        Retry = Retry - 1
                    End If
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
        Loop While Retry <> 0
        Return vRet
    End Function

    Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
        ' Reports success at once without a printer command.
        Return True
    End Function

    ''' <summary>
    ''' Prints one non-fiscal row through opDatiSNoFisc. The text is cleaned with ValidCharsDescr,
    ''' and the font enum value is passed as a Short.
    ''' </summary>
    Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
        Dim fontName As String = CStr(Font)
        cDesc = ValidCharsDescr(cDesc)
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opDatiSNoFisc(1, CShort(Font), cDesc)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Builds a 40-character row. A description of 30 or more characters is cut to 29 plus a space;
    ''' a shorter one is padded to 30. Then comes the amount formatted with #,##0.00 and left-padded
    ''' to 10. For example, Totale with 12 gives Totale, 24 spaces, five spaces and 12,00 under
    ''' Italian settings.
    ''' </summary>
    Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As System.Decimal, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
        Dim fontName As String = CStr(Font)
        ' cCleanDescription holds the formatted amount that is appended below.
        Dim cCleanDescription As String = Format(Importo, "#,##0.00").PadLeft(10)
        cDesc = ValidCharsDescr(cDesc)
        If cDesc.Length >= 30 Then
            cDesc = cDesc.Substring(0, 29) & " "
        Else
            cDesc = cDesc.PadRight(30)
        End If
        cDesc &= cCleanDescription
        ' Cleaning again keeps the length unchanged, and the digits and separators of the amount
        ' pass through as they are.
        cDesc = ValidCharsDescr(cDesc)

        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opDatiSNoFisc(1, CShort(Font), cDesc)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Sends opZDGFEDate with the day, month and year of both dates as Shorts. cCommand and nError
    ''' are not changed.
    ''' </summary>
    Public Function StampaGiornalePeriodo(ByVal dStart As Date, ByVal dStop As Date, _
                                                 ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opZDGFEDate(1, CShort(dStart.Day), CShort(dStart.Month), CShort(dStart.Year), CShort(dStop.Day), CShort(dStop.Month), CShort(dStop.Year))  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Returns the DGFE rows of the last receipt. GetLastNumeroScontrino first sets nLastNS, and
    ''' GetLastDataScontrino finds the most recent day with data. The receipt's rows are then read
    ''' one call at a time, continuing while LastOPCode is 3100. If either lookup fails or nothing
    ''' is read, the result is a two-element array holding an empty string and Nothing.
    ''' </summary>
    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
        Dim vRetOk As Boolean = False
        Dim vRetCol As New Collection
        ' vRet(1) declares indexes 0 and 1, so the default result has two elements.
        Dim vRet(1) As String
        vRet(0) = ""
        'Recupera dgfe dell'ultimo scontrino X Report
        Dim nNumeroScontrino As Integer, vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim PrimoGiro As Boolean = True
        Dim vrcontr As Short
        If GetLastNumeroScontrino() Then
            If GetLastDataScontrino(Nothing) Then
                Do
                    ' nNumeroScontrino serves only as the retry counter here and is set to 3
                    ' before each row read.
                    nNumeroScontrino = MAX_NUM_RETRY
                    Do
                        vRetOcx = WaitForOcx()
                        If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                            ' The same number is passed as both the start and the end of the
                            ' range. PrimoGiro is True only for the very first attempt, so a retry
                            ' of that first read already sends False.
                            vRetOcx = EpsonPrinter.opReadDGFENumPro(1, nLastGG, nLastMM, nLastYY, nLastNS, nLastNS, PrimoGiro)
                        End If
                        PrimoGiro = False
                        Select Case retCodeManagement(vRetOcx, nNumeroScontrino)
                            Case OP_RETRY
                                vRetOk = False
                                If nNumeroScontrino > 0 Then
                                    nNumeroScontrino -= 1
                                End If
                            Case OP_NO_RETRY
                                vRetOk = False
                                Exit Do
                            Case NO_ERROR
                                vRetOk = True
                                Exit Do
                            Case Else
                                vRetOk = False
                                Exit Do
                        End Select
                    Loop While nNumeroScontrino <> 0
                    If vRetOk Then
                        Dim cDgfe As String = EpsonPrinter.LastDGFE
                        vrcontr = EpsonPrinter.LastOPCode
                        vRetCol.Add(cDgfe)
                    Else
                        ' A failed row read ends the outer loop but keeps the rows collected so
                        ' far.
                        Exit Do
                    End If
                Loop While vrcontr = 3100   'legge i dati dgfe delle altre righe della matricola
                If vRetCol.Count > 0 Then
                    ReDim vRet(vRetCol.Count - 1)
                    Dim i As Integer = 0
                    For Each f As String In vRetCol
                        vRet(i) = f
                        i += 1
                    Next
                End If
            End If
        End If
        Return vRet
    End Function

    ''' <summary>
    ''' Reads the receipt number and stores in nLastNS either LastNumSF minus 1, when LastTotAC is
    ''' set, or LastNumSF otherwise. For example, LastNumSF 42 with LastTotAC set stores 41.
    ''' </summary>
    Public Function GetLastNumeroScontrino() As Boolean
        Dim vRet As Boolean = False
        Dim vRetCol As New Collection
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opReadNumeroScontrino(1)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
            If vRet Then
                If EpsonPrinter.LastTotAC Then
                    nLastNS = EpsonPrinter.LastNumSF - 1
                Else
                    nLastNS = EpsonPrinter.LastNumSF
                End If
            End If
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Searches back from PossibileDataUltimoScontrino, or from the current time when it is
    ''' Nothing, for the latest day whose DGFE read succeeds. Each failed day steps back one. When
    ''' the day 10 back fails the difference reaches 11 and the search stops, so 11 days are tried.
    ''' On success it stores day, month, two-digit year, hour and minute in the nLast fields.
    ''' </summary>
    Public Function GetLastDataScontrino(Optional ByVal PossibileDataUltimoScontrino As Date = Nothing) As Boolean
        Dim vRet As Boolean = False
        Dim vRetCol As New Collection
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        ' A Nothing Date equals DateTime.MinValue, so passing MinValue also means starting from
        ' the current time.
        Dim dData As Date = IIf(PossibileDataUltimoScontrino = Nothing, Now, PossibileDataUltimoScontrino)
        Dim dDataCalc As Date = dData
        ' Set to False after the first attempt and never reset, so only the first read of the
        ' first day is sent with True.
        Dim PrimoGiro As Boolean = True
        Try
            Do
                Dim Retry As Integer = MAX_NUM_RETRY
                Dim errCode As Integer
                Do
                    vRetOcx = WaitForOcx()
                    If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                        vRetOcx = EpsonPrinter.opReadDGFEDate(1, Short.Parse(dDataCalc.Day.ToString), Short.Parse(dDataCalc.Month.ToString), Short.Parse(dDataCalc.Year.ToString), Short.Parse(dDataCalc.Day.ToString), Short.Parse(dDataCalc.Month.ToString), Short.Parse(dDataCalc.Year.ToString), PrimoGiro)  'operazione da fare
                    End If
                    PrimoGiro = False
                    errCode = retCodeManagement(vRetOcx, Retry)
                    Select Case errCode
                        Case OP_RETRY
                            vRet = False
                            If Retry > 0 Then
                                Retry = Retry - 1
                            End If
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
                Loop While Retry <> 0
                If vRet Then
                    nLastGG = EpsonPrinter.LastGG
                    nLastMM = EpsonPrinter.LastMM
                    nLastYY = EpsonPrinter.LastAA
                    nLastHH = EpsonPrinter.LastHH
                    nLastMI = EpsonPrinter.LastMin
                    Exit Do
                Else
                    ' Each failed day leaves its retCodeManagement text in ErrorDescription, and a
                    ' later successful day clears it.
                    dDataCalc = dDataCalc.AddDays(-1)
                    Dim ddiff As TimeSpan = dData - dDataCalc
                    If ddiff.TotalDays > 10 Then
                        Exit Do
                    End If
                End If
            Loop While 1 = 1
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Reads every DGFE row between dStart and dStop, one row per control call, collecting each row
    ''' and raising ReadingDGFENewLine for it. Reading continues while LastOPCode is 3101 and
    ''' lStopReadingDgfe stays False; any other code ends the read after adding that row. If nothing
    ''' was read, it returns the same two-element default as GetLastScontrino.
    ''' </summary>
    Public Function GetDGFEDate(ByVal dStart As Date, ByVal dStop As Date) As String()
        Dim vRetOk As Boolean = False
        Dim vRetCol As New Collection
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim PrimoGiro As Boolean = True
        lStopReadingDgfe = False
        Dim vRet() As String
        ReDim vRet(1)
        vRet(0) = ""
        Dim bFlag As Boolean = True
        Try
            Do While PrimoGiro
                Dim Retry As Integer = MAX_NUM_RETRY
                Dim errCode As Integer
                Do
                    vRetOcx = WaitForOcx()
                    If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                        ' bFlag is True only on the first attempt of the first call; every later
                        ' call, retries included, sends False.
                        vRetOcx = EpsonPrinter.opReadDGFEDate(1, Short.Parse(dStart.Day.ToString), Short.Parse(dStart.Month.ToString), Short.Parse(dStart.Year.ToString), Short.Parse(dStop.Day.ToString), Short.Parse(dStop.Month.ToString), Short.Parse(dStop.Year.ToString), bFlag)  'operazione da fare
                    End If
                    bFlag = False
                    errCode = retCodeManagement(vRetOcx, Retry)
                    Select Case errCode
                        Case OP_RETRY
                            vRetOk = False
                            If Retry > 0 Then
                                Retry = Retry - 1
                            End If
                        Case OP_NO_RETRY
                            vRetOk = False
                            Exit Do
                        Case NO_ERROR
                            vRetOk = True
                            Exit Do
                        Case Else
                            vRetOk = False
                            Exit Do
                    End Select
                Loop While Retry <> 0
                Dim nopCode As Short
                If vRetOk Then
                    nopCode = EpsonPrinter.LastOPCode
                    Dim cDgfe As String = EpsonPrinter.LastDGFE
                    vRetCol.Add(cDgfe)
                    ' Handlers run synchronously here, so a handler that sets lStopReadingDgfe
                    ' ends the read right after this row.
                    RaiseEvent ReadingDGFENewLine(cDgfe)
                    If nopCode = 3101 Then
                    Else
                        PrimoGiro = False
                        Exit Do
                    End If
                Else
                    PrimoGiro = False
                    Exit Do
                End If
                If PrimoGiro AndAlso lStopReadingDgfe Then
                    PrimoGiro = False
                End If
            Loop
            ' The array is built only after the loop. An exception during the read therefore
            ' returns the default array and drops the rows read so far.
            If vRetCol.Count > 0 Then
                ReDim vRet(vRetCol.Count - 1)
                Dim i As Integer = 0
                For Each f As String In vRetCol
                    vRet(i) = f
                    i += 1
                Next
            End If
        Catch ex As Exception
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Reprints closure reports over a period in two passes. First it reads rows with GetDGFEDate.
    ''' After a row reading RAPPORTO   FISCALE, a row whose text from column 20 starts with SF.
    ''' becomes pending. The next non-blank row that does not start with EO keeps the pending row,
    ''' unless it contains SNF., which drops it. Then opZDGFENumPro is sent for each kept number,
    ''' stopping at the first failure.
    ''' </summary>
    Public Function StampaChiusuraPeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo
        Dim vRet As Boolean = False
        Try
            Dim vRetArray As String() = GetDGFEDate(dStart, dStop)
            ' GetDGFEDate always returns at least one element, so this is True even when nothing
            ' was read. When no rows are kept, the method returns True without sending any
            ' command.
            vRet = Not vRetArray Is Nothing AndAlso vRetArray.Length > 0
            Dim vRetCol As New Collection
            Dim vPartial As String = ""
            If vRet Then
                Dim InsideDayBlock As Boolean = False
                For Each cDGFE As String In vRetArray
                    If vPartial.Trim = "" Then
                        If cDGFE.Trim = "RAPPORTO   FISCALE" Then
                            InsideDayBlock = True
                            vPartial = ""
                        ElseIf cDGFE.Trim.Contains("SNF.") Then
                            InsideDayBlock = False
                            vPartial = ""
                        ElseIf InsideDayBlock AndAlso cDGFE.Substring(20).Trim.StartsWith("SF.") Then
                            vPartial = cDGFE
                            InsideDayBlock = False
                        End If
                    ElseIf cDGFE.Trim.StartsWith("EO") OrElse cDGFE.Trim = "" Then
                    Else
                        If cDGFE.Trim.Contains("SNF.") Then
                            vPartial = ""
                        Else
                            vRetCol.Add(vPartial)
                            vPartial = ""
                        End If
                    End If
                Next
            End If
            If vRetCol.Count > 0 Then
                For Each fDGFE As String In vRetCol
                    ' The kept row is read by position: characters 0-1 give the day, 3-4 the
                    ' month, and 6-7 the two-digit year plus 2000. The number after the last SF.
                    ' is the receipt number, so a row ending in SF.0012 gives 12. A row that does
                    ' not fit this layout throws and ends the method with False.
                    Dim gg As Short = Short.Parse(fDGFE.Substring(0, 2))
                    Dim mm As Short = Short.Parse(fDGFE.Substring(3, 2))
                    Dim aa As Short = 2000 + Short.Parse(fDGFE.Substring(6, 2))
                    Dim nSF As Short = Short.Parse(fDGFE.Substring(fDGFE.LastIndexOf("SF.")).Replace("SF.", ""))
                    Dim Retry As Integer = MAX_NUM_RETRY
                    Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
                    Dim errCode As Integer
                    Do
                        vRetOcx = WaitForOcx()
                        If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                            vRetOcx = EpsonPrinter.opZDGFENumPro(1, gg, mm, aa, nSF, nSF)  'operazione da fare
                        End If
                        errCode = retCodeManagement(vRetOcx, Retry)
                        Select Case errCode
                            Case OP_RETRY
                                vRet = False
                                If Retry > 0 Then
                                    Retry = Retry - 1
                                End If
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
                    Loop While Retry <> 0
                    If Not vRet Then
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            vRet = False
            BoxMsgBox.Message("Errore durante la richiesta dei dati alla stampante fiscale.", MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Sets the row counter to 0 and sends the row PRATICA DI RESO followed by NumeroPratica as row
    ''' number 0, so the next extra row is numbered 1. The text does not pass through
    ''' ValidCharsDescr.
    ''' </summary>
    Public Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreRighe = 0
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opAddRowDesc(1, 4, nContatoreRighe, 1, "PRATICA DI RESO " & NumeroPratica)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Sends opPaymentLight with the fixed text Totale nota di credito, a zero amount and the cash
    ''' payment type.
    ''' </summary>
    Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opPaymentLight(1, "Totale nota di credito", Decimal.Zero, MelreRa.enumPAYMENT_TYPE.CASH, 0, 1)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Same two steps as ApriScontrino, but the document is opened with OpenFattura and the total
    ''' amount.
    ''' </summary>
    Public Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As System.Decimal, ByVal IdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
        Dim vRet As Boolean = False
        vRet = InitialCheck
        If vRet Then
            vRet = OpenFattura(IdDoc, 1, Importo, IdFattura)
        End If
        Return vRet
    End Function

    ''' <summary>
    ''' Declared without As, so it returns an Object holding the Boolean, which ApriFattura converts
    ''' back. Sends opBeginFiscalDocument(codOpr, Importo, 0, 0) after setting the row counter to 0.
    ''' </summary>
    Private Function OpenFattura(ByVal IdDoc As Long, ByVal codOpr As Integer, ByVal Importo As Decimal, ByVal IdFattura As Long)
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreRighe = 0
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opBeginFiscalDocument(codOpr, Importo, 0, 0)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
        Return CloseFattura(IdDoc, 1)
    End Function

    ''' <summary>
    ''' Also returns an Object. Sends opEndFiscalDocument(codOpr, True, "") after setting the row
    ''' counter to 0.
    ''' </summary>
    Private Function CloseFattura(ByVal IdDoc As Long, ByVal codOpr As Integer)
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        nContatoreRighe = 0
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opEndFiscalDocument(codOpr, True, "")  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Like ValidCharsDescr, but unsupported characters are dropped instead of replaced, and the
    ''' result is then padded with spaces to the original length. For example, Pàsta becomes Psta
    ''' followed by one space.
    ''' </summary>
    Private Function GetValidDescription(ByVal Text As String) As String
        Dim vRet As String = ""
        Dim arrChars() As Char = Text.ToCharArray
        Dim Chr As Char
        For Each Chr In arrChars
            If Asc(Chr) <= 125 OrElse Asc(Chr) = 127 Then
                vRet &= Chr
            End If
        Next
        If vRet.Length < Text.Length Then
            vRet = vRet.PadRight(Text.Length)
        ElseIf vRet.Length > Text.Length Then
            vRet = vRet.Substring(0, Text.Length)
        End If
        Return vRet
    End Function

    Private oConnection As IConnection

    Public Property Connection() As IConnection Implements IPrinterFiscale.Connection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    Public Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, ByVal Value As Decimal, ByVal IdPrinter As Long, ByVal FunctionName As String, ByVal Params As String, ByVal Log As String, ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog
    End Function

    Private nIdprinter As Long = 0
    ''' <summary>
    ''' Set by the first constructor or by this property, and only stored in this class.
    ''' </summary>
    Public Property IdPrinter() As Long Implements IPrinterFiscale.IdPrinter
        Get
            Return nIdprinter
        End Get
        Set(ByVal Value As Long)
            nIdprinter = Value
        End Set
    End Property

    ''' <summary>
    ''' Disposes the printer control before the user control that hosts it, and skips either one
    ''' when it is Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IPrinterFiscale.Dispose
        If Not oEpsonUserControl Is Nothing Then
            If Not oEpsonUserControl.EpsonFPControl Is Nothing Then
                oEpsonUserControl.EpsonFPControl.Dispose()
            End If
            oEpsonUserControl.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Looks up a department in two reads. opReadReparto gives the description and the tax index;
    ''' if the index is above 0, opReadTassa then gives the rate. DESCRIZIONE and PERCENTUALE are
    ''' added only when both reads succeed, otherwise the dictionary is empty. A non-numeric code
    ''' makes Short.Parse throw inside the Try, which also gives an empty result.
    ''' </summary>
    Public Function GetReparto(ByVal cReparto As String) As System.Collections.Generic.Dictionary(Of String, Object)
        Dim vRet As New Dictionary(Of String, Object)
        Dim vretOK As Boolean = False
        Dim nReparti As Integer, vRetOcx As MelreRa.enumEPS_OP_RETVALUE

        Dim DescrizioneReparto As String = CStr(0), NTassaRep As Short = 0, Aliquota As Single = 0
        ' nReparti serves only as the retry counter, set to 3 for each of the two reads.
        nReparti = 3
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opReadReparto(Short.Parse(cReparto))
                End If
                Select Case retCodeManagement(vRetOcx, nReparti)
                    Case OP_RETRY
                        vretOK = False
                        If nReparti > 0 Then
                            nReparti -= 1
                        End If
                    Case OP_NO_RETRY
                        vretOK = False
                        Exit Do
                    Case NO_ERROR
                        vretOK = True
                        DescrizioneReparto = EpsonPrinter.LastDescReparto
                        NTassaRep = EpsonPrinter.LastNTassaRep
                        Exit Do
                    Case Else
                        vretOK = False
                        Exit Do
                End Select
            Loop While nReparti <> 0
        Catch ex As Exception
            vretOK = False
        End Try

        If vretOK Then
            ' A tax index of 0 ends the lookup with an empty dictionary.
            vretOK = (NTassaRep > 0)
        End If
        If vretOK Then
            vretOK = False
            nReparti = 3
            Try
                Do
                    vRetOcx = WaitForOcx()
                    If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                        vRetOcx = EpsonPrinter.opReadTassa(NTassaRep)
                    End If
                    Select Case retCodeManagement(vRetOcx, nReparti)
                        Case OP_RETRY
                            vretOK = False
                            If nReparti > 0 Then
                                nReparti -= 1
                            End If
                        Case OP_NO_RETRY
                            vretOK = False
                            Exit Do
                        Case NO_ERROR
                            vretOK = True
                            Aliquota = EpsonPrinter.LastAliquota
                            Exit Do
                        Case Else
                            vretOK = False
                            Exit Do
                    End Select
                Loop While nReparti <> 0
            Catch ex As Exception
                vretOK = False
            End Try
            If vretOK Then
                vRet.Add("DESCRIZIONE", DescrizioneReparto)
                vRet.Add("PERCENTUALE", Aliquota)
            End If
        End If
        Return vRet
    End Function

    ''' <summary>
    ''' Sends opRistampaScontr with the given codOpr using the retry pattern and returns whether the
    ''' printer accepted it.
    ''' </summary>
    Public Function RistampaScontrino(ByVal IdDoc As Long, ByVal codOpr As Integer) As Boolean
        Dim vRet As Boolean = False
        Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE
        Dim Retry As Integer = MAX_NUM_RETRY
        Dim errCode As Integer
        Try
            Do
                vRetOcx = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EPS_OK Then
                    vRetOcx = EpsonPrinter.opRistampaScontr(codOpr)  'operazione da fare
                End If
                errCode = retCodeManagement(vRetOcx, Retry)
                Select Case errCode
                    Case OP_RETRY
                        vRet = False
                        If Retry > 0 Then
                            Retry = Retry - 1
                        End If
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
            Loop While Retry <> 0
        Catch ex As Exception
            vRet = False
        End Try
        Return vRet
    End Function

    Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As System.Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage
        ' Reports success at once; the image is not sent to the printer.
        Return True
    End Function
End Class
