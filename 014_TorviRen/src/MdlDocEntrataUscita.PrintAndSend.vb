' Reports progress of a sales-unloading run to a wait form, prints warehouse documents and sends
' them by email, and runs an inventory print class found in DLLs. The Capture handlers all pass
' their text to SetMessageoFormWaitScaricoInventario, which writes to the shared
' oFormWaitScaricoInventario and moves the update onto the form's UI thread when needed.
' PrintDocMagazzino loads four result sets into a report and then either shows a preview or hands
' the PDF path to SendDoc. Both SendDoc overloads read SMTP settings for the document type from
' TIPDOC_SEND_MAIL. MustSendDoc runs the same existence check without sending anything.
Partial Public Module MdlDocEntrataUscita

    ''' <summary>
    ''' Each Capture handler passes a fixed status text with an empty title, so the wait form keeps
    ''' its current title. Only the row-update and movement handlers read anything from oScarico.
    ''' </summary>
    Private Sub CaptureStartAnalisiVendite(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
        SetMessageoFormWaitScaricoInventario("Analisi Vendite...", "")
    End Sub
    Private Sub CaptureStartAnalisiComponenti(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
        SetMessageoFormWaitScaricoInventario("Analisi Componenti...", "")
    End Sub
    Private Sub CaptureEndPrepareVendite(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
        SetMessageoFormWaitScaricoInventario("Fine Preparazione Vendite...", "")
    End Sub
    Private Sub CaptureEndAnalisiVendite(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
        SetMessageoFormWaitScaricoInventario("Fine Analisi Vendite...", "")
    End Sub
    Private Sub CaptureEndAnalisiComponenti(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
        SetMessageoFormWaitScaricoInventario("Fine Analisi Componenti...", "")
    End Sub
    Private Sub CaptureRigaDiVenditaUpdated(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
        ' ProgrScarico and CountScarico are appended with single spaces, so 3 and 120 show as
        ' "Aggiornamento Vendite...3 120".
        SetMessageoFormWaitScaricoInventario("Aggiornamento Vendite..." & oScarico.ProgrScarico.ToString & " " & oScarico.CountScarico.ToString, "")
    End Sub
    ''' <summary>
    ''' nRecordCount is accepted but does not appear in the message.
    ''' </summary>
    Private Sub CaptureEndQueryVendite(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, nRecordCount As Long)
        SetMessageoFormWaitScaricoInventario("Fine Lettura Vendite...", "")
    End Sub
    Private Sub CaptureMovimentoScaricoCreated(oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, nIdMov As Long)
        ' The movement id is appended as well, so 3, 120 and 4567 show as "Creazione Movimento...3
        ' 120 4567".
        SetMessageoFormWaitScaricoInventario("Creazione Movimento..." & oScarico.ProgrScarico.ToString & " " & oScarico.CountScarico.ToString & " " & nIdMov.ToString, "")
    End Sub
    ''' <summary>
    ''' Does nothing while the wait form is Nothing. When called off the UI thread, it runs again on
    ''' the form's thread through a delegate.
    ''' </summary>
    Private Sub SetMessageoFormWaitScaricoInventario(Message As String, Title As String)
        If Not oFormWaitScaricoInventario Is Nothing Then
            If oFormWaitScaricoInventario.InvokeRequired Then
                Dim d As New DelegateSetMessageoFormWaitScaricoInventario(AddressOf SetMessageoFormWaitScaricoInventario)
                ' Invoke is synchronous, so the worker thread waits until the form has been
                ' updated. The call re-enters this method on the UI thread, where InvokeRequired
                ' is False and the Else branch runs.
                oFormWaitScaricoInventario.Invoke(d, New Object() {Message, Title})
            Else
                ' A blank or whitespace-only title leaves the existing title in place. Title must
                ' not be Nothing, because Trim is called on it.
                If Title.Trim <> "" Then
                    oFormWaitScaricoInventario.Title = Title
                End If
                oFormWaitScaricoInventario.Message = Message
                ' Refresh repaints right away, and DoEvents processes pending messages, so the
                ' text shows even if the long job runs on the UI thread.
                oFormWaitScaricoInventario.Refresh()
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the document's DATA_INS, or Date.MinValue when no row is found or the value is null.
    ''' </summary>
    Private Function GetDataDocInventarioProvvisorio(IdDoc As Long, Connection As Priradex.Data.IConnection) As Date
        Dim oData As Object = Date.MinValue
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("select DATA_INS from V_DOCUMENTI where IDDOC = :pIDDOC")
        Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(strSQL.ToString, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
        If (Not rs.EOF) AndAlso (Not rs.Fields("data_ins").IsNull) Then
            oData = rs.Fields("data_ins").Value
        End If
        rs.Close()
        Return CDate(oData)
    End Function

#Region ":  PRINT DOCUMENTO MAGAZZINO  :"
    Public Function PrintDocMag(ByVal Connection As Priradex.Data.IConnection, ByVal nIdDoc As Long, ByVal cFilePdfDest As String) As Boolean
    End Function
    ''' <summary>
    ''' Loads header, lines, VAT totals and due dates for one document, all filtered by :pIDDOC. It
    ''' binds them to the layout reportDocMag.xml in the startup folder. The result is True on the
    ''' preview path, or the SendDoc result when a PDF path is given.
    ''' </summary>
    Public Function PrintDocMagazzino(ByVal Connection As Priradex.Data.IConnection, ByVal nIdDoc As Long, ByVal cFilePdfDest As String) As Boolean
        Dim oPrintDocument As New daReport.DaPrintDocument
        Dim oRet As Boolean = True

        Dim rsDoc As Priradex.Data.IRecordSet = Connection.ExecuteQuery(GetQueryDocumenti, New Priradex.Data.clsParameters(":pIDDOC", nIdDoc))
        Dim dtDoc As DataTable = rsDoc

        Dim rsArt As Priradex.Data.IRecordSet = Connection.ExecuteQuery(GetQueryVendite(), New Priradex.Data.clsParameters(":pIDDOC", nIdDoc))
        Dim dtArt As DataTable = rsArt

        Dim rsTotIva As Priradex.Data.IRecordSet = Connection.ExecuteQuery(GetQueryTotaliIVA(), New Priradex.Data.clsParameters(":pIDDOC", nIdDoc))
        Dim dtTotIva As DataTable = rsTotIva

        Dim rsScadenze As Priradex.Data.IRecordSet = Connection.ExecuteQuery(GetQueryScadenze(), New Priradex.Data.clsParameters(":pIDDOC", nIdDoc))
        Dim dtScadenze As DataTable = rsScadenze

        ' Each table is given a fixed name before AddData, so every data set is registered with
        ' the report under a known name.
        dtDoc.TableName = "DOCUMENTI"
        dtArt.TableName = "VENDITE"
        dtTotIva.TableName = "TOTALI_IVA"
        dtScadenze.TableName = "SCADENZE"

        oPrintDocument.AddData(dtDoc)
        oPrintDocument.AddData(dtArt)
        oPrintDocument.AddData(dtTotIva)
        oPrintDocument.AddData(dtScadenze)
        oPrintDocument.setXML(Application.StartupPath & "\reportDocMag.xml")

        ' An empty or whitespace-only destination means interactive preview. Any other value
        ' becomes the PDF file name and is passed to SendDoc as the attachment path.
        If cFilePdfDest.Trim = "" Then
            Dim oPPD As New PrintPreviewDialog()
            oPPD.Document = oPrintDocument
            ' A zoom of 1 shows the pages at 100 percent.
            oPPD.PrintPreviewControl.Zoom = 1
            oPPD.WindowState = FormWindowState.Maximized
            oPPD.TopLevel = True

            oPPD.ShowDialog()
            oPPD.Close()
            oPPD.Dispose()
        Else
            oPrintDocument.PdfFileName = cFilePdfDest
            ' SendDoc attaches the file only if it exists at this moment; otherwise the mail goes
            ' out without an attachment.
            oRet = SendDoc(Connection, nIdDoc, cFilePdfDest)
        End If

        ' The record sets are closed after either branch has finished with the document.
        rsArt.Close()
        rsDoc.Close()
        rsTotIva.Close()
        rsScadenze.Close()

        Return oRet
    End Function
    ''' <summary>
    ''' Searches the DLLs in the application folder for implementations of IClassInventarioPrint.
    ''' Each entry found is itself a Collection whose first item is the assembly path. The first
    ''' instance whose ChiaveDLL matches the class name is initialised, printed and returned. Any
    ''' exception makes the result Nothing.
    ''' </summary>
    Public Function PrintDocInventario(ByVal Connection As Priradex.Data.IConnection, ByVal nIdDoc As Long) As ClassiArticolo.ClassiArticoli.IClassInventarioPrint
        Dim oClassPrint As ClassiArticolo.ClassiArticoli.IClassInventarioPrint = Nothing
        Try
            Dim oCollectionPrint As Collection = New ClassiArticolo.InterfaceLocator().Search(GetType(ClassiArticolo.ClassiArticoli.IClassInventarioPrint), My.Application.Info.DirectoryPath, "*.DLL", "")
            If Not oCollectionPrint Is Nothing AndAlso oCollectionPrint.Count > 0 Then
                For Each c As Collection In oCollectionPrint
                    Dim cStrClassePrint As String = "clsExcelInventario"
                    ' CreateInstance returns Nothing when the assembly has no type with exactly
                    ' this full name. If the type exists but does not implement the interface,
                    ' CType throws and the Catch returns Nothing.
                    oClassPrint = CType(Reflection.Assembly.LoadFile(CStr(c.Item(1))).CreateInstance(cStrClassePrint), ClassiArticolo.ClassiArticoli.IClassInventarioPrint)
                    If Not oClassPrint Is Nothing AndAlso oClassPrint.ChiaveDLL = cStrClassePrint Then
                        oClassPrint.Init(Connection, nIdDoc)
                        oClassPrint.Print()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            oClassPrint = Nothing
        End Try
        Return oClassPrint
    End Function
#End Region
    ''' <summary>
    ''' Sends a mail with a caller-supplied subject and body, using the first TIPDOC_SEND_MAIL row
    ''' for the document type. Returns False when no row exists or when the sender, recipient or
    ''' server is empty. Exceptions from the query or the second send attempt are not caught here.
    ''' </summary>
    Private Function SendDoc(ByVal Connection As Priradex.Data.IConnection, ByVal nIdTipDoc As Long, ByVal cOggetto As String, ByVal cBody As String, ByVal cDestinatario As String, ByVal cFileAllegato As String) As Boolean
        Dim cSQL As String = "select * from TIPDOC_SEND_MAIL where IDTIP_DOC = :pIDTIP_DOC"
        Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDTIP_DOC", nIdTipDoc))
        Dim bRet As Boolean = False
        If Not rs.EOF Then

            Dim cMailMitt As String = CStr(IIf(rs.Fields("mail_mitt").IsNull, "", rs.Fields("mail_mitt").Value.ToString))
            Dim cMailDest As String = CStr(IIf(rs.Fields("mail_dest").IsNull, "", rs.Fields("mail_dest").Value.ToString))
            Dim cSMTPServer As String = CStr(IIf(rs.Fields("smtp_server").IsNull, "", rs.Fields("smtp_server").Value.ToString))
            ' A null port is read as 0; below, that selects the SmtpClient constructor that takes
            ' only the host.
            Dim cSMTPPort As Integer = CInt(IIf(rs.Fields("smtp_port").IsNull, 0, rs.Fields("smtp_port").Value))
            Dim cMailUser As String = CStr(IIf(rs.Fields("mail_user").IsNull, "", rs.Fields("mail_user").Value.ToString))
            Dim cMailPassword As String = CStr(IIf(rs.Fields("mail_password").IsNull, "", rs.Fields("mail_password").Value.ToString))
            ' A null use_default_credentials means True exactly when no user is set. Otherwise the
            ' value must be the exact text "TRUE", so "true" or "1" give False.
            Dim bDefaultCred As Boolean = CBool(IIf(rs.Fields("use_default_credentials").IsNull, cMailUser.Trim = "", rs.Fields("use_default_credentials").Value.ToString = "TRUE"))
            Dim cEnableSSL As Boolean = CBool(IIf(rs.Fields("ENABLE_SSL").IsNull, False, rs.Fields("enable_ssl").Value.ToString = "TRUE"))
            ' A null delivery method defaults to NETWORK, and any unrecognised text also ends up
            ' as Network below.
            Dim cDeliveryMethod As String = CStr(IIf(rs.Fields("DELIVERY_METHOD").IsNull, "NETWORK", rs.Fields("DELIVERY_METHOD").Value.ToString))

            If (cMailMitt <> "") AndAlso (cMailDest <> "") AndAlso (cSMTPServer <> "") Then
                Dim cDesrTipoDoc As String = GetDescrTipoDocumento(Connection, nIdTipDoc)
                ' A blank type description is replaced by "Documento", which prefixes both the
                ' subject and the body.
                cDesrTipoDoc = CStr(IIf(cDesrTipoDoc.Trim = "", "Documento", cDesrTipoDoc))

                Using oMail As New Net.Mail.MailMessage()
                oMail.From = New Net.Mail.MailAddress(cMailMitt)
                If cMailDest.Contains(";") Then
                    Dim arrDest() As String = cMailDest.Split(";")
                    For Each strMail In arrDest
                        If strMail.Trim <> "" Then
                            oMail.[To].Add(New Net.Mail.MailAddress(strMail))
                        End If
                    Next
                Else
                    oMail.[To].Add(New Net.Mail.MailAddress(cMailDest))
                End If
                oMail.Subject = cDesrTipoDoc & " " & cOggetto
                oMail.Body = cDesrTipoDoc & " " & vbCrLf & cBody
                If cFileAllegato.Trim <> "" AndAlso System.IO.File.Exists(cFileAllegato) Then
                    oMail.Attachments.Add(New Net.Mail.Attachment(cFileAllegato))
                End If

                Dim oSmtp As Net.Mail.SmtpClient
                If cSMTPPort = 0 Then
                    oSmtp = New Net.Mail.SmtpClient(cSMTPServer)
                Else
                    oSmtp = New Net.Mail.SmtpClient(cSMTPServer, cSMTPPort)
                End If
                ' Disposing the client and then the message also disposes the attachment, which
                ' releases the file.
                Using oSmtp

                oSmtp.UseDefaultCredentials = bDefaultCred
                oSmtp.EnableSsl = cEnableSSL
                ' Credentials are assigned after UseDefaultCredentials, so an explicit user and
                ' password replace the default credentials.
                If cMailUser <> "" AndAlso cMailPassword <> "" Then
                    oSmtp.Credentials = New Net.NetworkCredential(cMailUser, cMailPassword)
                End If
                If cDeliveryMethod = "NETWORK" Then
                    oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                ElseIf cDeliveryMethod = "PICKUPDIRECTORYFROMIIS" Then
                    oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.PickupDirectoryFromIis
                ElseIf cDeliveryMethod = "SPECIFIEDPICKUPDIRECTORY" Then
                    oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                Else
                    oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                End If
                If cMailUser <> "" AndAlso cMailPassword <> "" Then
                    oSmtp.Credentials = New Net.NetworkCredential(cMailUser, cMailPassword)
                End If
                Try
                    oSmtp.Send(oMail)
                    bRet = True
                Catch ex As Exception
                    bRet = False
                End Try
                ' After a failed first attempt, a second send is made with SSL forced on and
                ' network delivery. This is the only path where those settings are overridden.
                If Not bRet Then
                    oSmtp.EnableSsl = True
                    oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                    oSmtp.Send(oMail)
                    bRet = True
                End If
                End Using
                End Using
            End If
        End If
        rs.Close()
        Return bRet
    End Function
    ''' <summary>
    ''' Sends a document by id. It reads the type and insertion date from V_DOCUMENTI, then the
    ''' type's mail settings. The subject and body hold the description, the formatted date and the
    ''' id. Every failure, including a failed retry, is caught and returns False.
    ''' </summary>
    Private Function SendDoc(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long, ByVal cFileAllegato As String) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim cSQL As String = "select DATA_INS, IDTIP_DOC from V_DOCUMENTI where IDDOC = :pIDDOC"
            Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
            ' A missing document or a null type gives 0, which skips the mail and leaves the
            ' result False.
            Dim nIdTipDoc As Long = CLng(IIf((Not rs.EOF) AndAlso (Not rs.Fields("idtip_doc").IsNull), rs.Fields("idtip_doc").Value, 0))
            Dim DataDoc As Date = CDate(IIf((Not rs.EOF) AndAlso (Not rs.Fields("data_ins").IsNull), rs.Fields("data_ins").Value, Date.MinValue))
            rs.Close()
            If nIdTipDoc > 0 Then
                cSQL = "select * from TIPDOC_SEND_MAIL where IDTIP_DOC = :pIDTIP_DOC"
                rs = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDTIP_DOC", nIdTipDoc))
                ' The result becomes True as soon as a settings row exists. A row with an empty
                ' sender, recipient or server therefore returns True without sending.
                bRet = Not rs.EOF
                If bRet Then
                    Dim cMailMitt As String = CStr(IIf(rs.Fields("mail_mitt").IsNull, "", rs.Fields("mail_mitt").Value.ToString))
                    Dim cMailDest As String = CStr(IIf(rs.Fields("mail_dest").IsNull, "", rs.Fields("mail_dest").Value.ToString))
                    Dim cSMTPServer As String = CStr(IIf(rs.Fields("smtp_server").IsNull, "", rs.Fields("smtp_server").Value.ToString))
                    Dim cSMTPPort As Integer = CInt(IIf(rs.Fields("smtp_port").IsNull, 0, rs.Fields("smtp_port").Value))
                    Dim cMailUser As String = CStr(IIf(rs.Fields("mail_user").IsNull, "", rs.Fields("mail_user").Value.ToString))
                    Dim cMailPassword As String = CStr(IIf(rs.Fields("mail_password").IsNull, "", rs.Fields("mail_password").Value.ToString))
                    Dim bDefaultCred As Boolean = CBool(IIf(rs.Fields("use_default_credentials").IsNull, cMailUser.Trim = "", rs.Fields("use_default_credentials").Value.ToString = "TRUE"))
                    Dim cEnableSSL As Boolean = CBool(IIf(rs.Fields("ENABLE_SSL").IsNull, False, rs.Fields("enable_ssl").Value.ToString = "TRUE"))
                    Dim cDeliveryMethod As String = CStr(IIf(rs.Fields("DELIVERY_METHOD").IsNull, "NETWORK", rs.Fields("DELIVERY_METHOD").Value.ToString))
                    If (cMailMitt <> "") AndAlso (cMailDest <> "") AndAlso (cSMTPServer <> "") Then
                        Dim cDesrTipoDoc As String = GetDescrTipoDocumento(Connection, nIdTipDoc)
                        cDesrTipoDoc = CStr(IIf(cDesrTipoDoc.Trim = "", "Documento", cDesrTipoDoc))
                        If DataDoc <> Date.MinValue Then
                            ' The date is formatted as dd-MM-yyyy HH.mm with zero padding. Day 5,
                            ' month 3 at 9:07 becomes "05-03-", then the four-digit year, then "
                            ' 09.07".
                            cDesrTipoDoc = cDesrTipoDoc & " " & DataDoc.Day.ToString("00") & "-" & DataDoc.Month.ToString("00") & "-" & DataDoc.Year.ToString("0000") & " " & DataDoc.Hour.ToString("00") & "." & DataDoc.Minute.ToString("00")
                        End If

                        Using oMail As New Net.Mail.MailMessage()
                        oMail.From = New Net.Mail.MailAddress(cMailMitt)
                        If cMailDest.Contains(";") Then
                            Dim arrDest() As String = cMailDest.Split(";")
                            For Each strMail In arrDest
                                If strMail.Trim <> "" Then
                                    oMail.[To].Add(New Net.Mail.MailAddress(strMail))
                                End If
                            Next
                        Else
                            oMail.[To].Add(New Net.Mail.MailAddress(cMailDest))
                        End If
                        ' With a blank description and no date, document 1234 gets the subject
                        ' "Documento 1234".
                        oMail.Subject = cDesrTipoDoc & " " & IdDoc.ToString
                        oMail.Body = cDesrTipoDoc & " " & IdDoc.ToString & vbCrLf
                        If cFileAllegato.Trim <> "" AndAlso System.IO.File.Exists(cFileAllegato) Then
                            oMail.Attachments.Add(New Net.Mail.Attachment(cFileAllegato))
                        End If

                        Dim oSmtp As Net.Mail.SmtpClient
                        If cSMTPPort = 0 Then
                            oSmtp = New Net.Mail.SmtpClient(cSMTPServer)
                        Else
                            oSmtp = New Net.Mail.SmtpClient(cSMTPServer, cSMTPPort)
                        End If

                        oSmtp.UseDefaultCredentials = bDefaultCred
                        oSmtp.EnableSsl = cEnableSSL
                        If cMailUser <> "" AndAlso cMailPassword <> "" Then
                            oSmtp.Credentials = New Net.NetworkCredential(cMailUser, cMailPassword)
                        End If
                        If cDeliveryMethod = "NETWORK" Then
                            oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                        ElseIf cDeliveryMethod = "PICKUPDIRECTORYFROMIIS" Then
                            oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.PickupDirectoryFromIis
                        ElseIf cDeliveryMethod = "SPECIFIEDPICKUPDIRECTORY" Then
                            oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                        Else
                            oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                        End If

                        If cMailUser <> "" AndAlso cMailPassword <> "" Then
                            oSmtp.Credentials = New Net.NetworkCredential(cMailUser, cMailPassword)
                        End If
                        ' On success, bRet is still True from the settings check, so the retry
                        ' below is skipped.
                        Try
                            oSmtp.Send(oMail)
                        Catch ex As Exception
                            bRet = False
                        End Try
                        If Not bRet Then
                            oSmtp.EnableSsl = True
                            oSmtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                            oSmtp.Send(oMail)
                            bRet = True
                        End If
                        End Using
                    End If
                End If
                rs.Close()
            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function
    ''' <summary>
    ''' Returns the tipo_documento description, or an empty string when there is no row or the value
    ''' is null. An exception is swallowed, and the function then returns whatever was assigned to
    ''' its name so far, which is Nothing if the query failed.
    ''' </summary>
    Private Function GetDescrTipoDocumento(ByVal Connection As Priradex.Data.IConnection, ByVal nIdTipDoc As Long) As String
        Try
            Dim cSQL As String = "select descr from tipo_documento where idtip_doc = :pIDTIP_DOC"
            Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDTIP_DOC", nIdTipDoc))
            GetDescrTipoDocumento = CStr(IIf((Not rs.EOF) AndAlso (Not rs.Fields("descr").IsNull), rs.Fields("descr").Value.ToString, ""))
            rs.Close()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' True only when the document has a positive type id and TIPDOC_SEND_MAIL has a row for that
    ''' type. This is the same check SendDoc(IdDoc) makes before building a mail. Any error yields
    ''' False.
    ''' </summary>
    Private Function MustSendDoc(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long) As Boolean
        Dim ret As Boolean = False
        Try
            Dim cSQL As String = "select IDTIP_DOC from V_DOCUMENTI where IDDOC = :pIDDOC"
            Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
            Dim nIdTipDoc As Long = CLng(IIf((Not rs.EOF) AndAlso (Not rs.Fields("idtip_doc").IsNull), rs.Fields("idtip_doc").Value, 0))
            rs.Close()
            If nIdTipDoc > 0 Then
                cSQL = "select IDTIP_DOC from TIPDOC_SEND_MAIL where IDTIP_DOC = :pIDTIP_DOC"
                rs = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDTIP_DOC", nIdTipDoc))
                ret = Not rs.EOF
                rs.Close()
            End If
        Catch ex As Exception
        End Try
        Return ret
    End Function


End Module
