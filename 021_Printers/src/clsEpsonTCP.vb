' Drives a fiscal printer over HTTP by posting XML commands wrapped in a SOAP envelope to the
' printer's fpmate.cgi endpoint. Immediate commands (status queries, display text, drawer, reset,
' period queries) go through SendReceive and are parsed as soon as the reply arrives. Receipts,
' invoices, credit notes, non-fiscal documents and reports are instead built in the shared
' oXmlDoc. An opening call runs CreaXmlDoc and adds a root element, line methods append children
' to it, and the matching closing call appends the end element, posts it through SendDocument and
' reads the success attribute and the printerStatus string. Because every opening call rebuilds
' oXmlDoc, a document must be closed before the next one is opened. Errors reach callers through
' ErrorDescription, whose setter also drives ErrorNumber, and exchanges are written to
' LOG_EPSON_TCP when that table exists.
Imports Priradex.Data

Public Class clsEpsonTCP
    Implements IPrinterFiscale

    Private cIndirizzoIP As String = ""
    Private lControlloCarta As Boolean = True
    ''' <summary>
    ''' Last error text. It is assigned through ErrorDescription, so ErrorNumber changes along with
    ''' it.
    ''' </summary>
    Private cErrorDescription As String = ""
    Private nExternalErrorCode As Integer = 0
    Private oConnection As IConnection
    Private nIdPrinter As Int64 = 0
    ''' <summary>
    ''' Backing value for ErrorNumber: 1 after a non-blank ErrorDescription, 0 after a blank one, or
    ''' whatever a caller assigns directly.
    ''' </summary>
    Private vRetErr As Integer = 0
    ''' <summary>
    ''' Set by Open and cleared by CloseComPort; no socket or session stands behind it.
    ''' </summary>
    Private lOpened As Boolean = False
    ''' <summary>
    ''' Document under construction between an opening call (ApriScontrino, ApriFattura,
    ''' NotaDiCredito, DocNonFiscaleOPEN, LeggiReparti, ChiusuraGiornata) and its closing call. Each
    ''' opening call replaces it through CreaXmlDoc.
    ''' </summary>
    Private oXmlDoc As System.Xml.XmlDocument = Nothing
    ''' <summary>
    ''' Maps the prefix s to the SOAP envelope namespace so that XPath such as
    ''' //s:Body/printerFiscalReceipt resolves against oXmlDoc.
    ''' </summary>
    Private oXmlManager As System.Xml.XmlNamespaceManager = Nothing
    ''' <summary>
    ''' Written into the index attribute of printRecTotal. RigaPagamento sets it to 1, and
    ''' CreaXmlDoc and the closing calls reset it to 0.
    ''' </summary>
    Private nIndexPagamenti As Integer = 0
    Private nIndexRigheDescrittive As Integer = 0
    ''' <summary>
    ''' lNonFiscale and lFattura record which root element the current document has, so that
    ''' RigaBarCode, DocNonFiscaleRIGA and RigaImage choose the right parent node.
    ''' </summary>
    Private lNonFiscale As Boolean = False
    Private lFattura As Boolean = False
    ''' <summary>
    ''' True only when the first constructor found the LOG_EPSON_TCP table. Every write in
    ''' WriteLogEpsonTcp depends on it.
    ''' </summary>
    Private lLogEpsonTcp As Boolean = False
    ''' <summary>
    ''' Text of the cpuRel element as read by CheckStatus. RigaImage parses it to decide whether
    ''' images may be added.
    ''' </summary>
    Private cCpuRel As String = ""
    Private oTimeSpanOpen As TimeSpan = Nothing
    ''' <summary>
    ''' Reads the printer host from STAMPANTI.PARAMETRI by removing the IP= prefix, so a value of
    ''' IP= followed by the host leaves just the host. Every failure is swallowed, which leaves the
    ''' host empty and logging off.
    ''' </summary>
    Sub New(ByVal Connection As IConnection, ByVal IdPrinter As Int64)
        Me.Connection = Connection
        nIdPrinter = IdPrinter
        Try
            'recupero l'indirizzo ip della stampante

            Dim cSql As String = "SELECT PARAMETRI FROM STAMPANTI WHERE IDPRINT = :pIDPRINT"
            Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(cSql, New clsParameters(":pIDPRINT", Me.IdPrinter))

            If Not oRs.EOF Then
                Me.cIndirizzoIP = oRs.Fields("parametri").Value.ToString().Replace("IP=", "")
            End If

            ' The recordset is closed before oRs is reused for the second query.
            oRs.Close()

            ' USER_TABLES is the Oracle dictionary of the current schema's tables, and logging is
            ' enabled only if LOG_EPSON_TCP is listed there. A failing query leaves logging off
            ' but keeps the host that was already read.
            Try
                cSql = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'LOG_EPSON_TCP'"
                oRs = Me.Connection.ExecuteQuery(cSql)
                lLogEpsonTcp = Not oRs.EOF
                oRs.Close()
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the driver from a host given directly, with no connection. Nothing is read from the
    ''' database and logging stays off.
    ''' </summary>
    Sub New(IdPrinter As Int64, parIndirizzoIp As String)
        nIdPrinter = IdPrinter
        Me.cIndirizzoIP = parIndirizzoIp
        lLogEpsonTcp = False
    End Sub
    Public Sub Dispose() Implements IPrinterFiscale.Dispose

    End Sub

    ''' <summary>
    ''' Set by the first constructor. The second constructor leaves it Nothing, and WriteLogEpsonTcp
    ''' checks for that before writing.
    ''' </summary>
    Public Property Connection As IConnection Implements IPrinterFiscale.Connection
        Get
            Return Me.oConnection
        End Get
        Set(value As IConnection)
            Me.oConnection = value
        End Set
    End Property

    ''' <summary>
    ''' The serial-port members of IPrinterFiscale return fixed values here and discard assignments,
    ''' because all traffic with this printer goes over HTTP.
    ''' </summary>
    Public Property BaudRate As Integer Implements IPrinterFiscale.BaudRate
        Get
            Return 0
        End Get
        Set

        End Set
    End Property

    Public Property ComPort As Integer Implements IPrinterFiscale.ComPort
        Get
            Return 0
        End Get
        Set

        End Set
    End Property

    Public Property ControlloCarta As Boolean Implements IPrinterFiscale.ControlloCarta
        Get
            Return Me.lControlloCarta
        End Get
        Set(value As Boolean)
            Me.lControlloCarta = value
        End Set
    End Property

    Public Property DataBits As Byte Implements IPrinterFiscale.DataBits
        Get
            Return 0
        End Get
        Set

        End Set
    End Property

    Public Property ErrorDescription As String Implements IPrinterFiscale.ErrorDescription
        Get
            Return Me.cErrorDescription
        End Get
        Set(value As String)
            Me.cErrorDescription = value
            If value.Trim() <> "" Then
                Me.ErrorNumber = 1
            Else
                Me.ErrorNumber = 0
            End If
        End Set
    End Property

    Public Property ErrorNumber As Integer Implements IPrinterFiscale.ErrorNumber
        Get
            Return Me.vRetErr
        End Get
        Set(value As Integer)
            Me.vRetErr = value
        End Set
    End Property

    Public Property ExternalErrorCode As Integer Implements IPrinterFiscale.ExternalErrorCode
        Get
            Return Me.nExternalErrorCode
        End Get
        Set(value As Integer)
            Me.nExternalErrorCode = value
        End Set
    End Property

    Public Property IdPrinter As Long Implements IPrinterFiscale.IdPrinter
        Get
            Return Me.nIdPrinter
        End Get
        Set(value As Long)
            Me.nIdPrinter = value
        End Set
    End Property

    Public ReadOnly Property Modello As String Implements IPrinterFiscale.Modello
        Get
            Return "EPSON FP TCP"
        End Get
    End Property

    Public Property Parity As System.IO.Ports.Parity Implements IPrinterFiscale.Parity
        Get
            Return System.IO.Ports.Parity.None
        End Get
        Set(value As System.IO.Ports.Parity)

        End Set
    End Property

    Public Property StopBit As System.IO.Ports.StopBits Implements IPrinterFiscale.StopBit
        Get
            Return System.IO.Ports.StopBits.One
        End Get
        Set(value As System.IO.Ports.StopBits)

        End Set
    End Property
    ''' <summary>
    ''' Inserts one row into LOG_EPSON_TCP with the start, the stop and their difference in
    ''' milliseconds. It does nothing unless logging was enabled and a connection exists, and it
    ''' swallows every database error so logging cannot interrupt a print.
    ''' </summary>
    Private Sub WriteLogEpsonTcp(Message As String, dStart As Date, dStop As Date)
        If lLogEpsonTcp AndAlso oConnection IsNot Nothing Then
            'scrivo nella tabella LOG_EPSON_TCP le operazioni fatte dal driver durante la comunicazione con la stampante TCP
            Try
                Dim oRs As IRecordSet = oConnection.ExecuteQuery("SELECT NVL(COUNT(*),0) AS RIGHE FROM LOG_EPSON_TCP")

                ' IDLOG is the current row count plus one: with 41 rows the new row gets 42. An
                ' empty or null count is taken as 0, so the first row gets 1.
                Dim nNumRecord As Long = IIf(oRs.EOF OrElse oRs.Fields("RIGHE").IsNull, 0, oRs.Fields("RIGHE").Value) + 1

                oRs.Close()

                Dim cSql As New System.Text.StringBuilder
                cSql.Append("INSERT INTO LOG_EPSON_TCP (IDLOG, DATA_INS, IDPRINTER, START_OPERAZIONE, STOP_OPERAZIONE, MILSECS, MESSAGE) VALUES (:pIDLOG, SYSDATE, :pIDPRINTER, :pSTART, :pSTOP, :pMILSECS, :pMESSAGE)")

                Dim oPar As New clsParameters

                oPar.Add(":pIDLOG", nNumRecord)
                oPar.Add(":pIDPRINTER", Me.IdPrinter)
                oPar.Add(":pSTART", dStart)
                oPar.Add(":pSTOP", dStop)
                ' A start at 10:00:00.000 and a stop at 10:00:01.250 store 1250.
                oPar.Add(":pMILSECS", (dStop - dStart).TotalMilliseconds)
                oPar.Add(":pMESSAGE", Message)

                Me.Connection.ExecuteNonQuery(cSql.ToString(), oPar, True)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the reply's status string has 1 at index 3, 0 at index 4, and anything but
    ''' 3 at index 0. Any other status returns False and fills ErrorDescription through
    ''' InitErrorFromStatus. When the reply has neither a printerStatus nor an fpStatus element, the
    ''' success attribute alone decides. The reply also refreshes cCpuRel, which RigaImage needs.
    ''' </summary>
    Public Function CheckStatus(AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus

        Dim lRet As Boolean = False

        Dim dDateTime As Date = Date.Now

        ' The reset is attempted before the query and its failures are ignored, so the status
        ' below is read either way.
        If AutoReset Then
            'è necessario fare un reset della stampante prima di prelevare lo stato
            Try
                Dim cResponseReset As String = Me.SendReceive("<resetPrinter operator='1'/>")
                WriteLogEpsonTcp("CheckStatus Autoreset", dDateTime, Now)
                WriteLogEpsonTcp("CheckStatus Autoreset cResponseReset " & cResponseReset, dDateTime, Now)
            Catch ex As Exception

            End Try
        End If

        dDateTime = Date.Now

        ' SendReceive returns an empty string when communication fails. LoadXml then throws, and
        ' that exception is not caught in this method, so it reaches the caller.
        Dim cResponse As String = Me.SendReceive("<queryPrinterStatus/>")

        WriteLogEpsonTcp("CheckStatus cResponse " & cResponse, dDateTime, Now)

        Dim oDoc As New System.Xml.XmlDocument()

        oDoc.LoadXml(cResponse)

        ' cpuRel is optional. If it is missing, cCpuRel keeps its previous value and RigaImage
        ' decides on that value.
        Try
            Me.cCpuRel = oDoc.GetElementsByTagName("cpuRel").Item(0).FirstChild.Value
        Catch ex As Exception

        End Try

        ' The success value is trimmed and upper-cased, so only the text TRUE counts. A reply with
        ' no response element or no success attribute makes this line throw to the caller.
        lRet = oDoc.GetElementsByTagName("response").Item(0).Attributes("success").Value.ToString().Trim().ToUpper() = "TRUE"

        ' printerStatus is tried first and fpStatus is the fallback element name. Both branches
        ' apply the same rules.
        Dim oList As System.Xml.XmlNodeList = oDoc.GetElementsByTagName("printerStatus")

        Dim cFpStatus As String = ""

        If Not oList Is Nothing AndAlso oList.Count > 0 Then
            cFpStatus = oList.Item(0).InnerText

            ' Worked cases: status 20110 has 1 and 0 at index 3 and 4 and 2 at index 0, so the
            ' result is True. Status 30110 has 3 at index 0 and gives the offline message. Status
            ' 20010 has 0 at index 3 and reports an open fiscal document. A status shorter than
            ' five characters makes Substring throw.
            If cFpStatus.Substring(3, 1) = "1" AndAlso cFpStatus.Substring(4, 1) = "0" Then
                If cFpStatus.Substring(0, 1) = "3" Then
                    '"Stampante offline.
                    lRet = False
                    Me.InitErrorFromStatus(cFpStatus)
                Else
                    lRet = True
                End If
            Else
                lRet = False
                Me.InitErrorFromStatus(cFpStatus)
            End If
        Else
            oList = oDoc.GetElementsByTagName("fpStatus")

            If Not oList Is Nothing AndAlso oList.Count > 0 Then
                cFpStatus = oList.Item(0).InnerText

                If cFpStatus.Substring(3, 1) = "1" AndAlso cFpStatus.Substring(4, 1) = "0" Then
                    If cFpStatus.Substring(0, 1) = "3" Then
                        '"Stampante offline.
                        lRet = False
                        Me.InitErrorFromStatus(cFpStatus)
                    Else
                        lRet = True
                    End If
                Else
                    lRet = False
                    Me.InitErrorFromStatus(cFpStatus)
                End If
            End If
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' A lighter check that tests only the first status character. A printer with a document open
    ''' still passes, as long as it is not offline (first character 3). Without either status
    ''' element, the success attribute decides.
    ''' </summary>
    Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
        Dim lRet As Boolean = False

        Dim dDateTime As Date = Date.Now

        Dim cResponse As String = Me.SendReceive("<queryPrinterStatus/>")

        WriteLogEpsonTcp("CheckStatusInStampa", dDateTime, Now)

        Dim oDoc As New System.Xml.XmlDocument()

        oDoc.LoadXml(cResponse)

        lRet = oDoc.GetElementsByTagName("response").Item(0).Attributes("success").Value.ToString().Trim().ToUpper() = "TRUE"

        Dim oList As System.Xml.XmlNodeList = oDoc.GetElementsByTagName("printerStatus")

        Dim cFpStatus As String = ""

        If Not oList Is Nothing AndAlso oList.Count > 0 Then
            cFpStatus = oList.Item(0).InnerText
            If cFpStatus.Substring(0, 1) = "3" Then
                '"Stampante offline.
                lRet = False
                InitErrorFromStatus(cFpStatus)
            Else
                lRet = True
            End If
        Else
            oList = oDoc.GetElementsByTagName("fpStatus")

            If Not oList Is Nothing AndAlso oList.Count > 0 Then
                cFpStatus = oList.Item(0).InnerText
                If cFpStatus.Substring(0, 1) = "3" Then
                    '"Stampante offline.
                    lRet = False
                    InitErrorFromStatus(cFpStatus)
                Else
                    lRet = True
                End If
            End If
        End If

        Return lRet
    End Function

    Public Property CheckLastDescPagamento As String Implements IPrinterFiscale.CheckLastDescPagamento
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Public Property CheckLastDescProd As String Implements IPrinterFiscale.CheckLastDescProd
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Public Property CheckLastReparto As Integer Implements IPrinterFiscale.CheckLastReparto
        Get

        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Function GetDataOra() As Date Implements IPrinterFiscale.GetDataOra

    End Function

    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino

    End Function

    ''' <summary>
    ''' Maps text to the characters passed to the printer. Each character with an Asc code of 125 or
    ''' less, or exactly 127, is kept. à, è, é, ì, ò and ù become their plain vowel, and anything
    ''' else becomes a space. For example, caffè becomes caffe, and Perù~ becomes Peru followed by a
    ''' space, because ~ has code 126.
    ''' </summary>
    Private Function ValidCharsDescr(Text As String) As String
        Dim cRet As String = ""
        For Each cCar As Char In Text.ToCharArray()
            If Asc(cCar) <= 125 OrElse Asc(cCar) = 127 Then
                cRet &= cCar
            Else
                Select Case cCar
                    Case "à"
                        cRet &= "a"

                    Case "è", "é"
                        cRet &= "e"

                    Case "ì"
                        cRet &= "i"

                    Case "ò"
                        cRet &= "o"

                    Case "ù"
                        cRet &= "u"

                    Case "<"
                        cRet &= "&lt;"

                    Case ">"
                        cRet &= "&gt;"

                    Case "'"
                        cRet &= "&apos;"

                    Case "&"
                        cRet &= "&amp;"

                    Case """"
                        cRet &= "&quot;"

                    Case Else
                        cRet &= " "
                End Select
            End If
        Next

        ' Forces the result to the length of the input by padding with spaces or cutting.
        ' DocNonFiscaleRIGA_VALORIZZATA runs this function again on its finished line and relies
        ' on the length not changing.
        If cRet.Length < Text.Length Then
            cRet = cRet.PadRight(Text.Length)
        ElseIf cRet.Length > Text.Length Then
            cRet = cRet.Substring(0, Text.Length)
        End If

        Return cRet
    End Function

    ''' <summary>
    ''' Wraps one command in a SOAP envelope and posts it synchronously. It returns the reply body,
    ''' or an empty string when the request fails or the HTTP status is not 200. A failure also sets
    ''' ErrorDescription, which sets ErrorNumber to 1.
    ''' </summary>
    Private Function SendReceive(cCommand As String) As String
        Dim cResponse As String = ""
        Try
            Dim cToSend As String = "<?xml version='1.0' encoding='UTF-8'?>" _
            & "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/' >" _
            & "<s:Body>" _
            & "<printerCommand>" & cCommand & "</printerCommand>" _
            & "</s:Body>" _
            & "</s:Envelope>"

            ' The query string asks the printer's CGI for a timeout of 10000, while the HTTP
            ' request set below waits up to 15000 ms on the client side.
            Dim cUrl As String = String.Format("http://{0}/cgi-bin/fpmate.cgi?devid=local_printer&timeout=10000", Me.cIndirizzoIP)

            WriteLogEpsonTcp("SendReceive TOSEND " & cToSend, Now, Now)
            WriteLogEpsonTcp("SendReceive URL " & cUrl, Now, Now)

            Dim webRequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(New Uri(cUrl)), System.Net.HttpWebRequest)
            webRequest.Timeout = 15000
            webRequest.Method = "POST"
            webRequest.ContentType = "text/xml"

            ' The body is encoded with Encoding.Default, and ContentLength is set from the byte
            ' count rather than the character count.
            Dim requestByteArray As Byte() = System.Text.Encoding.Default.GetBytes(cToSend.Trim())
            webRequest.ContentLength = requestByteArray.Length

            Dim requestStream As IO.Stream = webRequest.GetRequestStream()
            requestStream.Write(requestByteArray, 0, requestByteArray.Length)
            requestStream.Close()

            ' GetResponse throws a WebException for error HTTP statuses, so the catch block
            ' handles those together with network errors.
            Dim responseFromServer As System.Net.HttpWebResponse = webRequest.GetResponse()

            If responseFromServer.StatusCode = System.Net.HttpStatusCode.OK Then
                Dim myStream As New IO.StreamReader(responseFromServer.GetResponseStream())
                cResponse = myStream.ReadToEnd()
                myStream.Close()
                ' If the body itself starts with a status line and headers, everything up to the
                ' first blank line is dropped and the remaining XML is trimmed.
                If cResponse.IndexOf("HTTP/1.1 200 OK") > -1 Then
                    cResponse = cResponse.Substring(cResponse.IndexOf(vbCrLf & vbCrLf)).Trim
                End If
            End If

            WriteLogEpsonTcp("SendReceive cResponse " & cResponse, Now, Now)

        Catch ex As Exception
            ErrorDescription = "Errore di comunicazione"
            WriteLogEpsonTcp("SendReceive error " & ex.ToString, Now, Now)
        End Try
        Return cResponse
    End Function

    ''' <summary>
    ''' Only marks the driver as open. No connection is made here, because every command opens its
    ''' own HTTP request.
    ''' </summary>
    Public Function Open() As Boolean Implements IPrinterFiscale.Open
        lOpened = False

        Dim lRet As Boolean = False

        lRet = True

        lOpened = lRet

        Return lRet
    End Function

    Public Property OpenComPort As Integer Implements IPrinterFiscale.OpenComPort
        Get
            ' The getter calls Open for its effect on lOpened and returns the Integer default of
            ' 0.
            Open()
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        Return lOpened
    End Function

    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        lOpened = False
        Return True
    End Function

    Public ReadOnly Property NumeroMatricolaFiscale As String Implements IPrinterFiscale.NumeroMatricolaFiscale
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The text is first reduced by ValidCharsDescr and then XML-escaped with
    ''' SecurityElement.Escape, because it is concatenated into a single-quoted attribute. Errors,
    ''' including an empty reply, are swallowed and nothing is reported to the caller.
    ''' </summary>
    Public WriteOnly Property DisplayText As String Implements IPrinterFiscale.DisplayText
        Set(value As String)
            Try
                Dim dDateTime As Date = Date.Now

                Dim Text As String = Me.ValidCharsDescr(value)

                Dim cResponse As String = Me.SendReceive("<displayText operator='1' data='" & System.Security.SecurityElement.Escape(Text) & "'/>")

                WriteLogEpsonTcp("DisplayText", dDateTime, Date.Now)

                Dim oDoc As New System.Xml.XmlDocument()

                oDoc.LoadXml(cResponse)
                Dim lRet As Boolean = oDoc.GetElementsByTagName("response").Item(0).Attributes("success").Value.ToString().Trim().ToUpper() = "TRUE"
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Function ImpostaDataOra(dDataOra As Date) As Boolean Implements IPrinterFiscale.ImpostaDataOra

    End Function

    ''' <summary>
    ''' Sends openDrawer immediately, outside any pending document, and returns True whatever the
    ''' printer answers.
    ''' </summary>
    Public Function ApriCassetto(IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto

        Try
            Dim dDateTime As Date = Date.Now

            Dim cResponse As String = Me.SendReceive("<openDrawer operator='1'/>")

            WriteLogEpsonTcp("ApriCassetto", dDateTime, Date.Now)

            Dim oDoc As New System.Xml.XmlDocument()

            oDoc.LoadXml(cResponse)
            Dim lRet As Boolean = oDoc.GetElementsByTagName("response").Item(0).Attributes("success").Value.ToString().Trim().ToUpper() = "TRUE"
        Catch ex As Exception

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Posts the whole pending oXmlDoc in one request, in the same way SendReceive posts a single
    ''' command. It returns the raw reply, or an empty string with ErrorDescription set on failure.
    ''' Unlike SendReceive, it writes no log rows. If no opening call has built oXmlDoc, the
    ''' resulting exception is reported as a communication error.
    ''' </summary>
    Public Function SendDocument() As String
        Dim cResponse As String = ""
        Try
            Dim cToSend As String = oXmlDoc.InnerXml

            Dim cUrl As String = String.Format("http://{0}/cgi-bin/fpmate.cgi?devid=local_printer&timeout=10000", Me.cIndirizzoIP)

            Dim webRequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(New Uri(cUrl)), System.Net.HttpWebRequest)
            webRequest.Timeout = 15000
            webRequest.Method = "POST"
            webRequest.ContentType = "text/xml"

            Dim requestByteArray As Byte() = System.Text.Encoding.Default.GetBytes(cToSend.Trim())
            webRequest.ContentLength = requestByteArray.Length

            Dim requestStream As IO.Stream = webRequest.GetRequestStream()
            requestStream.Write(requestByteArray, 0, requestByteArray.Length)
            requestStream.Close()

            Dim responseFromServer As System.Net.HttpWebResponse = webRequest.GetResponse()

            If responseFromServer.StatusCode = System.Net.HttpStatusCode.OK Then
                Dim myStream As New IO.StreamReader(responseFromServer.GetResponseStream())
                cResponse = myStream.ReadToEnd()
                myStream.Close()
                If cResponse.IndexOf("HTTP/1.1 200 OK") > -1 Then
                    cResponse = cResponse.Substring(cResponse.IndexOf(vbCrLf & vbCrLf)).Trim
                End If
            End If
        Catch ex As Exception
            ErrorDescription = "Errore di comunicazione"
        End Try
        Return cResponse
    End Function

    ''' <summary>
    ''' Starts a fresh document holding an empty SOAP envelope and resets the payment index and the
    ''' non-fiscal and invoice flags. Anything built but not yet sent is dropped.
    ''' </summary>
    Private Sub CreaXmlDoc()
        oXmlDoc = New System.Xml.XmlDocument

        Dim xmlDoc As System.Xml.XmlDeclaration = oXmlDoc.CreateXmlDeclaration("1.0", "UTF-8", "")

        oXmlDoc.InsertBefore(xmlDoc, oXmlDoc.DocumentElement)

        oXmlDoc.LoadXml("<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/' >" _
                        & "<s:Body>" _
                        & "</s:Body>" _
                        & "</s:Envelope>")

        ' The manager is bound to the NameTable of this document, so it is recreated together with
        ' the document.
        oXmlManager = New System.Xml.XmlNamespaceManager(oXmlDoc.NameTable)
        oXmlManager.AddNamespace("s", "http://schemas.xmlsoap.org/soap/envelope/")

        nIndexPagamenti = 0
        nIndexRigheDescrittive = 0
        lNonFiscale = False
        lFattura = False
    End Sub
    ''' <summary>
    ''' Begins a fiscal receipt. It resets the pending document and adds printerFiscalReceipt with a
    ''' beginFiscalReceipt child. Nothing is sent until ChiudiScontrino, and the method returns
    ''' False only if building the nodes throws.
    ''' </summary>
    Public Function ApriScontrino(IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
        Dim lRet As Boolean = True
        Me.CreaXmlDoc()
        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printerFiscalReceipt", "")

            ' The body is found by its qualified name s:Body, which GetElementsByTagName matches
            ' against the prefix written in the envelope.
            Me.oXmlDoc.GetElementsByTagName("s:Body").Item(0).AppendChild(oRoot)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "beginFiscalReceipt", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)
            oRoot.AppendChild(oNode)
        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'apertura dello scontrino"
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Appends endFiscalReceipt, posts the whole receipt and judges the reply. An empty reply or
    ''' unparsable XML is a communication error. A success value other than TRUE is a print error.
    ''' With success TRUE, the printerStatus must have 1 and 0 at index 3 and 4. The Finally block
    ''' resets the payment index and the flags on every path, so the next document starts clean.
    ''' </summary>
    Public Function ChiudiScontrino(IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino
        Dim lRet As Boolean = False

        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "endFiscalReceipt", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)
            oRoot.AppendChild(oNode)

            Dim cRet As String = Me.SendDocument()

            If cRet.Trim <> "" Then
                Try
                    Dim oDoc As New System.Xml.XmlDocument

                    oDoc.LoadXml(cRet)

                    Dim oNodeResp As System.Xml.XmlNode = oDoc.GetElementsByTagName("response").Item(0)

                    Dim cPrinterStatus As String = ""

                    ' The success attribute is found by scanning the attributes. If it is missing,
                    ' lRet stays False and the print error is reported.
                    For Each oAtt In oNodeResp.Attributes
                        If oAtt.Name = "success" Then
                            lRet = oAtt.Value.Trim().ToUpper = "TRUE"
                        End If
                    Next

                    If lRet = False Then
                        ErrorDescription = "Errore di stampa."
                    Else
                        ' If printerStatus is absent or shorter than five characters, the
                        ' exception is swallowed and the success attribute alone decides.
                        Try
                            cPrinterStatus = oDoc.GetElementsByTagName("printerStatus", "").Item(0).InnerText
                            If cPrinterStatus.Substring(3, 1) = "1" AndAlso cPrinterStatus.Substring(4, 1) = "0" Then
                                lRet = True
                            Else
                                lRet = False
                                Me.InitErrorFromStatus(cPrinterStatus)
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception
                    lRet = False
                    ErrorDescription = "Errore di comunicazione con la stampante."
                End Try
            Else
                lRet = False
                ErrorDescription = "Errore di comunicazione con la stampante."
            End If
        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante la chiusura dello scontrino."
        Finally
            nIndexPagamenti = 0
            nIndexRigheDescrittive = 0
            lNonFiscale = False
            lFattura = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Chooses ErrorDescription from a status string. A first character of 3 always gives the
    ''' offline message; otherwise the fourth character selects the message, so 20030 gives the
    ''' payment-in-progress text. A fourth character of 1, or any value not listed, leaves
    ''' ErrorDescription and ErrorNumber as they were.
    ''' </summary>
    Private Sub InitErrorFromStatus(cStatus As String)
        Dim parErr As String = cStatus.Substring(3, 1)
        If cStatus.Substring(0, 1) = "3" Then
            ErrorDescription = "Stampante offline. Fine carta o coperchio aperto."
        ElseIf parErr = "0" Then
            ErrorDescription = "Scontrino fiscale, nota di credito o fattura diretta aperta."
        ElseIf parErr = "2" Then
            ErrorDescription = "Scontrino non fiscale aperto"
        ElseIf parErr = "3" Then
            ErrorDescription = "Pagamento in corso. (Scontrino fiscale, nota di credito o fattura diretta aperta)"
        ElseIf parErr = "4" Then
            ErrorDescription = "Errore ultimo comando ESC/POS"
        ElseIf parErr = "5" Then
            ErrorDescription = "Scontrino fiscale, nota di credito o fattura diretta in negativo"
        ElseIf parErr = "6" Then
            ErrorDescription = "Errore ultimo comando ESC/POS (documento non fiscale aperto)"
        ElseIf parErr = "7" Then
            ErrorDescription = "Attesa chiusura scontrino fiscale, nota di credito o fattura diretta modalita JAVA-UPOS"
        ElseIf parErr = "8" Then
            ErrorDescription = "Documento fiscale (fattura libera o diretta) aperto"
        ElseIf parErr = "9" Then
            ErrorDescription = "Nota di credito aperta"
        ElseIf parErr = "A" Then
            ErrorDescription = "Titolo Aperto"
        ElseIf parErr = "B" Then
            ErrorDescription = "Titolo Chiuso"
        End If
    End Sub

    ''' <summary>
    ''' Sends resetPrinter immediately instead of editing the pending document, and returns True
    ''' whatever the reply. oXmlDoc stays as it is until the next opening call replaces it.
    ''' </summary>
    Public Function AnnullaScontrino(IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
        Try
            Dim dDateTime As Date = Date.Now

            Dim cResponse As String = Me.SendReceive("<resetPrinter operator='1'/>")

            WriteLogEpsonTcp("AnnullaScontrino", dDateTime, Date.Now)

            Dim oDoc As New System.Xml.XmlDocument()

            oDoc.LoadXml(cResponse)
            Dim lRet As Boolean = oDoc.GetElementsByTagName("response").Item(0).Attributes("success").Value.ToString().Trim().ToUpper() = "TRUE"
        Catch ex As Exception

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Appends a printRecItem to the open receipt with quantity 1, the amount as unitPrice and
    ''' cReparto as department. The amount is formatted by Decimal.ToString in the current culture.
    ''' If no receipt is open, the lookup finds nothing, AppendChild throws, and the method returns
    ''' False.
    ''' </summary>
    Public Function RigaVenditaRepartoFiscale(IdDoc As Long, IdVend As Long, cReparto As String, Descrizione As String, Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim lRet As Boolean = False
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            ' This overload locates the receipt by XPath through oXmlManager, while the other line
            ' methods use GetElementsByTagName. Both reach the same printerFiscalReceipt under
            ' s:Body.
            Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.DocumentElement.SelectSingleNode("//s:Body/printerFiscalReceipt", Me.oXmlManager)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printRecItem", "")

            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("description")
            oAtt.Value = cDesc
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("quantity")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("unitPrice")
            oAtt.Value = Importo.ToString
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("department")
            oAtt.Value = cReparto
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("justification")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oBody.AppendChild(oNode)

            lRet = True

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'aggiunta della riga allo scontrino."
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Builds the same printRecItem as the five-argument overload, but finds the receipt by tag
    ''' name.
    ''' </summary>
    Public Function RigaVenditaRepartoFiscale(IdDoc As Long, IdVend As Long, cReparto As String, Descrizione As String, Importo As Decimal, Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        Dim lRet As Boolean = False
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printRecItem", "")

            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("description")
            oAtt.Value = cDesc
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("quantity")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("unitPrice")
            oAtt.Value = Importo.ToString
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("department")
            oAtt.Value = cReparto
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("justification")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oBody.AppendChild(oNode)

            lRet = True

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'aggiunta della riga allo scontrino."
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Adds a printRecItemAdjustment with adjustmentType 0 and the given amount to the open
    ''' receipt. It fails with False when no receipt is open.
    ''' </summary>
    Public Function RigaScontoRepartoFiscale(IdDoc As Long, IdVend As Long, cReparto As String, Descrizione As String, ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
        Dim lRet As Boolean = False
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printRecItemAdjustment", "")

            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("description")
            oAtt.Value = cDesc
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("adjustmentType")
            oAtt.Value = "0"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("amount")
            oAtt.Value = ImportoSconto.ToString
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("justification")
            oAtt.Value = "2"
            oNode.Attributes.Append(oAtt)

            oBody.AppendChild(oNode)

            lRet = True

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'aggiunta della riga allo scontrino."
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Adds a printRecTotal to the open receipt. Cash, Check and CreditCard map to paymentType 0, 1
    ''' and 2, and Prepaid and Ticket both map to 3. Each mapped type sets index to 1. A type not
    ''' listed leaves paymentType empty and index at its current value, which is 0 in a fresh
    ''' document.
    ''' </summary>
    Public Function RigaPagamento(IdDoc As Long, IdPag As Long, Descrizione As String, Importo As Decimal, TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
        Dim lRet As Boolean = False
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printRecTotal", "")

            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("description")
            oAtt.Value = cDesc
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("payment")
            oAtt.Value = Importo.ToString
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("paymentType")
            Select Case TypePayment
                Case IPrinterFiscale.DefTypePayment.Cash
                    '0 Cash
                    oAtt.Value = "0"
                    nIndexPagamenti = 1
                Case IPrinterFiscale.DefTypePayment.Check
                    '1 Check
                    oAtt.Value = "1"
                    nIndexPagamenti = 1
                Case IPrinterFiscale.DefTypePayment.CreditCard
                    '2 Credit
                    oAtt.Value = "2"
                    nIndexPagamenti = 1
                Case IPrinterFiscale.DefTypePayment.Prepaid
                    '3 Post-payment
                    oAtt.Value = "3"
                    nIndexPagamenti = 1
                Case IPrinterFiscale.DefTypePayment.Ticket
                    '3 Post-payment
                    oAtt.Value = "3"
                    nIndexPagamenti = 1
            End Select
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("index")
            oAtt.Value = Me.nIndexPagamenti.ToString()
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("justification")
            oAtt.Value = "2"
            oNode.Attributes.Append(oAtt)

            oBody.AppendChild(oNode)

            lRet = True

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'aggiunta del pagamento allo scontrino."
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Invoices get no barcode: with lFattura set, the method returns True without touching the
    ''' document. Otherwise the printBarCode goes under printerNonFiscal when lNonFiscale is set,
    ''' and under printerFiscalReceipt when it is not.
    ''' </summary>
    Public Function RigaBarCode(IdDoc As Long, IdVend As Long, Tipo As Integer, BarCode As String, CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
        Dim lRet As Boolean = False

        If lFattura Then
            lRet = True
        Else
            Try
                Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName(IIf(lNonFiscale = False, "printerFiscalReceipt", "printerNonFiscal")).Item(0)

                If Me.lFattura Then
                    oBody = Me.oXmlDoc.GetElementsByTagName("printerFiscalDocument").Item(0)
                ElseIf Me.lNonFiscale Then
                    oBody = Me.oXmlDoc.GetElementsByTagName("printerNonFiscal").Item(0)
                Else
                    oBody = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)
                End If


                Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printBarCode", "")

                Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
                oAtt.Value = "1"
                oNode.Attributes.Append(oAtt)

                oAtt = Me.oXmlDoc.CreateAttribute("position")
                oAtt.Value = "2"
                oNode.Attributes.Append(oAtt)

                oAtt = Me.oXmlDoc.CreateAttribute("width")
                ' Width is 1 only for Tipo 4 with a code of 16 or more characters. A 16-character
                ' Tipo 4 code gets 1, a 15-character one gets 2, and every other Tipo gets 2.
                If Tipo = 4 Then
                    If BarCode.Length >= 16 Then
                        oAtt.Value = "1"
                    Else
                        oAtt.Value = "2"
                    End If
                Else
                    oAtt.Value = "2"
                End If
                oNode.Attributes.Append(oAtt)

                oAtt = Me.oXmlDoc.CreateAttribute("height")
                oAtt.Value = "50"
                ' Tipo 73 is the only special case for height and code type: it gets 120 and
                ' CODE128, while every other Tipo gets 50 and CODE39.
                If Tipo = 73 Then
                    oAtt.Value = "120"
                End If
                oNode.Attributes.Append(oAtt)

                oAtt = Me.oXmlDoc.CreateAttribute("hRIPosition")
                ' With CodiceVisibile the readable text position is 2; without it, 0.
                oAtt.Value = IIf(CodiceVisibile, "2", "0")
                oNode.Attributes.Append(oAtt)

                oAtt = Me.oXmlDoc.CreateAttribute("hRIFont")
                oAtt.Value = "0"
                oNode.Attributes.Append(oAtt)

                oAtt = Me.oXmlDoc.CreateAttribute("codeType")
                oAtt.Value = "CODE39"
                If Tipo = 73 Then
                    oAtt.Value = "CODE128"
                End If
                oNode.Attributes.Append(oAtt)

                Dim oAttCode As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("code")
                ' This test reads the codeType just set, so it is true exactly when Tipo is 73.
                ' That code is sent with {A placed in front of it.
                If oAtt.Value = "CODE128" Then
                    oAttCode.Value = "{A" & BarCode
                Else
                    oAttCode.Value = BarCode
                End If
                oNode.Attributes.Append(oAttCode)

                oBody.AppendChild(oNode)

                lRet = True

            Catch ex As Exception
                lRet = False
                ErrorDescription = "Errore durante l'aggiunta del barcode allo scontrino."
            End Try
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Adds a printRecMessage of messageType 4 to the open receipt. NotaDiCredito uses it for its
    ''' heading line.
    ''' </summary>
    Public Function RigaVenditaAggiuntiva(IdDoc As Long, IdVend As Long, Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
        Dim lRet As Boolean = False
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printRecMessage", "")

            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("messageType")
            oAtt.Value = "4"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("message")
            oAtt.Value = cDesc
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("justification")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oBody.AppendChild(oNode)

            lRet = True

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'aggiunta della riga descrittiva allo scontrino."
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Lays out a 39-character line: the description cut or padded to 29, then the amount formatted
    ''' as #,##0.00 in the current culture and right-aligned in 10. Acqua with 2.5 in a culture
    ''' using the dot gives Acqua, 24 spaces, 6 spaces and 2.50. PadLeft does not cut, so amounts
    ''' longer than 10 characters make the line longer. An exception returns the Function default,
    ''' False.
    ''' </summary>
    Public Function RigaVenditaAggiuntivaValorizzata(IdDoc As Long, IdVend As Long, Descrizione As String, Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            If cDesc.Length > 29 Then
                cDesc = cDesc.Substring(0, 29) & Format(Importo, "#,##0.00").PadLeft(10)
            Else
                cDesc = cDesc.PadRight(29) & Format(Importo, "#,##0.00").PadLeft(10)
            End If

            Return Me.RigaVenditaAggiuntiva(IdDoc, IdVend, cDesc)
        Catch ex As Exception
            ErrorDescription = "Errore durante l'aggiunta della riga descrittiva allo scontrino."
        End Try
    End Function

    ''' <summary>
    ''' No cut is sent to the printer. Both cut methods only report success.
    ''' </summary>
    Public Function TaglioParziale(IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
        Return True
    End Function

    Public Function TaglioTotale(IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
        Return True
    End Function
    ''' <summary>
    ''' Starts a free invoice. It resets the pending document, sets lFattura so that line methods
    ''' target printerFiscalDocument, and adds beginFiscalDocument with the total amount and
    ''' documentType freeInvoice. lFattura is set before the Try, so it stays set even if node
    ''' creation fails.
    ''' </summary>
    Public Function ApriFattura(IdDoc As Long, Importo As Decimal, Idfattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
        Dim lRet As Boolean = True

        Me.CreaXmlDoc()

        Me.lFattura = True

        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printerFiscalDocument", "")

            Me.oXmlDoc.GetElementsByTagName("s:Body").Item(0).AppendChild(oRoot)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "beginFiscalDocument", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)
            oAtt = Me.oXmlDoc.CreateAttribute("documentAmount")
            oAtt.Value = Importo.ToString
            oNode.Attributes.Append(oAtt)
            oAtt = Me.oXmlDoc.CreateAttribute("documentType")
            oAtt.Value = "freeInvoice"
            oNode.Attributes.Append(oAtt)
            oRoot.AppendChild(oNode)
        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'apertura della fattura"
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Follows the same send-and-judge sequence as ChiudiScontrino, with endFiscalDocument and
    ''' operationType 0 closing printerFiscalDocument. The flags are reset in Finally on every path.
    ''' </summary>
    Public Function ChiudiFattura(IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
        Dim lRet As Boolean = False

        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalDocument").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "endFiscalDocument", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)


            oAtt = Me.oXmlDoc.CreateAttribute("operationType")
            oAtt.Value = "0"
            oNode.Attributes.Append(oAtt)

            oRoot.AppendChild(oNode)

            Dim cRet As String = Me.SendDocument()

            If cRet.Trim <> "" Then
                Try
                    Dim oDoc As New System.Xml.XmlDocument

                    oDoc.LoadXml(cRet)

                    Dim oNodeResp As System.Xml.XmlNode = oDoc.GetElementsByTagName("response").Item(0)

                    Dim cPrinterStatus As Object = ""

                    For Each oAtt In oNodeResp.Attributes
                        If oAtt.Name = "success" Then
                            lRet = oAtt.Value.Trim().ToUpper = "TRUE"
                        End If
                    Next

                    If lRet = False Then
                        ErrorDescription = "Errore di stampa."
                    Else
                        Try
                            ' cPrinterStatus is declared as Object, so Substring is resolved by
                            ' late binding at run time.
                            cPrinterStatus = oDoc.GetElementsByTagName("printerStatus", "").Item(0).InnerText
                            If cPrinterStatus.Substring(3, 1) = "1" AndAlso cPrinterStatus.Substring(4, 1) = "0" Then
                                lRet = True
                            Else
                                lRet = False
                                Me.InitErrorFromStatus(cPrinterStatus)
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception
                    lRet = False
                    ErrorDescription = "Errore di comunicazione con la stampante."
                End Try
            Else
                lRet = False
                ErrorDescription = "Errore di comunicazione con la stampante."
            End If
        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante la chiusura dello scontrino."
        Finally
            nIndexPagamenti = 0
            nIndexRigheDescrittive = 0
            lNonFiscale = False
            lFattura = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Opens a credit note as a printerFiscalReceipt root with no beginFiscalReceipt child. It then
    ''' writes PRATICA DI RESO and the case number as the first message line. lRet reflects only
    ''' whether the root could be added.
    ''' </summary>
    Public Function NotaDiCredito(IdDoc As Long, IdVend As Long, NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
        Dim lRet As Boolean = True

        Me.CreaXmlDoc()

        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printerFiscalReceipt", "")

            Me.oXmlDoc.GetElementsByTagName("s:Body").Item(0).AppendChild(oRoot)

            Me.RigaVenditaAggiuntiva(IdDoc, IdVend, "PRATICA DI RESO " & NumeroPratica)

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'apertura dello scontrino"
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Adds a zero Cash payment before closing, so the document ends with a printRecTotal of 0,
    ''' paymentType 0 and index 1. It then appends endFiscalReceipt, sends, and judges the reply as
    ''' ChiudiScontrino does. The reply check overwrites the result of the payment step.
    ''' </summary>
    Public Function ChiudiNotaDiCredito(IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
        Dim lRet As Boolean = False

        lRet = Me.RigaPagamento(IdDoc, 0, "", 0, IPrinterFiscale.DefTypePayment.Cash)

        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "endFiscalReceipt", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)
            oRoot.AppendChild(oNode)

            Dim cRet As String = Me.SendDocument()

            If cRet.Trim <> "" Then
                Try
                    Dim oDoc As New System.Xml.XmlDocument

                    oDoc.LoadXml(cRet)

                    Dim oNodeResp As System.Xml.XmlNode = oDoc.GetElementsByTagName("response").Item(0)

                    Dim cPrinterStatus As Object = ""

                    For Each oAtt In oNodeResp.Attributes
                        If oAtt.Name = "success" Then
                            lRet = oAtt.Value.Trim().ToUpper = "TRUE"
                        End If
                    Next

                    If lRet = False Then
                        ErrorDescription = "Errore di stampa."
                    Else
                        Try
                            cPrinterStatus = oDoc.GetElementsByTagName("printerStatus", "").Item(0).InnerText
                            If cPrinterStatus.Substring(3, 1) = "1" AndAlso cPrinterStatus.Substring(4, 1) = "0" Then
                                lRet = True
                            Else
                                lRet = False
                                Me.InitErrorFromStatus(cPrinterStatus)
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception
                    lRet = False
                    ErrorDescription = "Errore di comunicazione con la stampante."
                End Try
            Else
                lRet = False
                ErrorDescription = "Errore di comunicazione con la stampante."
            End If
        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante la chiusura della nota di credito/pratica di reso."
        Finally
            Me.nIndexPagamenti = 0
            Me.nIndexRigheDescrittive = 0
            Me.lNonFiscale = False
            Me.lFattura = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Adds a printRecRefund with the given quantity and unit price to the open receipt, such as
    ''' the one NotaDiCredito started. It fails with False when no receipt is open.
    ''' </summary>
    Public Function Reso(IdDoc As Long, IdVend As Long, cReparto As String, Descrizione As String, Importo As Decimal, Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
        Dim lRet As Boolean = False
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName("printerFiscalReceipt").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printRecRefund", "")

            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("description")
            oAtt.Value = cDesc
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("quantity")
            oAtt.Value = Quantita.ToString
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("unitPrice")
            oAtt.Value = Importo.ToString
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("department")
            oAtt.Value = cReparto
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("justification")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oBody.AppendChild(oNode)

            lRet = True

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'aggiunta della riga alla nota di credito/pratica di reso."
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Starts a non-fiscal document. It resets the pending document, sets lNonFiscale, and adds
    ''' printerNonFiscal with beginNonFiscal. Lines are added through DocNonFiscaleRIGA,
    ''' DocNonFiscaleRIGA_VALORIZZATA, RigaBarCode and RigaImage until DocNonFiscaleCLOSE sends it.
    ''' </summary>
    Public Function DocNonFiscaleOPEN(IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
        Dim lRet As Boolean = True

        Me.CreaXmlDoc()

        Me.lNonFiscale = True
        Try
            Dim oRoot As System.Xml.XmlNode = oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printerNonFiscal", "")

            oXmlDoc.GetElementsByTagName("s:Body").Item(0).AppendChild(oRoot)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "beginNonFiscal", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oRoot.AppendChild(oNode)
        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'apertura del documento non fiscale"
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' No header is added; the method only reports success.
    ''' </summary>
    Public Function DocNonFiscaleINTESTAZIONE(IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
        Return True
    End Function

    ''' <summary>
    ''' With lFattura set, the line becomes a printFiscalDocumentLine with a documentLine attribute
    ''' under printerFiscalDocument. Otherwise it becomes a printNormal with a data attribute under
    ''' printerNonFiscal. When neither document is open, the parent lookup returns Nothing,
    ''' AppendChild throws, and the method returns False.
    ''' </summary>
    Public Function DocNonFiscaleRIGA(IdDoc As Long, IdVend As Long, Descrizione As String, Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
        Dim lRet As Boolean = False
        Try
            Dim cDesc As String = Me.ValidCharsDescr(Descrizione)

            Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName(IIf(lFattura = False, "printerNonFiscal", "printerFiscalDocument")).Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, IIf(lFattura = False, "printNormal", "printFiscalDocumentLine"), "")

            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute("font")
            ' Normal through Length42 map to font values 1 to 6. A value not listed leaves the
            ' font attribute empty.
            Select Case Font
                Case IPrinterFiscale.TypeFont.Normal
                    oAtt.Value = "1"
                Case IPrinterFiscale.TypeFont.Bold
                    oAtt.Value = "2"
                Case IPrinterFiscale.TypeFont.DoubleHeight
                    oAtt.Value = "3"
                Case IPrinterFiscale.TypeFont.DoubleWidth
                    oAtt.Value = "4"
                Case IPrinterFiscale.TypeFont.Italian
                    oAtt.Value = "5"
                Case IPrinterFiscale.TypeFont.Length42
                    oAtt.Value = "6"
            End Select
            oNode.Attributes.Append(oAtt)

            oAtt = Me.oXmlDoc.CreateAttribute(IIf(lFattura = False, "data", "documentLine"))
            oAtt.Value = cDesc
            oNode.Attributes.Append(oAtt)

            oBody.AppendChild(oNode)

            lRet = True

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'aggiunta della riga descrittiva al documento."
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Builds a 40-character line. A description of 30 or more characters is cut to 29 plus a
    ''' space, and a shorter one is padded to 30. The amount then follows, formatted as #,##0.00 and
    ''' right-aligned in 10. Totale with 12.5 in a culture using the dot gives Totale, 24 spaces, 5
    ''' spaces and 12.50.
    ''' </summary>
    Public Function DocNonFiscaleRIGA_VALORIZZATA(IdDoc As Long, IdVend As Long, cDesc As String, Importo As Decimal, Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
        Dim cFont As String = Font

        Dim cImporto As String = Format(Importo, "#,##0.00").PadLeft(10)

        cDesc = Me.ValidCharsDescr(cDesc)

        If cDesc.Length >= 30 Then
            cDesc = cDesc.Substring(0, 29) & " "
        Else
            cDesc = cDesc.PadRight(30)
        End If

        cDesc &= cImporto

        ' This second pass cannot change the length, because ValidCharsDescr always returns a
        ' string as long as its input.
        cDesc = Me.ValidCharsDescr(cDesc)

        Return Me.DocNonFiscaleRIGA(IdDoc, IdVend, cDesc, Font)
    End Function

    ''' <summary>
    ''' Appends endNonFiscal, posts the document, and judges the reply the same way as
    ''' ChiudiScontrino. The flags are then reset in Finally on every path.
    ''' </summary>
    Public Function DocNonFiscaleCLOSE(IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
        Dim lRet As Boolean = False

        Try
            Dim oRoot As System.Xml.XmlNode = oXmlDoc.GetElementsByTagName("printerNonFiscal").Item(0)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "endNonFiscal", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oRoot.AppendChild(oNode)

            Dim cRet As String = Me.SendDocument()

            If cRet.Trim <> "" Then
                Try
                    Dim oDoc As New System.Xml.XmlDocument

                    oDoc.LoadXml(cRet)

                    Dim oNodeResp As System.Xml.XmlNode = oDoc.GetElementsByTagName("response").Item(0)

                    Dim cPrinterStatus As Object = ""

                    For Each oAtt In oNodeResp.Attributes
                        If oAtt.Name = "success" Then
                            lRet = oAtt.Value.Trim().ToUpper = "TRUE"
                        End If
                    Next

                    If lRet = False Then
                        ErrorDescription = "Errore di stampa."
                    Else
                        Try
                            cPrinterStatus = oDoc.GetElementsByTagName("printerStatus", "").Item(0).InnerText
                            If cPrinterStatus.Substring(3, 1) = "1" AndAlso cPrinterStatus.Substring(4, 1) = "0" Then
                                lRet = True
                            Else
                                lRet = False
                                Me.InitErrorFromStatus(cPrinterStatus)
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception
                    lRet = False
                    ErrorDescription = "Errore di comunicazione con la stampante."
                End Try
            Else
                lRet = False
                ErrorDescription = "Errore di comunicazione con la stampante."
            End If
        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante la chiusura della nota di credito/pratica di reso."
        Finally
            nIndexPagamenti = 0
            nIndexRigheDescrittive = 0
            Me.lNonFiscale = False
            Me.lFattura = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Sends a printXReport immediately as its own printerFiscalReport document, which replaces any
    ''' pending document. Only the success attribute is checked, and no printerStatus test follows.
    ''' </summary>
    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
        Dim lRet As Boolean = True

        Me.CreaXmlDoc()

        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printerFiscalReport", "")

            Me.oXmlDoc.GetElementsByTagName("s:Body").Item(0).AppendChild(oRoot)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printXReport", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oRoot.AppendChild(oNode)

            Dim cRet As String = Me.SendDocument()

            If cRet.Trim <> "" Then
                Try
                    Dim oDoc As New System.Xml.XmlDocument

                    oDoc.LoadXml(cRet)

                    Dim oNodeResp As System.Xml.XmlNode = oDoc.GetElementsByTagName("response").Item(0)

                    For Each oAtt In oNodeResp.Attributes
                        If oAtt.Name = "success" Then
                            lRet = oAtt.Value.Trim().ToUpper = "TRUE"
                        End If
                    Next

                    If lRet = False Then
                        ErrorDescription = "Errore di stampa."
                    End If

                Catch ex As Exception
                    lRet = False
                    ErrorDescription = "Errore di comunicazione con la stampante."
                End Try
            Else
                lRet = False
                ErrorDescription = "Errore di comunicazione con la stampante."
            End If

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'apertura dello scontrino"
        End Try

        Return lRet
    End Function

    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
        Return True
    End Function

    ''' <summary>
    ''' Works like LeggiReparti, except that the report element is printXZReport. Any document built
    ''' but not yet closed is discarded by CreaXmlDoc.
    ''' </summary>
    Public Function ChiusuraGiornata(Optional Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
        Dim lRet As Boolean = True

        Me.CreaXmlDoc()

        Try
            Dim oRoot As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printerFiscalReport", "")

            Me.oXmlDoc.GetElementsByTagName("s:Body").Item(0).AppendChild(oRoot)

            Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printXZReport", "")
            Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
            oAtt.Value = "1"
            oNode.Attributes.Append(oAtt)

            oRoot.AppendChild(oNode)

            Dim cRet As String = Me.SendDocument()

            If cRet.Trim <> "" Then
                Try
                    Dim oDoc As New System.Xml.XmlDocument

                    oDoc.LoadXml(cRet)

                    Dim oNodeResp As System.Xml.XmlNode = oDoc.GetElementsByTagName("response").Item(0)

                    For Each oAtt In oNodeResp.Attributes
                        If oAtt.Name = "success" Then
                            lRet = oAtt.Value.Trim().ToUpper = "TRUE"
                        End If
                    Next

                    If lRet = False Then
                        ErrorDescription = "Errore di stampa."
                    End If

                Catch ex As Exception
                    lRet = False
                    ErrorDescription = "Errore di comunicazione con la stampante."
                End Try
            Else
                lRet = False
                ErrorDescription = "Errore di comunicazione con la stampante."
            End If

        Catch ex As Exception
            lRet = False
            ErrorDescription = "Errore durante l'apertura dello scontrino"
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Sends queryContent with dataType 5 and the two dates as markers formatted by
    ''' GetStringDateTime. The result is the success attribute of the reply. An empty reply makes
    ''' LoadXml throw to the caller.
    ''' </summary>
    Public Function StampaChiusuraPeriodo(dStart As Date, dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo

        Dim dDateTime As Date = Date.Now

        Dim cResponse As String = Me.SendReceive(String.Format("<queryContent operator='' dataType='5' fromMarker='{0}' toMarker='{1}'/>", Me.GetStringDateTime(dStart), Me.GetStringDateTime(dStop)))

        WriteLogEpsonTcp("StampaChiusuraPeriodo", dDateTime, Date.Now)

        Dim oDoc As New System.Xml.XmlDocument()

        oDoc.LoadXml(cResponse)
        Dim lRet As Boolean = oDoc.GetElementsByTagName("response").Item(0).Attributes("success").Value.ToString().Trim().ToUpper() = "TRUE"

        Dim oList As System.Xml.XmlNodeList = oDoc.GetElementsByTagName("printerStatus")

        Dim cFpStatus As String = ""

        If Not oList Is Nothing AndAlso oList.Count > 0 Then
            cFpStatus = oList.Item(0).InnerText
        Else
            oList = oDoc.GetElementsByTagName("fpStatus")

            If Not oList Is Nothing AndAlso oList.Count > 0 Then
                cFpStatus = oList.Item(0).InnerText
            End If
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Identical to StampaChiusuraPeriodo except that dataType is 0.
    ''' </summary>
    Public Function StampaGiornalePeriodo(dStart As Date, dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo

        Dim dDateTime As Date = Date.Now

        Dim cResponse As String = Me.SendReceive(String.Format("<queryContent operator='' dataType='0' fromMarker='{0}' toMarker='{1}'/>", Me.GetStringDateTime(dStart), Me.GetStringDateTime(dStop)))

        WriteLogEpsonTcp("StampaGiornalePeriodo", dDateTime, Date.Now)

        Dim oDoc As New System.Xml.XmlDocument()

        oDoc.LoadXml(cResponse)
        Dim lRet As Boolean = oDoc.GetElementsByTagName("response").Item(0).Attributes("success").Value.ToString().Trim().ToUpper() = "TRUE"

        Dim oList As System.Xml.XmlNodeList = oDoc.GetElementsByTagName("printerStatus")

        Dim cFpStatus As String = ""

        If Not oList Is Nothing AndAlso oList.Count > 0 Then
            cFpStatus = oList.Item(0).InnerText
        Else
            oList = oDoc.GetElementsByTagName("fpStatus")

            If Not oList Is Nothing AndAlso oList.Count > 0 Then
                cFpStatus = oList.Item(0).InnerText
            End If
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Formats a date as ddMMyy: day and month padded to two digits, then the last two digits of
    ''' the four-digit year. Day 5 of month 9 therefore starts with 0509, and the time of day is
    ''' dropped.
    ''' </summary>
    Private Function GetStringDateTime(dDate As Date) As String
        Return dDate.Day.ToString("00") & dDate.Month.ToString("00") & dDate.Year.ToString("0000").Substring(2, 2)
    End Function

    Public Function WriteLog(IdDoc As Long, IdVend As Long, IdPag As Long, Value As Decimal, IdPrinter As Long, FunctionName As String, Params As String, Log As String, Response As String) As Boolean Implements IPrinterFiscale.WriteLog

    End Function

    ''' <summary>
    ''' When cCpuRel allows it, saves the image as BMP, base64-encodes it without line breaks, and
    ''' adds it as the text of a printGraphicCoupon with graphicFormat B. The parent is
    ''' printerFiscalDocument for invoices and printerNonFiscal otherwise. During a fiscal receipt
    ''' the lookup returns Nothing and the method returns False.
    ''' </summary>
    Public Function RigaImage(IdDoc As Long, Image As System.Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage
        Dim lRet As Boolean = False

        Dim lPrintImage As Boolean = False

        Dim nCpuMajor As Integer = 0
        Dim nCpuMinor As Integer = 0

        ' Images are printed only when cCpuRel has the form major.minor and is later than
        ' 4.12. For example, "4.13" and "5.0" qualify, but "4.9" does not. cCpuRel is set only by
        ' CheckStatus, so until CheckStatus has read it, this method adds nothing and returns
        ' False.
        If Not Me.cCpuRel Is Nothing AndAlso Me.cCpuRel.Trim <> "" AndAlso Me.cCpuRel.Contains(".") AndAlso Integer.TryParse(Me.cCpuRel.Split("."c)(0), nCpuMajor) AndAlso Integer.TryParse(Me.cCpuRel.Split("."c)(1), nCpuMinor) AndAlso (nCpuMajor > 4 OrElse (nCpuMajor = 4 AndAlso nCpuMinor > 12)) Then
            lPrintImage = True
        End If

        If lPrintImage Then
            Try
                Dim oBody As System.Xml.XmlNode = Me.oXmlDoc.GetElementsByTagName(IIf(lFattura = False, "printerNonFiscal", "printerFiscalDocument")).Item(0)

                Dim oNode As System.Xml.XmlNode = Me.oXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, "printGraphicCoupon", "")

                Dim oAtt As System.Xml.XmlAttribute = Me.oXmlDoc.CreateAttribute("operator")
                oAtt.Value = "1"
                oNode.Attributes.Append(oAtt)

                oAtt = Me.oXmlDoc.CreateAttribute("graphicFormat")
                oAtt.Value = "B"
                oNode.Attributes.Append(oAtt)

                ' The stream is read only through ToArray, which copies the whole buffer whatever
                ' the current position is.
                Dim Stream As New IO.MemoryStream()

                Image.Save(Stream, System.Drawing.Imaging.ImageFormat.Bmp)

                Dim cImage As String = Convert.ToBase64String(Stream.ToArray(), Base64FormattingOptions.None)

                oNode.InnerText = cImage

                oBody.AppendChild(oNode)

                lRet = True

            Catch ex As Exception
                lRet = False
                ErrorDescription = "Errore durante l'aggiunta della riga descrittiva allo scontrino."
            End Try
        End If
        Return lRet
    End Function
End Class
