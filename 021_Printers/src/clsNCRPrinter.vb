' Drives a fiscal printer over a serial port through the IPrinterFiscale contract, with
' clsNcrComPort as the SerialPort subclass that carries the bytes. Line settings are held as small
' numeric codes in fields and reach the port only when OpenComPort builds a fresh clsNcrComPort,
' hooks its receive and error events and opens it. Open does this by calling OpenComPort with the
' stored port number. CheckStatus then writes a request byte and polls a flag that those event
' handlers set on the port's event thread, so the handlers and the waiting caller share ReadBuffer
' and DataReceived. CloseComPort and Dispose end the session.
Imports IPrinterFiscale
Imports System.Text
Imports System.Threading
Imports System.IO.Ports

''' <summary>
''' An instance owns one port object at a time in oCom, and that object is replaced each time the
''' port is reopened.
''' </summary>
Public Class clsNcrPrinter
    Implements IPrinterFiscale


    ''' <summary>
    ''' Serial line settings default to 9600 baud, 8 data bits, parity code 1 (Odd) and stop code 1
    ''' (One). Setting them changes only these fields; a port that is already open keeps its old
    ''' settings until OpenComPort rebuilds it.
    ''' </summary>
    Dim bRate As Integer = 9600
    ''' <summary>
    ''' Port number; OpenComPort turns it into a port name by prefixing COM, so 3 becomes COM3.
    ''' </summary>
    Dim bPort As Integer = 0
    Dim bData As Byte = 8
    ''' <summary>
    ''' Parity code numbered as in System.IO.Ports.Parity: 0 None, 1 Odd, 2 Even, 3 Mark, 4 Space.
    ''' </summary>
    Dim bParity As Byte = 1
    ''' <summary>
    ''' Stop-bit code: 0 None, 1 One, 2 Two, 3 OnePointFive.
    ''' </summary>
    Dim bStop As Byte = 1

    ''' <summary>
    ''' Held only for callers through the Connection property; the serial code never reads it.
    ''' </summary>
    Dim oConnection As Priradex.Data.IConnection

    Dim nIdprinter As Long = 0

    ''' <summary>
    ''' Created with SerialPort defaults when the instance is built, and OpenComPort replaces it.
    ''' Handlers are wired with AddHandler rather than Handles, so each replacement must be hooked
    ''' explicitly.
    ''' </summary>
    Private WithEvents oCom As New clsNcrComPort()
    ''' <summary>
    ''' Last byte read by a handler; it holds a single byte, overwritten by each reply.
    ''' </summary>
    Private ReadBuffer As Byte = 0
    ''' <summary>
    ''' Set on the serial event thread by either handler and cleared by CheckStatus before it sends;
    ''' together they act as a one-shot reply signal.
    ''' </summary>
    Private DataReceived As Boolean = False

    Dim cErrorMessage As String = ""

    ''' <summary>
    ''' Seconds CheckStatus waits for the printer's reply.
    ''' </summary>
    Const TIMEOUT_PORTA_COM As Integer = 2

    ''' <summary>
    ''' Stores the connection through the Connection property and keeps the printer id; the port is
    ''' not opened here.
    ''' </summary>
    Sub New(ByVal Connection As Priradex.Data.IConnection, _
            ByVal IdPrinter As Long)


        Me.Connection = Connection
        nIdprinter = IdPrinter

    End Sub


    ''' <summary>
    ''' Leaves Connection as Nothing and IdPrinter as 0.
    ''' </summary>
    Sub New()

    End Sub


    ''' <summary>
    ''' Stores the number only; unlike OpenComPort, setting it neither closes nor reopens the port.
    ''' </summary>
    Public Property ComPort() As Integer Implements IPrinterFiscale.ComPort
        Get
            Return bPort
        End Get
        Set(ByVal value As Integer)
            bPort = value
        End Set
    End Property

    Public Property BaudRate() As Integer Implements IPrinterFiscale.BaudRate
        Get
            Return bRate
        End Get
        Set(ByVal value As Integer)
            bRate = value
        End Set
    End Property

    ''' <summary>
    ''' Any code outside 0 to 4 reads back as None.
    ''' </summary>
    Public Property Parity() As System.IO.Ports.Parity Implements IPrinterFiscale.Parity
        Get
            If bParity = 2 Then Return IO.Ports.Parity.Even
            If bParity = 3 Then Return IO.Ports.Parity.Mark
            If bParity = 0 Then Return IO.Ports.Parity.None
            If bParity = 1 Then Return IO.Ports.Parity.Odd
            If bParity = 4 Then Return IO.Ports.Parity.Space

            Return IO.Ports.Parity.None

        End Get
        Set(ByVal value As System.IO.Ports.Parity)

            ' A value outside the five named members leaves bParity unchanged.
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
            Return bData
        End Get
        Set(ByVal value As Byte)
            bData = value
        End Set
    End Property

    ''' <summary>
    ''' Any code outside 0 to 3 reads back as One.
    ''' </summary>
    Public Property StopBit() As System.IO.Ports.StopBits Implements IPrinterFiscale.StopBit
        Get
            If bStop = 0 Then Return IO.Ports.StopBits.None
            If bStop = 1 Then Return IO.Ports.StopBits.One
            If bStop = 2 Then Return IO.Ports.StopBits.Two
            If bStop = 3 Then Return IO.Ports.StopBits.OnePointFive

            Return IO.Ports.StopBits.One

        End Get
        Set(ByVal value As System.IO.Ports.StopBits)

            ' An undefined value leaves bStop unchanged.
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

    ''' <summary>
    ''' Fixed model name reported to callers.
    ''' </summary>
    Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
        Get
            Return "NCR"

        End Get

    End Property



    Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino

    End Function

    Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto

    End Function



    Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino

    End Function

    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti

    End Function

    Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
        Get

        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
        Get

        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Sends the single byte 0x0B and then blocks the caller until a DataReceived or ErrorReceived
    ''' handler sets the flag, or TIMEOUT_PORTA_COM seconds pass when the printer does not reply.
    ''' No value is assigned, so the result is the Boolean default.
    ''' </summary>
    Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus


        ' Clearing the flag first stops a reply left from an earlier call from ending this wait at
        ' once.
        DataReceived = False
        oCom.Write(Chr(&HB)) 'Type of response is needed


        Dim StartTime As Date = Now
        ' Polls every 10 ms; with TIMEOUT_PORTA_COM at 2 the loop runs about 200 times before it
        ' gives up. The wait ends early as soon as either handler sets the flag, on the first byte
        ' or on a line error.
        Do While (Not DataReceived) AndAlso Now <= StartTime.AddSeconds(TIMEOUT_PORTA_COM)
            System.Threading.Thread.Sleep(10)
        Loop

    End Function

    Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa

    End Function

    Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito

    End Function

    Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino

    End Function

    Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata


    End Function

    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        ' Checking IsOpen skips ports that were never opened, so a call before Open, or a second
        ' call, does nothing to the port. The result is True in every path.
        If Not oCom Is Nothing AndAlso oCom.IsOpen Then
            oCom.Close()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Plain storage shared with the first constructor.
    ''' </summary>
    Public Property Connection() As Priradex.Data.IConnection Implements IPrinterFiscale.Connection
        Get
            Return oConnection

        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Public Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, ByVal Value As Decimal, ByVal IdPrinter As Long, ByVal FunctionName As String, ByVal Params As String, ByVal Log As String, ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog

    End Function

    ''' <summary>
    ''' Reads and writes the same field the first constructor fills.
    ''' </summary>
    Public Property IdPrinter() As Long Implements IPrinterFiscale.IdPrinter
        Get
            Return nIdprinter
        End Get
        Set(ByVal value As Long)
            nIdprinter = value
        End Set
    End Property

    Public Property ControlloCarta() As Boolean Implements IPrinterFiscale.ControlloCarta
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property


    Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
        Set(ByVal value As String)

        End Set
    End Property

    Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE

    End Function

    Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE

    End Function

    Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN

    End Function

    Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA

    End Function

    Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As System.Decimal, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA

    End Function


    Public Property ErrorDescription() As String Implements IPrinterFiscale.ErrorDescription
        Get

        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property ErrorNumber() As Integer Implements IPrinterFiscale.ErrorNumber
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Property ExternalErrorCode() As Integer Implements IPrinterFiscale.ExternalErrorCode
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Function GetDataOra() As Date Implements IPrinterFiscale.GetDataOra

    End Function

    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino

    End Function

    Public Function ImpostaDataOra(ByVal dDataOra As Date) As Boolean Implements IPrinterFiscale.ImpostaDataOra

    End Function

    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        Dim bRet As Boolean = False

        ' Returns False when there is no port object.
        If Not oCom Is Nothing Then
            bRet = oCom.IsOpen
        End If

        Return bRet

    End Function

    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti

    End Function

    Public Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito

    End Function

    ''' <summary>
    ''' Invoices are reported as not handled: the result is False and nothing is sent to the port.
    ''' </summary>
    Public Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As System.Decimal, ByVal IdFattura As System.Int64) As Boolean Implements IPrinterFiscale.ApriFattura

        Return False

    End Function
    ''' <summary>
    ''' Returns False without any port traffic, the same as ApriFattura.
    ''' </summary>
    Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura

        Return False

    End Function

    Public ReadOnly Property NumeroMatricolaFiscale() As String Implements IPrinterFiscale.NumeroMatricolaFiscale
        Get

        End Get

    End Property


    ''' <summary>
    ''' Reopens on the stored port number through the OpenComPort setter, so the current line
    ''' settings take effect. An exception from opening the port reaches the caller; if none is
    ''' raised, the result shows whether the port is now open.
    ''' </summary>
    Public Function Open() As Boolean Implements IPrinterFiscale.Open


        OpenComPort = bPort

        Return IsOpen()


    End Function


    Public Property OpenComPort() As Integer Implements IPrinterFiscale.OpenComPort
        Get

            Return bPort

        End Get
        Set(ByVal value As Integer)

            ' Detaching from the old object before replacing it stops that object from calling
            ' back into this instance.
            If Not oCom Is Nothing Then
                RemoveHandler oCom.DataReceived, AddressOf CaptureDataReceived
                RemoveHandler oCom.ErrorReceived, AddressOf CaptureErrorReceived
            End If

            ' Closing first releases the handle, so the same COM name can be opened again below.
            If IsOpen() Then
                CloseComPort()
            End If

            ' The stored number is updated before the port is built, so the getter and later calls
            ' to Open use the new port even if opening fails.
            bPort = value


            ' Parity is passed as the stored byte. The codes 0 to 4 are the same as the numeric
            ' values of System.IO.Ports.Parity, so the conversion keeps the meaning. The stop-bit
            ' codes match System.IO.Ports.StopBits in the same way; None, which a serial port
            ' refuses, keeps the default of one stop bit.
            oCom = New clsNcrComPort("COM" & bPort.ToString, bRate, bParity, bData, If(bStop = 0, System.IO.Ports.StopBits.One, CType(bStop, System.IO.Ports.StopBits)))
            ' These settings must come before Open, because SerialPort refuses buffer-size changes
            ' on an open port. DTR is asserted while the port is open. A ReceivedBytesThreshold of
            ' 1 raises DataReceived as soon as one byte is waiting.
            With oCom
                .DtrEnable = True
                .ReadBufferSize = 2096
                .WriteBufferSize = 2096
                .ReceivedBytesThreshold = 1
                AddHandler .DataReceived, AddressOf CaptureDataReceived
                AddHandler .ErrorReceived, AddressOf CaptureErrorReceived
                ' Handlers are attached before Open, so a byte that arrives right after opening is
                ' not missed.
                .Open()

            End With


        End Set
    End Property

    ''' <summary>
    ''' Runs on a SerialPort worker thread. It reads exactly one byte per event; any further bytes
    ''' stay in the input buffer and can raise the event again.
    ''' </summary>
    Private Sub CaptureDataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)

        Dim sp As clsNcrComPort = CType(sender, clsNcrComPort)
        ReadBuffer = CByte(sp.ReadByte)
        DataReceived = True

    End Sub

    ''' <summary>
    ''' A line error also ends CheckStatus's wait. If no byte is pending, ReadBuffer keeps its
    ''' previous value.
    ''' </summary>
    Private Sub CaptureErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs)
        Dim sp As clsNcrComPort = CType(sender, clsNcrComPort)
        If sp.BytesToRead > 0 Then
            ReadBuffer = CByte(sp.ReadByte)
        End If
        DataReceived = True

    End Sub

    Public Function Reso(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso

    End Function

    Public Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode

    End Function

    Public Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento

    End Function

    Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale

    End Function

    Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva

    End Function

    Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata

    End Function

    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale

    End Function

    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale

    End Function

    Public Function StampaChiusuraPeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo

    End Function

    Public Function StampaGiornalePeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo

    End Function

    Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale

    End Function

    Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale

    End Function

    ''' <summary>
    ''' Closes the port through CloseComPort, which does nothing when the port is not open; the port
    ''' object stays in oCom.
    ''' </summary>
    Public Sub Dispose() Implements IPrinterFiscale.Dispose
        CloseComPort()

    End Sub

    ''' <summary>
    ''' Reports success without sending anything to the port.
    ''' </summary>
    Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage

        Return True

    End Function
End Class

''' <summary>
''' SerialPort subclass whose constructors pass their arguments straight to the base class; it adds
''' only its own string Write.
''' </summary>
Public Class clsNcrComPort
    Inherits SerialPort

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    Public Sub New(ByVal PortName As String)
        MyBase.New(PortName)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer)
        MyBase.New(PortName, baudrate)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As System.IO.Ports.Parity)
        MyBase.New(PortName, baudrate, parity)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As System.IO.Ports.Parity, ByVal dataBits As Integer)
        MyBase.New(PortName, baudrate, parity, dataBits)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As System.IO.Ports.Parity, ByVal dataBits As Integer, ByVal stopBits As System.IO.Ports.StopBits)
        MyBase.New(PortName, baudrate, parity, dataBits, stopBits)
    End Sub

    ''' <summary>
    ''' Encodes with Encoding.Default and writes the raw bytes. Characters above 127 therefore
    ''' follow Encoding.Default instead of the port's Encoding property, which defaults to ASCII.
    ''' </summary>
    Public Overloads Sub Write(ByVal Text As String)
        Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes(Text)
        MyBase.Write(buffer, 0, buffer.Length)
    End Sub

    Public Overloads Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
        MyBase.Write(buffer, offset, count)
    End Sub

    Public Overloads Sub Write(ByVal buffer() As Char, ByVal offset As Integer, ByVal count As Integer)
        MyBase.Write(buffer, offset, count)
    End Sub

End Class
