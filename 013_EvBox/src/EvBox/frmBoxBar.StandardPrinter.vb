' Builds and drives the standard receipt printer of the bar form from a configured printer record.
' InitStampanteStandard reads the record's type, model and its semicolon-separated key=value
' parameter string. Fiscal models become a printer object held in Printer. Non-fiscal Kube models
' become oKubeEth or oKubeCom through the two parsing functions, and Windows printers get a dummy
' printer. The open, close, status and error-message members then dispatch on StandardPrinter.Tipo
' to whichever Kube object the initialisation created, so initialisation has to run first for the
' same type. PrnStandardApriDocumento fills a KubeBill with issuer, recipient, header and footer
' data for Kube printers, or writes the document to a PDF file for Windows printers.
Imports System.Threading
Imports System.IO
Imports System.Math
Imports System.IO.Ports
Imports Priradex.Data

Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

Imports ClassiAnagrafica.ClassiAnagrafica

Imports ClassiInterfaccia
Imports ClassiInterfaccia.clsFunzioniCondivisione

Imports Printers
Imports Printers.mdlPrintDef

Imports libTicketoEvolution
Imports libPrintDocuments

Imports EvXmlData


Imports EvDigitalSignLib


Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "DICHIARAZIONI"

    ''' <summary>
    ''' Key of the cached Epson instance: the uppercased model joined to the printer id with a bar,
    ''' e.g. model "Epson T90 F" and id 3 give "EPSON T90 F|3". It is compared on each
    ''' initialisation to decide whether the cached instance can be reused.
    ''' </summary>
    Private cOcxEpsonKey As String = ""
    ''' <summary>
    ''' Connection the cached Epson instance was built with. It is compared by reference, so a
    ''' different connection object forces a new instance even when the key matches.
    ''' </summary>
    Private oOcxEpsonConn As Object = Nothing

#Region "PROPRIETA'"
    

#End Region

#End Region

#Region "SUB NEW..."

#End Region

#Region "FUNCTIONS e SUDOUTES IN COMUNE"

    ''' <summary>
    ''' Inizializza la stampante configurata
    ''' </summary>
    ''' <param name="oStandardPrinter">Stampante configurata</param>
    ''' <remarks></remarks>
    Private Sub InitStampanteStandard(ByVal oStandardPrinter As clsPrinter)

        Dim ParametriPrinter As String

        ParametriPrinter = oStandardPrinter.Parametri
        ' Set only when a new Epson instance is created in the COM branch; it alone decides
        ' whether the Epson probe sequence below runs.
        Dim lEpsonInited As Boolean = False

        ' The previous printer's port is closed before the reference is dropped, so the new
        ' instance, or a reused Epson one, can open the same port again.
        If Not Printer Is Nothing Then
            If Printer.IsOpen Then
                Printer.CloseComPort()
            End If
        End If

        ' Printer is cleared for every type, so a non-fiscal configuration leaves no fiscal
        ' printer behind. The parsing loop also relies on Nothing here to tell whether a COM key
        ' has been seen yet.
        Printer = Nothing
        If oStandardPrinter.Tipo = TipoStampante.Fiscale Or oStandardPrinter.Tipo = TipoStampante.FiscaleRete Then
            Select Case oStandardPrinter.Modello.ToUpper
                ' Any other model under a fiscal type matches no case and leaves Printer as
                ' Nothing.
                Case "CUSTOM KUBE F", _
                    "CUSTOM KUBE F WIN7GREATER", _
                    "CUSTOM KUBE F ROMANIA", _
                    "EPSON T90 F", _
                    "EPSON T90 F V.1", _
                    "EPSON FP TCP", _
                    "DEMO FISCALE", _
                    "NCR", _
                    "DUMMY FISCALE"

                    lPrinterFiscale = True
                    ' Defaults of 9600 baud, no parity, 8 data bits and 1 stop bit, replaced by
                    ' any matching keys that are parsed.
                    Dim nBaudRate As Integer = 9600
                    Dim nParity As Parity = Parity.None
                    Dim nDataBits As Integer = 8
                    Dim nStopBit As StopBits = StopBits.One

                    ' A settings string with no '=' is not parsed at all; a single "COM=COM2" is.
                    ' Otherwise the fallback below builds the printer with the 9600 8N1
                    ' defaults, and ComPort keeps the class's own value.
                    If ParametriPrinter.Contains("=") Then
                        ' Only the text between ';' separators counts. A pair like "A=B=C" keeps
                        ' just "B" as its value, and keys are matched case-sensitively, so
                        ' "com=COM2" is ignored.
                        Dim str As String() = ParametriPrinter.Split(New Char() {";"c})
                        Dim sProperty As String = ""
                        Dim sValue As String = ""
                        Dim sParameter As String = ""

                        For Each sParameter In str
                            If sParameter.Contains("=") Then
                                Dim sPropertyValue() As String = sParameter.Split(New Char() {"="c})

                                sProperty = sPropertyValue(0)
                                sValue = sPropertyValue(1)

                                ' Key order matters. BAUDRATE, PARITY, DATABITS and STOPBITS reach
                                ' the printer only when they come after COM. Values given before
                                ' COM land only in the locals, and because COM then creates
                                ' Printer, the fallback that would apply them never runs. For
                                ' example, "BAUDRATE=19200;COM=COM2" leaves the printer with its
                                ' own default rate.
                                Select Case sProperty
                                    Case "COM"
                                        ' The cache key is built for every model but is only
                                        ' compared and stored in the two Epson T90 branches.
                                        Dim cEpsonKey As String = oStandardPrinter.Modello.ToUpper & "|" & Convert.ToString(oStandardPrinter.IdPrint)
                                        If oStandardPrinter.Modello.ToUpper = "CUSTOM KUBE F" Then
                                            Printer = New clsCustomKubeFiscale(Me.oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello.ToUpper = "CUSTOM KUBE F WIN7GREATER" Then
                                            Printer = New clsCustomKubeFWin7greater(Me.oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello.ToUpper = "CUSTOM KUBE F ROMANIA" Then
                                            Printer = New clsCustomKubeF_Romania(Me.oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello.ToUpper = "EPSON T90 F" Then
                                            ' The Epson instance is kept in oOcxEpson and reused
                                            ' on later initialisations for the same model, printer
                                            ' id and connection. lEpsonInited is True only
                                            ' when the instance is created in this call, and only
                                            ' then is the open, check and close sequence further
                                            ' down run.
                                            If oOcxEpson Is Nothing OrElse cOcxEpsonKey <> cEpsonKey OrElse oOcxEpsonConn IsNot Me.oConnection Then
                                                oOcxEpson = New clsEpsonTM90F(Me.oConnection, oStandardPrinter.IdPrint)
                                                cOcxEpsonKey = cEpsonKey
                                                oOcxEpsonConn = Me.oConnection
                                                lEpsonInited = True
                                            End If
                                            Printer = oOcxEpson
                                        ElseIf oStandardPrinter.Modello.ToUpper = "EPSON T90 F V.1" Then
                                            If oOcxEpson Is Nothing OrElse cOcxEpsonKey <> cEpsonKey OrElse oOcxEpsonConn IsNot Me.oConnection Then
                                                oOcxEpson = New clsEpsonTM90Fv1(Me.oConnection, oStandardPrinter.IdPrint)
                                                cOcxEpsonKey = cEpsonKey
                                                oOcxEpsonConn = Me.oConnection
                                                lEpsonInited = True
                                            End If
                                            Printer = oOcxEpson
                                        ElseIf oStandardPrinter.Modello.ToUpper = "NCR" Then
                                            Printer = New clsNcrPrinter(Me.oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello.ToUpper = "DEMO FISCALE" Then
                                            Printer = New clsPrinterFiscaleVideo(Me.Connection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello.ToUpper = "DUMMY FISCALE" Then
                                            Printer = New clsDummyPrinterFiscale(Me.Connection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello.ToUpper = "EPSON FP TCP" Then
                                            Printer = New clsEpsonTCP(Me.Connection, oStandardPrinter.IdPrint)
                                        End If

                                        ' "COM2" becomes "2" and sets port 2. A value with no
                                        ' number, such as "USB", sets port 1. Uppercasing first
                                        ' makes "com2" work too.
                                        If IsNumeric(sValue.ToUpper.Replace("COM", "")) Then
                                            Printer.ComPort = CType(sValue.ToUpper.Replace("COM", ""), Integer)
                                        Else : Printer.ComPort = 1
                                        End If

                                    Case "BAUDRATE"
                                        ' CType throws on a non-numeric value such as "fast".
                                        ' Nothing here catches it, so the exception leaves
                                        ' InitStampanteStandard.
                                        nBaudRate = CType(sValue, Integer)
                                        If Not Printer Is Nothing Then Printer.BaudRate = nBaudRate

                                    Case "PARITY"
                                        ' Names are case-sensitive and numbers follow the Parity
                                        ' enum values. Anything else, including "none", gives
                                        ' None.
                                        Select Case sValue
                                            Case "None", "0" : nParity = System.IO.Ports.Parity.None
                                            Case "Odd", "1" : nParity = System.IO.Ports.Parity.Odd
                                            Case "Even", "2" : nParity = System.IO.Ports.Parity.Even
                                            Case "Mark", "3" : nParity = System.IO.Ports.Parity.Mark
                                            Case "Space", "4" : nParity = System.IO.Ports.Parity.Space
                                            Case Else : nParity = System.IO.Ports.Parity.None
                                        End Select
                                        If Not Printer Is Nothing Then Printer.Parity = nParity

                                    Case "DATABITS"
                                        ' A non-numeric value falls back to 8 data bits. The value
                                        ' is narrowed to Byte when it is applied to the printer.
                                        If IsNumeric(sValue) Then
                                            nDataBits = CType(sValue, Integer)
                                        Else : nDataBits = 8
                                        End If
                                        If Not Printer Is Nothing Then Printer.DataBits = CType(nDataBits, Byte)

                                    Case "STOPBITS"
                                        ' "3" maps to OnePointFive, matching the StopBits enum
                                        ' numbering. Names are case-sensitive, so "one" falls back
                                        ' to One.
                                        Select Case sValue
                                            Case "None", "0" : nStopBit = System.IO.Ports.StopBits.None
                                            Case "One", "1" : nStopBit = System.IO.Ports.StopBits.One
                                            Case "Two", "2" : nStopBit = System.IO.Ports.StopBits.Two
                                            Case "OnePointFive", "3" : nStopBit = System.IO.Ports.StopBits.OnePointFive
                                            Case Else : nStopBit = System.IO.Ports.StopBits.One
                                        End Select
                                        If Not Printer Is Nothing Then Printer.StopBit = nStopBit
                                End Select
                            End If
                        Next
                    End If
                    ' This fallback runs when no COM key was seen. It never stores an Epson
                    ' instance in oOcxEpson or sets lEpsonInited.
                    If Printer Is Nothing Then
                        If oStandardPrinter.Modello.ToUpper = "CUSTOM KUBE F" Then
                            Printer = New clsCustomKubeFiscale(Me.oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello.ToUpper = "CUSTOM KUBE F WIN7GREATER" Then
                            Printer = New clsCustomKubeFWin7greater(Me.oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello.ToUpper = "CUSTOM KUBE F ROMANIA" Then
                            Printer = New clsCustomKubeF_Romania(Me.oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello.ToUpper = "EPSON T90 F" Then
                            Printer = New clsEpsonTM90F(Me.oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello.ToUpper = "EPSON T90 F V.1" Then
                            Printer = New clsEpsonTM90Fv1(Me.oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello.ToUpper = "NCR" Then
                            Printer = New clsNcrPrinter(Me.oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello.ToUpper = "DEMO FISCALE" Then
                            Printer = New clsPrinterFiscaleVideo(Me.Connection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello.ToUpper = "EPSON FP TCP" Then
                            Printer = New clsEpsonTCP(Me.Connection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello.ToUpper = "DUMMY FISCALE" Then
                            Printer = New clsDummyPrinterFiscale(Me.Connection, oStandardPrinter.IdPrint)

                        End If

                        ' The fallback applies the collected serial settings, either the defaults
                        ' or whatever keys were parsed from a string without COM.
                        Printer.BaudRate = nBaudRate
                        Printer.Parity = nParity
                        Printer.DataBits = CType(nDataBits, Byte)
                        Printer.StopBit = nStopBit
                    End If

                    ' Paper control is on unless the client PC property reads exactly
                    ' "DISABILITATO". A missing or different value turns it on.
                    If ClientPC.GetProprieta("CONTROLLO_CARTA", "") = "ABILITATO" Then
                        Printer.ControlloCarta = True
                    ElseIf ClientPC.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO" Then
                        Printer.ControlloCarta = False
                    Else
                        Printer.ControlloCarta = True

                    End If

                    If Not Printer Is Nothing Then
                        ' Only a newly created Epson T90 instance is probed: open, a status check
                        ' with the flag True, then close, each followed by a 50 ms pause. A reused
                        ' instance skips this. Exceptions are swallowed, so a failed probe does
                        ' not stop initialisation.
                        If lEpsonInited Then
                            If oStandardPrinter.Modello.ToUpper = "EPSON T90 F" OrElse oStandardPrinter.Modello.ToUpper = "EPSON T90 F V.1" Then
                                Try
                                    If Printer.Open() Then
                                        Printer.CheckStatus(True)
                                        Thread.Sleep(50)
                                        Printer.CloseComPort()
                                        Thread.Sleep(50)
                                    End If
                                Catch ex As Exception

                                End Try

                            End If
                        End If
                    End If


                    If Not Printer Is Nothing Then
                        ' The TCP Epson model is never cached, so it is probed this way on every
                        ' initialisation, with failures likewise ignored.
                        If oStandardPrinter.Modello.ToUpper = "EPSON FP TCP" Then
                            Try
                                If Printer.Open() Then
                                    Printer.CheckStatus(True)
                                    Thread.Sleep(50)
                                    Printer.CloseComPort()
                                    Thread.Sleep(50)

                                End If
                            Catch ex As Exception

                            End Try

                        End If

                    End If
            End Select

        Else
            ' Non-fiscal network and serial types get a Kube object built from the same parameter string.
            ' Windows printers get a dummy printer.
            Select Case oStandardPrinter.Tipo

                ' Each function returns Nothing if parsing throws. The Kube field of the other
                ' non-fiscal type keeps whatever it held before.
                Case TipoStampante.NonFiscaleRete : Me.oKubeEth = Me.InitStampanteCustomKubeEth(oStandardPrinter.Parametri)

                Case TipoStampante.NonFiscaleSeriale : Me.oKubeCom = Me.InitStampanteCustomKubeCOM(oStandardPrinter.Parametri)

                Case TipoStampante.WindowsNormaleLocale
                    ' Windows printers need no port setup. The dummy object only fills
                    ' oPrinterNonFiscale.
                    Me.oPrinterNonFiscale = New clsDummyPrinter
                Case TipoStampante.WindowsNormaleRete
                    Me.oPrinterNonFiscale = New clsDummyPrinter
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Inizializza la stampante custom kube
    ''' </summary>
    ''' <param name="Parametri">Parametri di inizializzazione stampante (in formato KeyValue)</param>
    ''' <returns>Stampante custom kube</returns>
    ''' <remarks></remarks>
    Private Function InitStampanteCustomKubeEth(ByVal Parametri As String) As clsCustomKubeEth

        ' The result stays Nothing only if an exception is thrown inside the Try.
        InitStampanteCustomKubeEth = Nothing

        Try
            ' The appended ';' makes this test pass for any string, so a string without separators
            ' is still split and parsed as a single pair.
            If (Parametri & ";").Contains(";") Then

                Dim str As String() = Parametri.Split(New Char() {";"c})
                Dim sProperty As String = ""
                Dim sValue As String = ""
                Dim sParameter As String = ""
                Dim sIP As String = ""
                Dim nPort As Integer = 0

                For Each sParameter In str
                    If sParameter.Contains("=") Then
                        Dim sPropertyValue() As String = sParameter.Split(New Char() {"="c})
                        sProperty = sPropertyValue(0)
                        sValue = sPropertyValue(1)

                        Select Case sProperty
                            Case "IP"
                                ' "IP=printer1:9100" gives host "printer1" and port 9100, with Val
                                ' reading only leading digits. Without a colon, the host stays
                                ' empty and the port stays 0, and the object is still created with
                                ' them.
                                If sValue.Contains(":") Then
                                    sIP = sValue.Split(":")(0)
                                    nPort = Val(sValue.Split(":")(1))
                                End If
                        End Select
                    End If
                Next

                InitStampanteCustomKubeEth = New clsCustomKubeEth(sIP, nPort)
            End If

        Catch ex As Exception
            InitStampanteCustomKubeEth = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inizializza la stampante custom kube
    ''' </summary>
    ''' <param name="Parametri">Parametri di inizializzazione stampante (in formato KeyValue)</param>
    ''' <returns>Stampante custom kube</returns>
    ''' <remarks></remarks>
    Private Function InitStampanteCustomKubeCOM(ByVal Parametri As String)

        ' Declared without As, the function returns Object. The caller stores the result in
        ' oKubeCom.
        InitStampanteCustomKubeCOM = Nothing

        Try
            ' Unlike the network version, a string with no ';', such as a lone "COM=COM3", returns
            ' Nothing and creates no printer.
            If Parametri.Contains(";") Then
                Dim str As String() = Parametri.Split(New Char() {";"c})
                Dim sProperty As String = ""
                Dim sValue As String = ""
                Dim sParameter As String = ""

                ' Keys that are absent keep these values (port 0, baud 0, no parity, 0 data bits,
                ' one stop bit), and they are passed to the constructor as they are.
                Dim nCOM As Integer = 0
                Dim nBaudRate As Integer = 0
                Dim nParity As Parity = Parity.None
                Dim nDataBits As Integer = 0
                Dim nStopBits As StopBits = StopBits.One

                For Each sParameter In str

                    If sParameter.Contains("=") Then
                        Dim sPropertyValue() As String = sParameter.Split(New Char() {"="c})

                        sProperty = sPropertyValue(0)
                        sValue = sPropertyValue(1)

                        Select Case sProperty
                            ' Val reads the leading digits after "COM" is removed: "COM3" gives 3.
                            ' The value is uppercased first, so "com3" also gives 3.
                            Case "COM" : nCOM = Val(sValue.ToUpper.Replace("COM", ""))
                            Case "BAUDRATE" : nBaudRate = Val(sValue)
                            ' Parity is taken only by its exact enum name, e.g. "Even". A number
                            ' like "2" leaves None, unlike PARITY in InitStampanteStandard, which
                            ' also accepts numbers.
                            Case "PARITY" : For Each par As Parity In System.Enum.GetValues(GetType(Parity))
                                    If par.ToString = sValue Then
                                        nParity = par
                                        Exit For
                                    End If
                                Next
                            Case "DATABITS" : nDataBits = Val(sValue)
                            ' An exact StopBits name or its number is taken. Anything else keeps One.
                            Case "STOPBITS" : For Each sto As StopBits In System.Enum.GetValues(GetType(StopBits))
                                    If sto.ToString = sValue OrElse CInt(sto).ToString = sValue Then
                                        nStopBits = sto
                                        Exit For
                                    End If
                                Next
                        End Select

                    End If

                Next

                InitStampanteCustomKubeCOM = New clsCustomKubeCOM(nCOM, nBaudRate, nParity, nDataBits, nStopBits)

            End If

        Catch ex As Exception
            InitStampanteCustomKubeCOM = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Open Della stampante standard
    ''' </summary>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Private Function PrnStandardOpen() As Boolean
        ' lOpen starts True, so Windows printers and a missing printer all report success.
        Dim lPrintStatus As Boolean = True
        Dim lOpen As Boolean = True
        Dim cAdditionalMessage As String = ""

        If Not Me.StandardPrinter Is Nothing Then

            ' Fiscal types have no case here either, so they also return True without touching
            ' Printer.
            Select Case Me.StandardPrinter.Tipo

                Case TipoStampante.WindowsNormaleLocale

                Case TipoStampante.NonFiscaleRete
                    ' For the network Kube, both the open and the status check must succeed before
                    ' settings are reset.
                    lOpen = Me.oKubeEth.Open()

                    If lOpen Then
                        lOpen = Me.oKubeEth.ControllaStatoStampante()
                    End If

                    If lOpen Then

                        Me.oKubeEth.ResetDefaultSettings()

                        ' AndAlso evaluates AvanzaPagina only when the left side is True.
                        ' lPrintStatus is never changed from True, so a page advance is requested
                        ' on every successful open, and FirstTimePrint is cleared whenever it
                        ' reports True.
                        If (Me.FirstTimePrint Or lPrintStatus) AndAlso Me.oKubeEth.AvanzaPagina Then
                            Me.FirstTimePrint = False

                        End If
                        ' On success, Exit Select skips the error message. The call below is
                        ' reached only when the open or the status check failed, with lOpen False
                        ' and an empty extra message.
                        Exit Select

                    End If

                    Me.BackGroundMessagePrinterError(lOpen, cAdditionalMessage)

                Case TipoStampante.NonFiscaleSeriale
                    ' The serial Kube gets no status check after opening, and it advances the page
                    ' only while FirstTimePrint is still True.
                    lOpen = Me.oKubeCom.Open()

                    If lOpen Then
                       
                        Me.oKubeCom.ResetDefaultSettings()

                        If (Me.FirstTimePrint) AndAlso Me.oKubeCom.AvanzaPagina Then
                            Me.FirstTimePrint = False

                        End If


                    Else
                        Me.BackGroundMessagePrinterError(lOpen, cAdditionalMessage)

                    End If


                Case TipoStampante.WindowsNormaleRete

            End Select

        End If

        Return lOpen

    End Function

    ''' <summary>
    ''' Close Della stampante standard
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrnStandardClose()
        If Not Me.StandardPrinter Is Nothing Then

            Select Case Me.StandardPrinter.Tipo

                Case TipoStampante.WindowsNormaleLocale

                Case TipoStampante.NonFiscaleRete
                    ' Only the Kube objects are closed here. The fiscal Printer is left as it is.
                    oKubeEth.Close()

                Case TipoStampante.NonFiscaleSeriale
                    oKubeCom.Close()

                Case TipoStampante.WindowsNormaleRete

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Verifica lo stato della stampante standard
    ''' </summary>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Private Function PrnStandardCheckStatus() As Boolean
        ' Stays True for Windows and fiscal types and when no printer is configured.
        Dim lRet As Boolean = True

        If Not Me.StandardPrinter Is Nothing Then

            Select Case Me.StandardPrinter.Tipo

                Case TipoStampante.WindowsNormaleLocale

                Case TipoStampante.NonFiscaleRete
                    ' Queries the same Kube object that PrnStandardOpen opened for this type.
                    lRet = Me.oKubeEth.ControllaStatoStampante()

                Case TipoStampante.NonFiscaleSeriale

                    lRet = Me.oKubeCom.ControllaStatoStampante()

                Case TipoStampante.WindowsNormaleRete

            End Select

        End If

        Return lRet
    End Function

    Private ReadOnly Property PrnStandardErrorMessage() As String
        Get
            ' Stays empty except for the two Kube types, which report their own last error text.
            Dim cRet As String = ""
            If Not Me.StandardPrinter Is Nothing Then
                Select Case Me.StandardPrinter.Tipo

                    Case TipoStampante.WindowsNormaleLocale

                    Case TipoStampante.NonFiscaleRete
                        cRet = oKubeEth.ErrorMessage

                    Case TipoStampante.NonFiscaleSeriale
                        cRet = oKubeCom.ErrorMessage

                    Case TipoStampante.WindowsNormaleRete

                End Select
            End If
            Return cRet
        End Get
    End Property

    ''' <summary>
    ''' Apre un documento in stampa
    ''' </summary>
    ''' <param name="lWindowsPrint"></param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Private Function PrnStandardApriDocumento(ByVal lWindowsPrint As Boolean, Optional ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object)) = Nothing) As Boolean
        ' Never reassigned, so the function returns True. Any exception from building the bill or
        ' writing the PDF propagates to the caller.
        Dim lRet As Boolean = True
        Select Case oStandardPrinter.Tipo
            Case TipoStampante.NonFiscaleSeriale, TipoStampante.NonFiscaleRete
                If oStandardPrinter.Modello = "EPSON IMPATTO" Then
                    ' The constructor flag is True when the document has at least one row.
                    Me.oKubeBill = New KubeBill(Me.Documento.Righe.Count <> 0)
                Else
                    Me.oKubeBill = New KubeBill(Me.Documento.Righe.Count <> 0)
                End If

                Me.oKubeBill.header.Cassa = Me.ClientPC.Descr
                If Not Me.Operatore Is Nothing Then
                    Me.oKubeBill.header.Cameriere = Me.Operatore.Nome
                Else
                    Me.oKubeBill.header.Cameriere = ""
                End If

                Me.oKubeBill.emittente.Denominazione = Me.Documento.Mittente.Descr
                ' The address is the trimmed street, a space, then the civic number.
                Me.oKubeBill.emittente.Indirizzo = String.Concat(Me.Documento.Mittente.Indirizzo.Trim, " ", Me.Documento.Mittente.Civico)
                Me.oKubeBill.emittente.Cap = Me.Documento.Mittente.Cap
                Me.oKubeBill.emittente.Localita = Me.Documento.Mittente.Localita
                Me.oKubeBill.emittente.Cf = Me.Documento.Mittente.CodFisc
                Me.oKubeBill.emittente.Pi = Me.Documento.Mittente.PartitaIVA
                Me.oKubeBill.emittente.Tel = Me.Documento.Mittente.Telefono
                Me.oKubeBill.emittente.Fax = Me.Documento.Mittente.Fax

                ' Only an immediate invoice fills the recipient block and sets Isfattura. Every
                ' other document type gets empty recipient fields.
                If Me.Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    Me.oKubeBill.header.Isfattura = True
                    Me.oKubeBill.intestazione.Denominazione = Me.Documento.Destinatario.Descr
                    Me.oKubeBill.intestazione.Indirizzo = String.Concat(Me.Documento.Destinatario.Indirizzo.Trim, " ", Me.Documento.Destinatario.Civico)
                    Me.oKubeBill.intestazione.Cap = Me.Documento.Destinatario.Cap
                    ' The province is trimmed and put in brackets before the town, e.g. "RM " and
                    ' "Roma" give "(RM) Roma".
                    Me.oKubeBill.intestazione.Localita = String.Concat("(", Me.Documento.Destinatario.Prov.Trim, ") ", Me.Documento.Destinatario.Localita)
                    Me.oKubeBill.intestazione.Cf = Me.Documento.Destinatario.CodFisc
                    Me.oKubeBill.intestazione.Pi = Me.Documento.Destinatario.PartitaIVA
                Else
                    Me.oKubeBill.header.Isfattura = False
                    Me.oKubeBill.intestazione.Denominazione = ""
                    Me.oKubeBill.intestazione.Indirizzo = ""
                    Me.oKubeBill.intestazione.Cap = ""
                    Me.oKubeBill.intestazione.Localita = ""
                    Me.oKubeBill.intestazione.Cf = ""
                    Me.oKubeBill.intestazione.Pi = ""

                End If
                ' The bill number is the document counter as text, and the date is the insertion
                ' date formatted as two-digit day, month and four-digit year with dashes.
                Me.oKubeBill.header.Fattura = Me.Documento.Contatore.ToString
                Me.oKubeBill.header.Data = Format(Me.Documento.DataIns, "dd-MM-yyyy")

                ' Footer lines are set only when the property reads exactly "ABILITATO". Otherwise
                ' they keep whatever the KubeBill starts with.
                If Me.ClientPC.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                    Me.oKubeBill.footer.It_msg = Me.ClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                    Me.oKubeBill.footer.Eng_msg = Me.ClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
                End If

            Case TipoStampante.WindowsNormaleRete, TipoStampante.WindowsNormaleLocale
                ' When lWindowsPrint is False, the document is rendered to a PDF at a fixed path,
                ' overwriting any earlier file, and the path is kept in cPrintPdfFile. When it is
                ' True, nothing is prepared here.
                If Not lWindowsPrint Then
                    'metto i file su c:\ porchè altrimenti, anche se Adobe legge dove vuole lui
                    Me.cPrintPdfFile = "c:\test.pdf"
                    Dim oClsPrintDocBase As New clsPrintDocBase(Me.Documento)
                    ' Electronic-invoice references go straight to the renderer and are Nothing
                    ' when the caller omits them.
                    oClsPrintDocBase.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica
                    oClsPrintDocBase.PrintToFile(cPrintPdfFile)
                End If

            ' Fiscal printers need no document preparation in this method.
            Case TipoStampante.Fiscale, TipoStampante.FiscaleRete

        End Select
        Return lRet
    End Function


    ''' <summary>
    ''' Apre il cassetto della stampante standard
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrnStandardApriCassetto()
        If Not Me.StandardPrinter Is Nothing Then

            Select Case Me.StandardPrinter.Tipo

                Case TipoStampante.NonFiscaleSeriale

                Case TipoStampante.NonFiscaleRete

                Case TipoStampante.WindowsNormaleLocale

                Case TipoStampante.WindowsNormaleRete

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Inserisce una riga aggiuntiva nel documneto (solo per stampanti non fiscali)
    ''' </summary>
    ''' <param name="cText"></param>
    ''' <remarks></remarks>
    Private Sub PrnStandardRigaVenditaAggiuntiva(ByVal cText As String)
        If Not Me.StandardPrinter Is Nothing Then

            Select Case Me.StandardPrinter.Tipo

                Case TipoStampante.NonFiscaleSeriale


                Case TipoStampante.NonFiscaleRete


                Case TipoStampante.WindowsNormaleLocale

                Case TipoStampante.WindowsNormaleRete

            End Select

        End If
    End Sub

#End Region

End Class
End Namespace
