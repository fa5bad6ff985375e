' Drives the warehouse document workflows: supplier orders, goods entry, goods exit, and the
' invoice and credit-note lists. Each public workflow loops over a frmListaDocumentiMagazzino list
' and then opens a frmDocMag editor on a new clsDocumento. That editor's SaverProvider is one of
' the three saver classes at the end of the module. The savers rebuild the rows from the editor
' grid and create missing price rows through CheckCreateListinoNew. They save inside a
' transaction, confirm with a remote web service when the counterparty is a filiale, then print a
' PDF and mail it. The image-loading flags of clsLoadArticoloImage and
' clsLoadCategoriaArticoloImage are shared state that each workflow turns off and later restores.
Option Explicit On

Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports System.Text
Imports Priradex.Data

Public Module mdlDocMovimentiMagazzino

    ''' <summary>
    ''' Reads the current date and time from the database server with Oracle's sysdate, so new
    ''' documents carry server time rather than the workstation clock. If the query throws, or
    ''' returns no row or a null value, the local Date.Now captured before the query is returned
    ''' instead. Errors are swallowed, so callers cannot tell which source they got.
    ''' </summary>
    Private Function GetSysdate(ByVal oConnection As Priradex.Data.IConnection) As Date
        Dim dSysdate As Date = Date.Now
        Try
            Dim cSQL As String = "select sysdate as data_ora from dual"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            If Not oRs.EOF AndAlso Not oRs.Fields("data_ora").IsNull Then
                dSysdate = CDate(oRs.Fields("data_ora").Value)
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
        Return dSysdate
    End Function

    ''' <summary>
    ''' Decides whether a saved document should be mailed automatically. It reads the document's
    ''' IDTIP_DOC from V_DOCUMENTI, then returns True only if TIPDOC_SEND_MAIL holds at least one
    ''' row for that type. A missing document, a null type, a type of 0 or any query error all give
    ''' False. In those cases the second query is skipped and no mail is attempted.
    ''' </summary>
    Private Function MustSendDoc(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long) As Boolean
        Dim bReturn As Boolean = False
        Try
            Dim cSQL As String = "select IDTIP_DOC from V_DOCUMENTI where IDDOC = :pIDDOC"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, _
                                                            New clsParameters(":pIDDOC", IdDoc))
            Dim nIdTipDoc As Long = CLng(IIf(Not oRs.EOF AndAlso Not oRs.Fields("idtip_doc").IsNull, _
                                             oRs.Fields("idtip_doc").Value, _
                                             0))
            oRs.Close()
            If nIdTipDoc > 0 Then
                cSQL = "select IDTIP_DOC from TIPDOC_SEND_MAIL where IDTIP_DOC = :pIDTIP_DOC"
                oRs = Connection.ExecuteQuery(cSQL, _
                                              New clsParameters(":pIDTIP_DOC", nIdTipDoc))
                ' Only the existence of a configuration row matters here; its mail settings are
                ' read later by SendDoc.
                bReturn = Not oRs.EOF
                oRs.Close()
            End If
        Catch ex As Exception

        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Mails a document using the TIPDOC_SEND_MAIL row of its type for sender, recipients and SMTP
    ''' settings. The result becomes True as soon as that row exists, even when the address checks
    ''' below skip the actual send. It turns False only when no row exists or something throws,
    ''' including SmtpClient.Send. oEmailAddres, when given, replaces the configured recipients, but
    ''' server and sender still come from the configuration row. A type without a row therefore
    ''' cannot be mailed, even to an explicit address.
    ''' </summary>
    Private Function SendDoc(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long, ByVal cFileAllegato As String, Optional ByVal oEmailAddres As System.Net.Mail.MailAddress = Nothing) As Boolean
        Dim bReturn As Boolean = False
        Try
            Dim cSQL As String = "select DATA_INS, IDTIP_DOC, IDSTATO from V_DOCUMENTI where IDDOC = :pIDDOC"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, _
                                                            New clsParameters(":pIDDOC", IdDoc))
            Dim nIdTipDoc As Long = CLng(IIf(Not oRs.EOF AndAlso Not oRs.Fields("idtip_doc").IsNull, _
                                             oRs.Fields("idtip_doc").Value, _
                                             0))
            ' A missing or null DATA_INS becomes Date.MinValue, which is the value Visual Basic
            ' uses for Nothing in a Date. The test on dDataInserimento further down therefore
            ' drops the timestamp from the subject.
            Dim dDataInserimento As Date = CDate(IIf(Not oRs.EOF AndAlso Not oRs.Fields("data_ins").IsNull, _
                                                     oRs.Fields("data_ins").Value, _
                                                     Date.MinValue))

            ' IDSTATO is kept only to decide whether ' ANNULLATO' is appended to subject and body.
            ' The value 1 is the one tested, the same value CheckRiconoscimentoBarCode reports as
            ' a cancelled order.
            Dim nIdStato As Long = CLng(IIf(Not oRs.EOF AndAlso Not oRs.Fields("IDSTATO").IsNull, _
                                            oRs.Fields("IDSTATO").Value, _
                                            0))

            oRs.Close()
            If nIdTipDoc > 0 Then
                ' Every column of the configuration row is read, and only the first row returned
                ' for the type is used.
                cSQL = "select * from TIPDOC_SEND_MAIL where IDTIP_DOC = :pIDTIP_DOC"
                oRs = Connection.ExecuteQuery(cSQL, _
                                              New clsParameters(":pIDTIP_DOC", nIdTipDoc))
                bReturn = Not oRs.EOF
                If bReturn Then
                    ' Each configuration column tolerates null: strings fall back to an empty
                    ' string and the port to 0, which later selects the host-only SmtpClient
                    ' constructor.
                    Dim cMITTENTE As String = CStr(IIf(oRs.Fields("mail_mitt").IsNull, "", oRs.Fields("mail_mitt").Value.ToString))
                    Dim cDESTINATARI As String = CStr(IIf(oRs.Fields("mail_dest").IsNull, "", oRs.Fields("mail_dest").Value.ToString))
                    Dim cSMTP As String = CStr(IIf(oRs.Fields("smtp_server").IsNull, "", oRs.Fields("smtp_server").Value.ToString))
                    Dim nPORT As Integer = CInt(IIf(oRs.Fields("smtp_port").IsNull, 0, oRs.Fields("smtp_port").Value))
                    Dim cUSER As String = CStr(IIf(oRs.Fields("mail_user").IsNull, "", oRs.Fields("mail_user").Value.ToString))
                    Dim cPASSWORD As String = CStr(IIf(oRs.Fields("mail_password").IsNull, "", oRs.Fields("mail_password").Value.ToString))
                    ' With a null column, default credentials are used exactly when no user name
                    ' is configured. With a value, only the exact uppercase text TRUE enables
                    ' them, so 'true' or '1' mean False. ENABLE_SSL follows the same TRUE-only
                    ' rule with False as its null default.
                    Dim bUSE_DEFAULT_CREDENTIALS As Boolean = CBool(IIf(oRs.Fields("use_default_credentials").IsNull, cUSER.Trim = "", oRs.Fields("use_default_credentials").Value.ToString = "TRUE"))
                    Dim bENABLE_SSL As Boolean = CBool(IIf(oRs.Fields("ENABLE_SSL").IsNull, False, oRs.Fields("enable_ssl").Value.ToString = "TRUE"))
                    ' A null DELIVERY_METHOD means NETWORK. Any text not matched by the If chain
                    ' below also ends up as Network delivery.
                    Dim cDELIVERY_METHOD As String = CStr(IIf(oRs.Fields("DELIVERY_METHOD").IsNull, "NETWORK", oRs.Fields("DELIVERY_METHOD").Value.ToString))

                    ' An explicit address, passed by the 'Inviare email a' prompts, replaces the
                    ' whole configured list, so the configured recipients do not receive that
                    ' mail.
                    If oEmailAddres IsNot Nothing Then
                        cDESTINATARI = oEmailAddres.Address
                    End If

                    ' Sending needs a sender, a recipient string and a server. A recipient value
                    ' of X switches sending off for the type while keeping the configuration row;
                    ' it is compared after trimming and upper-casing, so ' x ' also matches. The
                    ' function still returns True in that case.
                    If cMITTENTE <> "" AndAlso cDESTINATARI <> "" AndAlso cSMTP <> "" AndAlso cDESTINATARI.Trim.ToUpper <> "X" Then
                        Dim cDescTipoDoc As String = GetDescrTipoDocumento(Connection, nIdTipDoc)
                        ' A blank description from tipo_documento is replaced by the word
                        ' Documento, so the subject does not start with a bare space.
                        cDescTipoDoc = CStr(IIf(cDescTipoDoc.Trim = "", "Documento", cDescTipoDoc))

                        If dDataInserimento <> Nothing Then
                            ' Appends DATA_INS as day-month-year hour.minute with zero padding.
                            ' For example, day 5, month 3, hour 14 and minute 7 give 05-03-<year>
                            ' 14.07, with the year written in four digits.
                            cDescTipoDoc = cDescTipoDoc & " " & dDataInserimento.Day.ToString("00") & "-" & dDataInserimento.Month.ToString("00") & "-" & dDataInserimento.Year.ToString("0000") & " " & dDataInserimento.Hour.ToString("00") & "." & dDataInserimento.Minute.ToString("00")
                        End If

                        Dim oMessage As New System.Net.Mail.MailMessage
                        oMessage.From = New System.Net.Mail.MailAddress(cMITTENTE)
                        ' Several recipients are separated by semicolons, and empty or blank
                        ' pieces are skipped. Two addresses followed by a trailing semicolon
                        ' therefore produce two To entries. A malformed piece makes MailAddress
                        ' throw, which sends control to the outer Catch and returns False without
                        ' mailing anyone.
                        If cDESTINATARI.Contains(";") Then
                            Dim cDest As String()
                            cDest = cDESTINATARI.Split(";"c)
                            Dim i As Integer = 0
                            While i < cDest.Length
                                Dim d As String = cDest(i)
                                If d.Trim <> "" Then
                                    oMessage.To.Add(New System.Net.Mail.MailAddress(d))
                                End If
                                i += 1
                            End While
                        Else
                            oMessage.To.Add(New System.Net.Mail.MailAddress(cDESTINATARI))
                        End If
                        ' Subject and body both carry the type description, the document id and,
                        ' for IDSTATO 1, the suffix ANNULLATO. In the body the suffix sits on a
                        ' second line after vbCrLf, with its leading space kept.
                        oMessage.Subject = cDescTipoDoc & " " & IdDoc.ToString & IIf(nIdStato = 1, " ANNULLATO", "")
                        oMessage.Body = cDescTipoDoc & " " & IdDoc.ToString & vbCrLf & IIf(nIdStato = 1, " ANNULLATO", "")

                        ' The attachment is optional: a blank path or a file that does not exist
                        ' still sends the mail, just without the PDF. Callers pass the
                        ' Doc<IdDoc>.pdf they have just printed and delete it only after this call
                        ' returns.
                        If cFileAllegato.Trim <> "" AndAlso System.IO.File.Exists(cFileAllegato) Then
                            oMessage.Attachments.Add(New System.Net.Mail.Attachment(cFileAllegato))
                        End If

                        Dim oSmtp As System.Net.Mail.SmtpClient
                        ' A port of 0, the null default above, uses the host-only constructor and
                        ' therefore the SmtpClient default port. Any other value is passed
                        ' explicitly.
                        If nPORT = 0 Then
                            oSmtp = New System.Net.Mail.SmtpClient(cSMTP)
                        Else
                            oSmtp = New System.Net.Mail.SmtpClient(cSMTP, nPORT)
                        End If
                        '----------------------------------------------------
                        oSmtp.UseDefaultCredentials = bUSE_DEFAULT_CREDENTIALS
                        oSmtp.EnableSsl = bENABLE_SSL
                        ' Explicit credentials are set only when both user name and password are
                        ' non-empty. A configured user with a blank password leaves Credentials as
                        ' the client created them.
                        If cUSER <> "" AndAlso cPASSWORD <> "" Then
                            oSmtp.Credentials = New System.Net.NetworkCredential(cUSER, cPASSWORD)
                        End If
                        '----------------------------------------------------
                        If cDELIVERY_METHOD = "NETWORK" Then
                            oSmtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
                        ElseIf cDELIVERY_METHOD = "PICKUPDIRECTORYFROMIIS" Then
                            oSmtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.PickupDirectoryFromIis
                        ElseIf cDELIVERY_METHOD = "SPECIFIEDPICKUPDIRECTORY" Then
                            oSmtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                        Else
                            oSmtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
                        End If
                        '----------------------------------------------------
                        If cUSER <> "" AndAlso cPASSWORD <> "" Then
                            oSmtp.Credentials = New System.Net.NetworkCredential(cUSER, cPASSWORD)
                        End If
                        '----------------------------------------------------
                        Try
                            oSmtp.Send(oMessage)
                        Finally
                            oMessage.Dispose()
                            oSmtp.Dispose()
                        End Try
                    End If
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Returns the descr column of tipo_documento for a type id, or an empty string when the row is
    ''' missing or descr is null. A query error leaves the initial Nothing in place instead of an
    ''' empty string.
    ''' </summary>
    Private Function GetDescrTipoDocumento(ByVal Connection As Priradex.Data.IConnection, ByVal nIdTipDoc As Long) As String
        Dim cDescr As String = Nothing
        Try
            Dim cSQL As String = "select descr from tipo_documento where idtip_doc = :pIDTIP_DOC"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, _
                                                            New clsParameters(":pIDTIP_DOC", nIdTipDoc))
            cDescr = CStr(IIf(Not oRs.EOF AndAlso Not oRs.Fields("descr").IsNull, _
                              oRs.Fields("descr").Value.ToString, _
                              ""))
            oRs.Close()
        Catch ex As Exception

        End Try
        Return cDescr
    End Function

    ''' <summary>
    ''' Renders a document to a PDF at cFilePdfOutput. LoadRiferimenti, LoadScadenzePagamenti and
    ''' LoadNoteDocumento run on the clsDocumento before it is handed to clsPrintDocBase, so that
    ''' data is available to the printout. Success is judged only by the file existing afterwards.
    ''' Any exception, from loading or printing, gives False. Every caller in this module builds the
    ''' path as Doc&lt;IdDoc&gt;.pdf under Application.StartupPath.
    ''' </summary>
    Public Function PrintDocMovimentiMagazzino(ByVal Connection As IConnection, ByVal IdDoc As Long, ByVal cFilePdfOutput As String) As Boolean
        Dim bReturn As Boolean = False
        Try
            Dim oDocumento As New ClassiArticoli.clsDocumento(IdDoc, Connection)
            oDocumento.LoadRiferimenti()
            oDocumento.LoadScadenzePagamenti()
            oDocumento.LoadNoteDocumento()
            Dim djf As New libPrintDocuments.clsPrintDocBase(oDocumento)
            djf.PrintToFile(cFilePdfOutput)
            bReturn = System.IO.File.Exists(cFilePdfOutput)
        Catch ex As Exception
            bReturn = False
        End Try

        Return bReturn
    End Function


    ''' <summary>
    ''' True only when PROPRIETA_GENERALI holds FILIALI_MULTI_MAGAZZINO with the exact value
    ''' ABILITATO; a missing property or any query error gives False. The workflows use it to choose
    ''' between asking for a filiale through SelectFiliale and using anagrafica 1 directly.
    ''' </summary>
    Public Function MultiMagazzino(ByVal Connection As IConnection) As Boolean
        Dim bReturn As Boolean = False
        Try
            Dim cSQl As String = "select * " & _
                                 "from proprieta_generali " & _
                                 "where proprieta = 'FILIALI_MULTI_MAGAZZINO' and valore = 'ABILITATO'"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQl)
            bReturn = Not oRs.EOF
            oRs.Close()
        Catch ex As Exception
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Creates a new current price for an article from a grid listino that has no IdPrezzo yet, and
    ''' returns it with the new IdPrezzo. It first finds or creates the listini_articoli header for
    ''' the article, Documento.Mittente and Documento.IdTipoListinoDefault. It then closes each open
    ''' price of that header one second before Documento.DataIns, and inserts the new listino row
    ''' starting at DataIns. Database errors are not caught here; they reach the per-row Try of the
    ''' calling saver, which aborts the save.
    ''' </summary>
    Private Function CheckCreateListinoNew(ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, _
                                           ByRef oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, _
                                           ByVal oListino As ClassiArticolo.ClassiArticoli.clsListino) As ClassiArticolo.ClassiArticoli.clsListino
        Dim cSQL As String = ""
        Dim oListinoReturn As ClassiArticolo.ClassiArticoli.clsListino = Nothing
        Dim oListinoArticolo As ClassiArticolo.ClassiArticoli.clsListinoArticolo = Nothing
        ' Takes the first header matching the document's Mittente and default listino type.
        ' Headers without a TipoListino are skipped rather than dereferenced.
        For Each oListinoArticoloItem As ClassiArticolo.ClassiArticoli.clsListinoArticolo In oArticolo.ListiniArticolo
            If oListinoArticoloItem.IdAnagrafica = Documento.Mittente.IdAnagrafica AndAlso Not oListinoArticoloItem.TipoListino Is Nothing AndAlso oListinoArticoloItem.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault Then
                oListinoArticolo = oListinoArticoloItem
                Exit For
            End If
        Next

        ' A header with IdListino 0 is treated like a missing one. The new header gets its id from
        ' seq_idlistino, idvariante 0 and the document currency, and is inserted at once. This
        ' function opens no transaction of its own.
        If oListinoArticolo Is Nothing OrElse oListinoArticolo.IdListino = 0 Then
            oListinoArticolo = New ClassiArticolo.ClassiArticoli.clsListinoArticolo(GetNewIDLISTINO(Documento.Connection), Documento.IdTipoListinoDefault, Documento.Mittente.IdAnagrafica, 0, Documento.Valuta.IdValuta, Documento.Connection)
            oListinoArticolo.IdArticolo = oArticolo.IdArticolo

            cSQL = "insert into listini_articoli"
            cSQL = cSQL & " ("
            cSQL = cSQL & " idlistino,"
            cSQL = cSQL & " idarticolo,"
            cSQL = cSQL & " idanagrafica,"
            cSQL = cSQL & " idtipo_listino,"
            cSQL = cSQL & " idvariante,"
            cSQL = cSQL & " idvaluta"
            cSQL = cSQL & " )"
            cSQL = cSQL & " values"
            cSQL = cSQL & " ("
            cSQL = cSQL & " :pIDLISTINO,"
            cSQL = cSQL & " :pIDARTICOLO,"
            cSQL = cSQL & " :pIDANAGRAFICA,"
            cSQL = cSQL & " :pIDTIPO_LISTINO,"
            cSQL = cSQL & " 0,"
            cSQL = cSQL & " :pIDVALUTA"
            cSQL = cSQL & " )"
            Dim oParametersListino As New clsParameters
            oParametersListino.Add(":pIDLISTINO", oListinoArticolo.IdListino)
            oParametersListino.Add(":pIDARTICOLO", oListinoArticolo.IdArticolo)
            oParametersListino.Add(":pIDANAGRAFICA", oListinoArticolo.IdAnagrafica)
            oParametersListino.Add(":pIDTIPO_LISTINO", oListinoArticolo.TipoListino.IdTipoListino)
            oParametersListino.Add(":pIDVALUTA", oListinoArticolo.Valuta.IdValuta)
            Try
                ' Logging goes through clsListino.LogCambioListino, and its failures are swallowed
                ' so a logging problem cannot stop the insert that follows.
                clsListino.LogCambioListino(Documento.Connection, "MdlDocEntrataUscita.CheckCreateListinoNew (LISTINO) cSQ = " & cSQL, Nothing)
            Catch ex As Exception
            End Try
            Documento.Connection.ExecuteNonQuery(cSQL, oParametersListino)
            ' The new header is added to the in-memory ListiniArticolo. A later call with this
            ' same clsArticolo instance then finds it in the loop above instead of inserting a
            ' second header.
            oArticolo.ListiniArticolo.Add(oListinoArticolo)
        End If
        '-------------------------------------------------------------------------

        '-------------------------------------------------------------------------
        If Not oListinoArticolo Is Nothing AndAlso oListinoArticolo.Listini.Count > 0 Then
            Dim oListinoOld As clsListino
            ' Closes each existing price with an IdPrezzo above 0 and no end date; Nothing in a
            ' Date field is Date.MinValue. The end is DataIns minus one second: with DataIns at
            ' 10:00:00 the old price ends at 09:59:59 and the new one starts at 10:00:00, so
            ' validity periods do not overlap. This runs before the new price is added to Listini,
            ' so the new price is not closed by it.
            For Each oListinoOld In oListinoArticolo.Listini
                If oListinoOld.IdPrezzo > 0 Then
                    If oListinoOld.FineIdPrezzo = Nothing OrElse oListinoOld.FineIdPrezzo = Nothing Then
                        oListinoOld.CloseListino(False, Documento.DataIns.AddSeconds(-1))
                    End If
                End If
            Next
        End If
        '-------------------------------------------------------------------------

        '-------------------------------------------------------------------------
        oListinoReturn = New ClassiArticolo.ClassiArticoli.clsListino(oListino)
        oListinoReturn.QtaUni = 1
        oListinoReturn.Lordo = oListino.Lordo
        oListinoReturn.InizioIdPrezzo = Documento.DataIns

        ' The inserted row is active (idstato 0) and open-ended (fine_idprezzo null). It has no
        ' quantity limits, qta_uni 1 and prezzo_variabile 0.
        cSQL = "insert into listino "
        cSQL = cSQL & " ("
        cSQL = cSQL & " idstato,"
        cSQL = cSQL & " idlistino,"
        cSQL = cSQL & " imponibile,"
        cSQL = cSQL & " idiva,"
        cSQL = cSQL & " importo,"
        cSQL = cSQL & " val_iva,"
        cSQL = cSQL & " qta_min,"
        cSQL = cSQL & " qta_max,"
        cSQL = cSQL & " qta_uni,"
        cSQL = cSQL & " prezzo_variabile,"
        cSQL = cSQL & " inizio_idprezzo,"
        cSQL = cSQL & " fine_idprezzo"
        cSQL = cSQL & " )"
        cSQL = cSQL & " values"
        cSQL = cSQL & " ("
        cSQL = cSQL & " 0,"
        cSQL = cSQL & " :pIDLISTINO,"
        cSQL = cSQL & " :pIMPONIBILE,"
        cSQL = cSQL & " :pIDIVA,"
        cSQL = cSQL & " :pLORDO,"
        cSQL = cSQL & " :pVAL_IVA,"
        cSQL = cSQL & " null,"
        cSQL = cSQL & " null,"
        cSQL = cSQL & " 1,"
        cSQL = cSQL & " 0,"
        cSQL = cSQL & " :pINIZIO_IDPREZZO,"
        cSQL = cSQL & " null"
        cSQL = cSQL & " )"

        Dim oParameters As New clsParameters
        oParameters.Add(":pIDLISTINO", oListinoArticolo.IdListino)
        ' Net amount and tax value are both derived from the gross amount by the Iva object
        ' carried over from the grid listino. A listino without Iva therefore throws here, and the
        ' caller's catch aborts the save.
        oParameters.Add(":pIMPONIBILE", oListinoReturn.Iva.CalcImponibile(oListino.Lordo))
        oParameters.Add(":pIDIVA", oListinoReturn.Iva.IdIva)
        oParameters.Add(":pLORDO", oListinoReturn.Lordo)
        oParameters.Add(":pVAL_IVA", oListinoReturn.Iva.ScorporoIva(oListinoReturn.Lordo))
        oParameters.Add(":pINIZIO_IDPREZZO", oListinoReturn.InizioIdPrezzo)
        Try
            clsListino.LogCambioListino(Documento.Connection, "MdlDocEntrataUscita.CheckCreateListinoNew (LISTINO) cSQ = " & cSQL, oListinoReturn)
        Catch ex As Exception
        End Try
        ' The three-argument ExecuteNonQuery is passed the column name IDPREZZO, and its result
        ' becomes IdPrezzo. The savers add a row only when IdPrezzo ends up above 0.
        oListinoReturn.IdPrezzo = Convert.ToInt64(Documento.Connection.ExecuteNonQuery(cSQL, "IDPREZZO", oParameters))
        oListinoArticolo.Listini.Add(oListinoReturn)
        Return oListinoReturn
    End Function

    ''' <summary>
    ''' Returns the next value of seq_idlistino, falling back to 1 when the query returns no row or
    ''' a null value. Errors are rethrown rather than swallowed, so CheckCreateListinoNew stops
    ''' instead of inserting a header with id 0.
    ''' </summary>
    Private Function GetNewIDLISTINO(ByVal Connection As IConnection) As Long
        Dim nIDLISTINO As Long = 0
        Try
            Dim cSQL As String = "select seq_idlistino.nextval as idlistino from dual"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL)
            If Not oRs.EOF Then
                If Not oRs.Fields("idlistino").IsNull Then
                    nIDLISTINO = CLng(oRs.Fields("idlistino").Value)
                Else
                    nIDLISTINO = 1
                End If
            Else
                nIDLISTINO = 1
            End If
            oRs.Close()
        Catch ex As Exception
            Throw
        End Try
        Return nIDLISTINO
    End Function

    ''' <summary>
    ''' Returns the first IDCAUSALE of CAUSALI for a tipo causale, or 0 when none exists; callers
    ''' then fall back to the document type's IdCausale. It has no As clause, so it returns Object
    ''' and callers convert the result with CType. Query errors are not caught and reach the
    ''' caller's per-row Try.
    ''' </summary>
    Private Function GetIdCausaleFromTipoCausale(ByVal IdTipoCausale As Long, _
                                                 ByVal oConnection As IConnection)
        Dim IdCausale As Long = 0
        Dim cSQL As String = "select IDCAUSALE from CAUSALI where IDTIPO_CAUSALE = :pIDTIPO_CAUSALE"
        Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL, New clsParameters(":pIDTIPO_CAUSALE", IdTipoCausale))
        If Not oRs.EOF AndAlso Not oRs.Fields("idcausale").IsNull Then
            IdCausale = CLng(oRs.Fields("idcausale").Value)
        End If
        oRs.Close()
        Return IdCausale
    End Function

    ''' <summary>
    ''' Copies the cost data of the active rows (IDSTATO 0) of an entry document into COSTO_VENDITE,
    ''' in a transaction of its own. The result stays False on every path, the Function has no As
    ''' clause, and its caller ignores the result. Any error rolls back this function's inserts and
    ''' is swallowed, so the already saved document is not affected.
    ''' </summary>
    Private Function CreaCostiEntrata(ByVal nIdDoc As Long, _
                                      ByVal Connection As IConnection)
        Dim bReturn As Boolean = False
        Try
            Connection.BeginTransaction()
            ' The outer recordset lists the document's active row ids. For each one, a second
            ' query produces one line per linked movimento, or a single line when the row has
            ' none.
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDVEND FROM VENDITE WHERE IDSTATO = 0 AND IDDOC = :pIDDOC", New clsParameters(":pIDDOC", nIdDoc))
            While Not oRs.EOF
                Dim oSQL As New System.Text.StringBuilder
                oSQL.Append("SELECT")
                oSQL.Append(" VENDITE.IDVEND,")
                ' Each DECODE on MOVIMENTI.IDMOV picks between two sources. With no movimento
                ' (IDMOV null from the outer join), article, serial, unit, scale and quantity come
                ' from VENDITE; IDTIPO_GIACENZA is 0, CARICO and SCARICO are N, IDCAUSALE defaults
                ' to 2 and TIPO to N. With a movimento, those fields come from MOVIMENTI and the
                ' flags become 1 and A.
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, VENDITE.IDARTICOLO, MOVIMENTI.IDARTICOLO) AS IDCOMPONENTE,")
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, VENDITE.IDSERIALE, MOVIMENTI.IDSERIALE) AS IDSERIALE,")
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, VENDITE.IDUDM, MOVIMENTI.IDUDM) AS IDUDM,")
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, VENDITE.SCALA_UDM, MOVIMENTI.SCALA_UDM) AS SCALA_UDM,")
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, VENDITE.QTA, MOVIMENTI.QTA) AS QTA_COMPONENTE,")
                oSQL.Append(" NVL(MOVIMENTI.IDDISTINTA,0) AS IDDISTINTA,")
                oSQL.Append(" NVL(MOVIMENTI.RIGA_DISTINTA,1) AS RIGA_DISTINTA,")
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, 0, 1) AS IDTIPO_GIACENZA,")
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, 'N', 'A') AS CARICO,")
                oSQL.Append(" DECODE(MOVIMENTI.IDMOV, NULL, 'N', 'A') AS SCARICO,")
                oSQL.Append(" VENDITE.IDARTICOLO AS IDARTICOLO_VEN,")
                oSQL.Append(" VENDITE.IDSERIALE AS IDSERIALE_VEN,")
                oSQL.Append(" VENDITE.IDUDM AS IDUDM_VEN,")
                oSQL.Append(" VENDITE.SCALA_UDM AS SCALA_UDM_VEN,")
                oSQL.Append(" VENDITE.QTA AS QTA_VEN,")
                oSQL.Append(" VENDITE.IDCAUSALE_MAG AS IDCAUSALE_VEN,")
                oSQL.Append(" VENDITE.DATA_INS AS DATA_VEN,")
                oSQL.Append(" NVL(MOVIMENTI.IDMOV,0) AS IDMOV,")
                oSQL.Append(" NVL(MOVIMENTI.IDCAUSALE, 2) AS IDCAUSALE,")
                oSQL.Append(" NVL(MOVIMENTI.TIPO, 'N') AS TIPO,")
                oSQL.Append(" NVL(MOVIMENTI.IDMOV,0) AS IDMOV_ORG,")
                oSQL.Append(" VENDITE.IDVEND AS IDVEND_ORG,")
                oSQL.Append(" VENDITE.IDPREZZO AS IDCOSTO,")
                oSQL.Append(" LISTINO.IMPORTO AS COSTO_LORDO,")
                oSQL.Append(" LISTINO.IMPONIBILE AS COSTO_NETTO,")
                oSQL.Append(" VENDITE.IMPORTO AS TOT_LORDO,")
                ' TOT_NETTO multiplies the unit net price by the row quantity: 2.50 times 4 gives
                ' 10.00. TOT_NETTO_SCONTATO is computed in the database by F_CALC_IMPONIBILE from
                ' the discounted gross amount, the IVA percentage and the listino rounding.
                oSQL.Append(" LISTINO.IMPONIBILE * VENDITE.QTA AS TOT_NETTO, ")
                oSQL.Append(" VENDITE.IMPORTO_SCONTATO AS TOT_LORDO_SCONTATO,")
                oSQL.Append(" F_CALC_IMPONIBILE(VENDITE.IMPORTO_SCONTATO, IVA.PERC, LISTINO.ARROTONDAMENTO) AS TOT_NETTO_SCONTATO,")
                oSQL.Append(" VENDITE.PRC_SCONTO1,")
                oSQL.Append(" VENDITE.PRC_SCONTO2")
                oSQL.Append(" FROM")
                oSQL.Append(" VENDITE, MOVIMENTI, LISTINO, IVA")
                oSQL.Append(" WHERE")
                oSQL.Append(" VENDITE.IDVEND = :pIDVEND")
                oSQL.Append(" AND")
                oSQL.Append(" VENDITE.IDSTATO = 0")
                oSQL.Append(" AND")
                ' The Oracle-style (+) makes MOVIMENTI an outer join, so a row without movimenti
                ' still yields one line. LISTINO and IVA are inner joins: a row whose IDPREZZO has
                ' no LISTINO row, or whose listino's IDIVA has no IVA row, yields no cost line.
                oSQL.Append(" VENDITE.IDVEND = MOVIMENTI.IDVEND(+)")
                oSQL.Append(" AND")
                oSQL.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")
                oSQL.Append(" AND")
                oSQL.Append(" LISTINO.IDIVA = IVA.IDIVA")
                Dim oRsComponenti As Priradex.Data.IRecordSet = Connection.ExecuteQuery((oSQL.ToString), New clsParameters(":pIDVEND", oRs.Fields("idvend").Value))
                While Not oRsComponenti.EOF
                    oSQL = New System.Text.StringBuilder
                    oSQL.Append("INSERT INTO COSTO_VENDITE")
                    oSQL.Append(" (")
                    oSQL.Append(" IDVEND,")
                    oSQL.Append(" IDCOMPONENTE, ")
                    oSQL.Append(" IDSERIALE, ")
                    oSQL.Append(" IDUDM, ")
                    oSQL.Append(" SCALA_UDM, ")
                    oSQL.Append(" QTA_COMPONENTE, ")
                    oSQL.Append(" IDDISTINTA, ")
                    oSQL.Append(" RIGA_DISTINTA, ")
                    oSQL.Append(" IDTIPO_GIACENZA, ")
                    oSQL.Append(" CARICO, ")
                    oSQL.Append(" SCARICO, ")
                    oSQL.Append(" IDARTICOLO_VEN, ")
                    oSQL.Append(" IDSERIALE_VEN, ")
                    oSQL.Append(" IDUDM_VEN, ")
                    oSQL.Append(" SCALA_UDM_VEN, ")
                    oSQL.Append(" QTA_VEN, ")
                    oSQL.Append(" IDCAUSALE_VEN, ")
                    oSQL.Append(" DATA_VEN, ")
                    oSQL.Append(" IDMOV, ")
                    oSQL.Append(" IDCAUSALE, ")
                    oSQL.Append(" TIPO, ")
                    oSQL.Append(" IDMOV_ORG, ")
                    oSQL.Append(" IDVEND_ORG, ")
                    oSQL.Append(" IDCOSTO, ")
                    oSQL.Append(" COSTO_LORDO, ")
                    oSQL.Append(" COSTO_NETTO, ")
                    oSQL.Append(" TOT_LORDO, ")
                    oSQL.Append(" TOT_NETTO, ")
                    oSQL.Append(" TOT_LORDO_SCONTATO, ")
                    oSQL.Append(" TOT_NETTO_SCONTATO, ")
                    oSQL.Append(" PRC_SCONTO1, ")
                    oSQL.Append(" PRC_SCONTO2")
                    oSQL.Append(" ) VALUES (")
                    oSQL.Append(" :pIDVEND,")
                    oSQL.Append(" :pIDCOMPONENTE, ")
                    oSQL.Append(" :pIDSERIALE, ")
                    oSQL.Append(" :pIDUDM, ")
                    oSQL.Append(" :pSCALA_UDM, ")
                    oSQL.Append(" :pQTA_COMPONENTE, ")
                    oSQL.Append(" :pIDDISTINTA, ")
                    oSQL.Append(" :pRIGA_DISTINTA, ")
                    oSQL.Append(" :pIDTIPO_GIACENZA, ")
                    oSQL.Append(" :pCARICO, ")
                    oSQL.Append(" :pSCARICO, ")
                    oSQL.Append(" :pIDARTICOLO_VEN, ")
                    oSQL.Append(" :pIDSERIALE_VEN, ")
                    oSQL.Append(" :pIDUDM_VEN, ")
                    oSQL.Append(" :pSCALA_UDM_VEN, ")
                    oSQL.Append(" :pQTA_VEN, ")
                    oSQL.Append(" :pIDCAUSALE_VEN, ")
                    oSQL.Append(" :pDATA_VEN, ")
                    oSQL.Append(" :pIDMOV, ")
                    oSQL.Append(" :pIDCAUSALE, ")
                    oSQL.Append(" :pTIPO, ")
                    oSQL.Append(" :pIDMOV_ORG, ")
                    oSQL.Append(" :pIDVEND_ORG, ")
                    oSQL.Append(" :pIDCOSTO, ")
                    oSQL.Append(" :pCOSTO_LORDO, ")
                    oSQL.Append(" :pCOSTO_NETTO, ")
                    oSQL.Append(" :pTOT_LORDO, ")
                    oSQL.Append(" :pTOT_NETTO, ")
                    oSQL.Append(" :pTOT_LORDO_SCONTATO, ")
                    oSQL.Append(" :pTOT_NETTO_SCONTATO, ")
                    oSQL.Append(" :pPRC_SCONTO1, ")
                    oSQL.Append(" :pPRC_SCONTO2")
                    oSQL.Append(" )")
                    Dim oParameters As New clsParameters
                    ' Each column of the query is copied into the bind variable of the same name,
                    ' nulls included. The column lists of the SELECT, the INSERT and these
                    ' parameters must therefore be changed together.
                    oParameters.Add(":pIDVEND", oRsComponenti.Fields("idvend").Value)
                    oParameters.Add(":pIDCOMPONENTE", oRsComponenti.Fields("idcomponente").Value)
                    oParameters.Add(":pIDSERIALE", oRsComponenti.Fields("idseriale").Value)
                    oParameters.Add(":pIDUDM", oRsComponenti.Fields("idudm").Value)
                    oParameters.Add(":pSCALA_UDM", oRsComponenti.Fields("scala_udm").Value)
                    oParameters.Add(":pQTA_COMPONENTE", oRsComponenti.Fields("qta_componente").Value)
                    oParameters.Add(":pIDDISTINTA", oRsComponenti.Fields("iddistinta").Value)
                    oParameters.Add(":pRIGA_DISTINTA", oRsComponenti.Fields("riga_distinta").Value)
                    oParameters.Add(":pIDTIPO_GIACENZA", oRsComponenti.Fields("idtipo_giacenza").Value)
                    oParameters.Add(":pCARICO", oRsComponenti.Fields("carico").Value)
                    oParameters.Add(":pSCARICO", oRsComponenti.Fields("scarico").Value)
                    oParameters.Add(":pIDARTICOLO_VEN", oRsComponenti.Fields("idarticolo_ven").Value)
                    oParameters.Add(":pIDSERIALE_VEN", oRsComponenti.Fields("idseriale_ven").Value)
                    oParameters.Add(":pIDUDM_VEN", oRsComponenti.Fields("idudm_ven").Value)
                    oParameters.Add(":pSCALA_UDM_VEN", oRsComponenti.Fields("scala_udm_ven").Value)
                    oParameters.Add(":pQTA_VEN", oRsComponenti.Fields("qta_ven").Value)
                    oParameters.Add(":pIDCAUSALE_VEN", oRsComponenti.Fields("idcausale_ven").Value)
                    oParameters.Add(":pDATA_VEN", oRsComponenti.Fields("data_ven").Value)
                    oParameters.Add(":pIDMOV", oRsComponenti.Fields("idmov").Value)
                    oParameters.Add(":pIDCAUSALE", oRsComponenti.Fields("idcausale").Value)
                    oParameters.Add(":pTIPO", oRsComponenti.Fields("tipo").Value)
                    oParameters.Add(":pIDMOV_ORG", oRsComponenti.Fields("idmov_org").Value)
                    oParameters.Add(":pIDVEND_ORG", oRsComponenti.Fields("idvend_org").Value)
                    oParameters.Add(":pIDCOSTO", oRsComponenti.Fields("idcosto").Value)
                    oParameters.Add(":pCOSTO_LORDO", oRsComponenti.Fields("costo_lordo").Value)
                    oParameters.Add(":pCOSTO_NETTO", oRsComponenti.Fields("costo_netto").Value)
                    oParameters.Add(":pTOT_LORDO", oRsComponenti.Fields("tot_lordo").Value)
                    oParameters.Add(":pTOT_NETTO", oRsComponenti.Fields("tot_netto").Value)
                    oParameters.Add(":pTOT_LORDO_SCONTATO", oRsComponenti.Fields("tot_lordo_scontato").Value)
                    oParameters.Add(":pTOT_NETTO_SCONTATO", oRsComponenti.Fields("tot_netto_scontato").Value)
                    oParameters.Add(":pPRC_SCONTO1", oRsComponenti.Fields("prc_sconto1").Value)
                    oParameters.Add(":pPRC_SCONTO2", oRsComponenti.Fields("prc_sconto2").Value)
                    Connection.ExecuteNonQuery(oSQL.ToString, oParameters)
                    oRsComponenti.MoveNext()
                End While
                oRsComponenti.Close()
                oRs.MoveNext()
            End While
            oRs.Close()
            ' The transaction is committed only after all rows are processed. The first failing
            ' insert rolls back every cost line written so far for this document.
            Connection.EndTransaction()
        Catch ex As Exception
            Connection.RollBack()
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Same copy as CreaCostiEntrata, but for exit documents. It is gated by
    ''' FLG_GENERA_COSTI_VENDITE being ABILITATO, and its rows come from the database table function
    ''' F_COMP_VENDITA(:pIDVEND, 'TRUE') instead of the join. The property query runs outside the
    ''' Try, so an error there propagates to the caller. The Function has no As clause and returns
    ''' False on every path.
    ''' </summary>
    Private Function CreaCostiUscita(ByVal nIdDoc As Long, _
                                     ByVal Connection As IConnection)
        Dim bReturn As Boolean = False
        Dim RsTemp As IRecordSet = Connection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_GENERA_COSTI_VENDITE' AND VALORE = 'ABILITATO'")
        Dim bGeneraCosti As Boolean = Not RsTemp.EOF
        RsTemp.Close()

        If bGeneraCosti Then
            Try
                Connection.BeginTransaction()
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDVEND FROM VENDITE WHERE IDSTATO = 0 AND IDDOC = :pIDDOC", New clsParameters(":pIDDOC", nIdDoc))
                While Not oRs.EOF
                    Dim oSQL As New System.Text.StringBuilder
                    oSQL.Append(" SELECT ")
                    oSQL.Append(" IDVEND,")
                    oSQL.Append(" IDCOMPONENTE, ")
                    oSQL.Append(" IDSERIALE, ")
                    oSQL.Append(" IDUDM, ")
                    oSQL.Append(" SCALA_UDM, ")
                    oSQL.Append(" QTA_COMPONENTE, ")
                    oSQL.Append(" IDDISTINTA, ")
                    oSQL.Append(" RIGA_DISTINTA, ")
                    oSQL.Append(" IDTIPO_GIACENZA, ")
                    oSQL.Append(" CARICO, ")
                    oSQL.Append(" SCARICO, ")
                    oSQL.Append(" IDARTICOLO_VEN, ")
                    oSQL.Append(" IDSERIALE_VEN, ")
                    oSQL.Append(" IDUDM_VEN, ")
                    oSQL.Append(" SCALA_UDM_VEN, ")
                    oSQL.Append(" QTA_VEN, ")
                    oSQL.Append(" IDCAUSALE_VEN, ")
                    oSQL.Append(" DATA_VEN, ")
                    oSQL.Append(" IDMOV, ")
                    oSQL.Append(" IDCAUSALE, ")
                    oSQL.Append(" TIPO, ")
                    oSQL.Append(" IDMOV_ORG, ")
                    oSQL.Append(" IDVEND_ORG, ")
                    oSQL.Append(" IDCOSTO, ")
                    oSQL.Append(" COSTO_LORDO, ")
                    oSQL.Append(" COSTO_NETTO, ")
                    oSQL.Append(" TOT_LORDO, ")
                    oSQL.Append(" TOT_NETTO, ")
                    oSQL.Append(" TOT_LORDO_SCONTATO, ")
                    oSQL.Append(" TOT_NETTO_SCONTATO, ")
                    oSQL.Append(" PRC_SCONTO1, ")
                    oSQL.Append(" PRC_SCONTO2")
                    oSQL.Append(" FROM TABLE(F_COMP_VENDITA(:pIDVEND, 'TRUE'))")
                    ' Lines are inserted in RIGA_DISTINTA order. The column list read here must
                    ' match the INSERT below, since each field is copied by name.
                    oSQL.Append(" ORDER BY RIGA_DISTINTA")
                    Dim oRsTmp As Priradex.Data.IRecordSet = Connection.ExecuteQuery((oSQL.ToString), New clsParameters(":pIDVEND", oRs.Fields("idvend").Value))
                    While Not oRsTmp.EOF
                        oSQL = New System.Text.StringBuilder
                        oSQL.Append("INSERT INTO COSTO_VENDITE")
                        oSQL.Append(" (")
                        oSQL.Append(" IDVEND,")
                        oSQL.Append(" IDCOMPONENTE, ")
                        oSQL.Append(" IDSERIALE, ")
                        oSQL.Append(" IDUDM, ")
                        oSQL.Append(" SCALA_UDM, ")
                        oSQL.Append(" QTA_COMPONENTE, ")
                        oSQL.Append(" IDDISTINTA, ")
                        oSQL.Append(" RIGA_DISTINTA, ")
                        oSQL.Append(" IDTIPO_GIACENZA, ")
                        oSQL.Append(" CARICO, ")
                        oSQL.Append(" SCARICO, ")
                        oSQL.Append(" IDARTICOLO_VEN, ")
                        oSQL.Append(" IDSERIALE_VEN, ")
                        oSQL.Append(" IDUDM_VEN, ")
                        oSQL.Append(" SCALA_UDM_VEN, ")
                        oSQL.Append(" QTA_VEN, ")
                        oSQL.Append(" IDCAUSALE_VEN, ")
                        oSQL.Append(" DATA_VEN, ")
                        oSQL.Append(" IDMOV, ")
                        oSQL.Append(" IDCAUSALE, ")
                        oSQL.Append(" TIPO, ")
                        oSQL.Append(" IDMOV_ORG, ")
                        oSQL.Append(" IDVEND_ORG, ")
                        oSQL.Append(" IDCOSTO, ")
                        oSQL.Append(" COSTO_LORDO, ")
                        oSQL.Append(" COSTO_NETTO, ")
                        oSQL.Append(" TOT_LORDO, ")
                        oSQL.Append(" TOT_NETTO, ")
                        oSQL.Append(" TOT_LORDO_SCONTATO, ")
                        oSQL.Append(" TOT_NETTO_SCONTATO, ")
                        oSQL.Append(" PRC_SCONTO1, ")
                        oSQL.Append(" PRC_SCONTO2")
                        oSQL.Append(" ) VALUES (")
                        oSQL.Append(" :pIDVEND,")
                        oSQL.Append(" :pIDCOMPONENTE, ")
                        oSQL.Append(" :pIDSERIALE, ")
                        oSQL.Append(" :pIDUDM, ")
                        oSQL.Append(" :pSCALA_UDM, ")
                        oSQL.Append(" :pQTA_COMPONENTE, ")
                        oSQL.Append(" :pIDDISTINTA, ")
                        oSQL.Append(" :pRIGA_DISTINTA, ")
                        oSQL.Append(" :pIDTIPO_GIACENZA, ")
                        oSQL.Append(" :pCARICO, ")
                        oSQL.Append(" :pSCARICO, ")
                        oSQL.Append(" :pIDARTICOLO_VEN, ")
                        oSQL.Append(" :pIDSERIALE_VEN, ")
                        oSQL.Append(" :pIDUDM_VEN, ")
                        oSQL.Append(" :pSCALA_UDM_VEN, ")
                        oSQL.Append(" :pQTA_VEN, ")
                        oSQL.Append(" :pIDCAUSALE_VEN, ")
                        oSQL.Append(" :pDATA_VEN, ")
                        oSQL.Append(" :pIDMOV, ")
                        oSQL.Append(" :pIDCAUSALE, ")
                        oSQL.Append(" :pTIPO, ")
                        oSQL.Append(" :pIDMOV_ORG, ")
                        oSQL.Append(" :pIDVEND_ORG, ")
                        oSQL.Append(" :pIDCOSTO, ")
                        oSQL.Append(" :pCOSTO_LORDO, ")
                        oSQL.Append(" :pCOSTO_NETTO, ")
                        oSQL.Append(" :pTOT_LORDO, ")
                        oSQL.Append(" :pTOT_NETTO, ")
                        oSQL.Append(" :pTOT_LORDO_SCONTATO, ")
                        oSQL.Append(" :pTOT_NETTO_SCONTATO, ")
                        oSQL.Append(" :pPRC_SCONTO1, ")
                        oSQL.Append(" :pPRC_SCONTO2")
                        oSQL.Append(" )")
                        Dim oParameters As New clsParameters
                        oParameters.Add(":pIDVEND", oRsTmp.Fields("idvend").Value)
                        oParameters.Add(":pIDCOMPONENTE", oRsTmp.Fields("idcomponente").Value)
                        oParameters.Add(":pIDSERIALE", oRsTmp.Fields("idseriale").Value)
                        oParameters.Add(":pIDUDM", oRsTmp.Fields("idudm").Value)
                        oParameters.Add(":pSCALA_UDM", oRsTmp.Fields("scala_udm").Value)
                        oParameters.Add(":pQTA_COMPONENTE", oRsTmp.Fields("qta_componente").Value)
                        oParameters.Add(":pIDDISTINTA", oRsTmp.Fields("iddistinta").Value)
                        oParameters.Add(":pRIGA_DISTINTA", oRsTmp.Fields("riga_distinta").Value)
                        oParameters.Add(":pIDTIPO_GIACENZA", oRsTmp.Fields("idtipo_giacenza").Value)
                        oParameters.Add(":pCARICO", oRsTmp.Fields("carico").Value)
                        oParameters.Add(":pSCARICO", oRsTmp.Fields("scarico").Value)
                        oParameters.Add(":pIDARTICOLO_VEN", oRsTmp.Fields("idarticolo_ven").Value)
                        oParameters.Add(":pIDSERIALE_VEN", oRsTmp.Fields("idseriale_ven").Value)
                        oParameters.Add(":pIDUDM_VEN", oRsTmp.Fields("idudm_ven").Value)
                        oParameters.Add(":pSCALA_UDM_VEN", oRsTmp.Fields("scala_udm_ven").Value)
                        oParameters.Add(":pQTA_VEN", oRsTmp.Fields("qta_ven").Value)
                        oParameters.Add(":pIDCAUSALE_VEN", oRsTmp.Fields("idcausale_ven").Value)
                        oParameters.Add(":pDATA_VEN", oRsTmp.Fields("data_ven").Value)
                        oParameters.Add(":pIDMOV", oRsTmp.Fields("idmov").Value)
                        oParameters.Add(":pIDCAUSALE", oRsTmp.Fields("idcausale").Value)
                        oParameters.Add(":pTIPO", oRsTmp.Fields("tipo").Value)
                        oParameters.Add(":pIDMOV_ORG", oRsTmp.Fields("idmov_org").Value)
                        oParameters.Add(":pIDVEND_ORG", oRsTmp.Fields("idvend_org").Value)
                        oParameters.Add(":pIDCOSTO", oRsTmp.Fields("idcosto").Value)
                        oParameters.Add(":pCOSTO_LORDO", oRsTmp.Fields("costo_lordo").Value)
                        oParameters.Add(":pCOSTO_NETTO", oRsTmp.Fields("costo_netto").Value)
                        oParameters.Add(":pTOT_LORDO", oRsTmp.Fields("tot_lordo").Value)
                        oParameters.Add(":pTOT_NETTO", oRsTmp.Fields("tot_netto").Value)
                        oParameters.Add(":pTOT_LORDO_SCONTATO", oRsTmp.Fields("tot_lordo_scontato").Value)
                        oParameters.Add(":pTOT_NETTO_SCONTATO", oRsTmp.Fields("tot_netto_scontato").Value)
                        oParameters.Add(":pPRC_SCONTO1", oRsTmp.Fields("prc_sconto1").Value)
                        oParameters.Add(":pPRC_SCONTO2", oRsTmp.Fields("prc_sconto2").Value)
                        Connection.ExecuteNonQuery(oSQL.ToString, oParameters)
                        oRsTmp.MoveNext()
                    End While
                    oRsTmp.Close()
                    oRs.MoveNext()
                End While
                oRs.Close()
                ' Commit and rollback cover only the cost lines; this function runs after the exit
                ' document's own transaction has been committed.
                Connection.EndTransaction()
            Catch ex As Exception
                Connection.RollBack()
            End Try
        End If
        Return bReturn
    End Function

    ''' <summary>
    ''' Returns the local filiale id from IDFILIALE_DWH of the first MIO_IDFILIALE row, or 0 when
    ''' the row or value is missing or the query fails. Both order builders treat 0 as 'impossibile
    ''' determinare l'IdFiliale locale' and stop.
    ''' </summary>
    Private Function GetMioIdFiliale(ByVal Connection As Priradex.Data.IConnection) As Long
        Dim IdAnagraficaDwh As Long = 0
        Try
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDFILIALE_DWH FROM MIO_IDFILIALE")
            If Not oRs.EOF Then
                If Not oRs.Fields("idfiliale_dwh").IsNull Then
                    IdAnagraficaDwh = CLng(oRs.Fields("idfiliale_dwh").Value)
                End If
            End If
            oRs.Close()
        Catch ex As Exception
        End Try
        Return IdAnagraficaDwh
    End Function

    ''' <summary>
    ''' Builds the order payload sent to the remote service when a supplier order goes to a filiale.
    ''' The steps run in sequence, each only while oError is still Nothing: local id, the order's
    ''' IDDEST and barcode, the remote id of IDDEST, then the rows. Callers must test oError, not
    ''' the return value. On any error the result is Nothing and oError holds the message to show,
    ''' including exceptions caught at the end.
    ''' </summary>
    Private Function GetMioOrdineFornitoreAFiliale(ByVal nIdDoc As Long, ByVal Connection As Priradex.Data.IConnection, ByRef oError As Exception) As libWebAppFiliali.clsWebAppFilialiORDINE
        oError = Nothing
        Dim oReturn As libWebAppFiliali.clsWebAppFilialiORDINE = Nothing
        'NEGOZIO mittente
        'FILIALE destinatario
        Try
            Dim oSQL As Text.StringBuilder = New Text.StringBuilder
            Dim oRs As Priradex.Data.IRecordSet = Nothing
            Dim cQrcode As String = ""
            Dim IdNegozioMittente As Long = GetMioIdFiliale(Connection)
            Dim IdFilialeDestinatario As Long = 0
            Dim IdNegozioMittenteDwh As Long = 0

            If IdNegozioMittente = 0 Then
                oError = New Exception("Errore: impossibile determinare l'IdFiliale locale.")
            End If

            If oError Is Nothing Then
                oSQL = New Text.StringBuilder()
                ' RIF_DOCUMENTI is outer-joined, so an order without a reference row is still
                ' found and sends an empty BarCodeRiferimento. Only a missing order or a null
                ' IDDEST is an error.
                oSQL.Append("SELECT DOCUMENTI.IDDEST, RIF_DOCUMENTI.BAR_CODE FROM V_DOCUMENTI DOCUMENTI, RIF_DOCUMENTI WHERE DOCUMENTI.IDDOC = :pIDDOC AND DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC(+)")
                oRs = Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDDOC", nIdDoc))
                If Not oRs.EOF AndAlso Not oRs.Fields("IDDEST").IsNull Then
                    IdFilialeDestinatario = CLng(oRs.Fields("IDDEST").Value)
                    If Not oRs.Fields("BAR_CODE").IsNull Then
                        cQrcode = oRs.Fields("BAR_CODE").Value.ToString
                    End If
                Else
                    oError = New Exception("Errore: Ordine non trovato.")
                End If
                oRs.Close()
            End If

            If oError Is Nothing Then
                oSQL = New Text.StringBuilder()
                ' DECODE_FILIALE maps ids: the local anagrafica id is matched on IDFILIALE and the
                ' remote one is read from IDSOURCE. A destinatario with no mapping stops the build
                ' with 'impossibile determinare l'IdFiliale remota'.
                oSQL.Append("SELECT IDSOURCE FROM DECODE_FILIALE WHERE TABLE_NAME = 'ANAGRAFICA' AND COLUMN_NAME = 'IDANAGRAFICA' AND IDFILIALE = :pIDFILIALE")
                oRs = Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDFILIALE", IdFilialeDestinatario))
                If Not oRs.EOF AndAlso Not oRs.Fields("IDSOURCE").IsNull Then
                    IdNegozioMittenteDwh = CLng(oRs.Fields("IDSOURCE").Value)
                Else
                    oError = New Exception("Errore: impossibile determinare l'IdFiliale remota.")
                End If
                oRs.Close()
            End If

            If oError Is Nothing Then
                oSQL = New Text.StringBuilder()
                oSQL.Append("SELECT ")
                oSQL.Append(" ARTICOLI.DESCR AS DESCRIZIONE,")
                ' Article ids are mapped the same way through the DECODE_F subquery. It is
                ' outer-joined, so an unmapped article still returns a line with IDARTICOLO_DWH 0,
                ' which the loop below turns into an error naming that article. Null quantities
                ' become 0 through NVL and are rejected below; null pack counts also become 0 but
                ' are accepted.
                oSQL.Append(" NVL(DECODE_F.IDSOURCE, 0) AS IDARTICOLO_DWH,")
                oSQL.Append(" VENDITE.IDUDM,")
                oSQL.Append(" VENDITE.SCALA_UDM,")
                oSQL.Append(" NVL(VENDITE.QTA, 0) AS QTA,")
                oSQL.Append(" NVL(VENDITE.NUM_CONFEZIONI, 0) AS NUM_CONFEZIONI")
                oSQL.Append(" FROM ")
                oSQL.Append(" V_VENDITE VENDITE, ARTICOLI, (SELECT IDSOURCE, IDFILIALE FROM DECODE_FILIALE WHERE TABLE_NAME = 'ARTICOLI' AND COLUMN_NAME = 'IDARTICOLO') DECODE_F")
                oSQL.Append(" WHERE ")
                oSQL.Append(" VENDITE.IDDOC = : pIDDOC")
                oSQL.Append(" AND")
                oSQL.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
                oSQL.Append(" AND")
                oSQL.Append(" ARTICOLI.IDARTICOLO = DECODE_F.IDFILIALE(+)")
                oSQL.Append(" ORDER BY VENDITE.IDVEND")
                oRs = Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDDOC", nIdDoc))
                If oRs.EOF Then
                    oError = New Exception("Errore: impossibile trovare l'ordine a fornitore.")
                Else
                    oReturn = New libWebAppFiliali.clsWebAppFilialiORDINE
                    ' The local id goes in as mittente and the remote id of the order's IDDEST as
                    ' destinatario. GetMioOrdineClienteAFiliale fills the same two fields the
                    ' other way round.
                    oReturn.IdAnagraficaDwh_Mittente = IdNegozioMittente
                    oReturn.IdAnagraficaDwh_Destinatario = IdNegozioMittenteDwh
                    oReturn.BarCodeRiferimento = cQrcode
                    ' Rows are read in VENDITE.IDVEND order. The first row with an unmapped
                    ' article or a quantity of 0 or less sets oError, is not added and ends the
                    ' loop. The whole payload is then discarded below, so the service receives a
                    ' complete order or nothing. A null IDUDM or SCALA_UDM makes CLng throw, which
                    ' the final Catch turns into oError.
                    While Not oRs.EOF AndAlso oError Is Nothing
                        Dim odRighe As New libWebAppFiliali.clsWebAppFilialiRIGA_ORDINE
                        odRighe.Descrizione = oRs.Fields("DESCRIZIONE").Value.ToString
                        odRighe.IdArticoloDwh = CLng(oRs.Fields("IDARTICOLO_DWH").Value)
                        odRighe.IdUdm = CLng(oRs.Fields("IDUDM").Value)
                        odRighe.ScalaUdm = CLng(oRs.Fields("SCALA_UDM").Value)
                        odRighe.NumeroConfezioni = CType(oRs.Fields("NUM_CONFEZIONI").Value, Decimal)
                        odRighe.Qta = CType(oRs.Fields("QTA").Value, Decimal)
                        If odRighe.IdArticoloDwh = 0 Then
                            oError = New Exception(String.Format("Errore: impossibile decodificare l'articolo {0}", odRighe.Descrizione))
                        ElseIf odRighe.Qta <= 0 Then
                            oError = New Exception(String.Format("Errore: impossibile ordinare una quantita uguale a zero per l'articolo {0}", odRighe.Descrizione))
                        End If
                        If oError Is Nothing Then
                            oReturn.Righe.Add(odRighe)
                        End If
                        oRs.MoveNext()
                    End While
                End If

                If Not oError Is Nothing Then
                    oReturn = Nothing
                End If
            End If
        Catch ex As Exception
            oError = ex
        End Try

        Return oReturn
    End Function

    ''' <summary>
    ''' Builds the payload for a client order coming from a filiale, with the same steps and error
    ''' handling as GetMioOrdineFornitoreAFiliale. Here the counterparty is the order's IDMITT
    ''' instead of IDDEST. In the payload the remote id is the mittente and the local id the
    ''' destinatario. It is called with the source order id kept in IdDocPrec, not with the exit
    ''' document being saved.
    ''' </summary>
    Private Function GetMioOrdineClienteAFiliale(ByVal nIdDoc As Long, ByVal Connection As Priradex.Data.IConnection, ByRef oError As Exception) As libWebAppFiliali.clsWebAppFilialiORDINE
        oError = Nothing
        Dim oReturn As libWebAppFiliali.clsWebAppFilialiORDINE = Nothing
        'FILIALE mittente
        'NEGOZIO destinatario
        Try
            Dim oSQL As Text.StringBuilder = New Text.StringBuilder
            Dim oRs As Priradex.Data.IRecordSet = Nothing
            Dim cQrcode As String = ""
            Dim IdNegozioMittente As Long = GetMioIdFiliale(Connection)
            Dim IdFilialeDestinatario As Long = 0
            Dim IdNegozioMittenteDwh As Long = 0

            If IdNegozioMittente = 0 Then
                oError = New Exception("Errore: impossibile determinare l'IdFiliale locale.")
            End If

            If oError Is Nothing Then
                oSQL = New Text.StringBuilder()
                ' Reads IDMITT and the optional barcode from the outer-joined RIF_DOCUMENTI. A
                ' missing order or a null IDMITT stops with 'Ordine non trovato'.
                oSQL.Append("SELECT DOCUMENTI.IDMITT, RIF_DOCUMENTI.BAR_CODE FROM V_DOCUMENTI DOCUMENTI, RIF_DOCUMENTI WHERE DOCUMENTI.IDDOC = :pIDDOC AND DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC(+)")
                oRs = Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDDOC", nIdDoc))
                If Not oRs.EOF AndAlso Not oRs.Fields("IDMITT").IsNull Then
                    IdFilialeDestinatario = CLng(oRs.Fields("IDMITT").Value)
                    If Not oRs.Fields("BAR_CODE").IsNull Then
                        cQrcode = oRs.Fields("BAR_CODE").Value.ToString
                    End If
                Else
                    oError = New Exception("Errore: Ordine non trovato.")
                End If
                oRs.Close()
            End If

            If oError Is Nothing Then
                oSQL = New Text.StringBuilder()
                oSQL.Append("SELECT IDSOURCE FROM DECODE_FILIALE WHERE TABLE_NAME = 'ANAGRAFICA' AND COLUMN_NAME = 'IDANAGRAFICA' AND IDFILIALE = :pIDFILIALE")
                oRs = Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDFILIALE", IdFilialeDestinatario))
                If Not oRs.EOF AndAlso Not oRs.Fields("IDSOURCE").IsNull Then
                    IdNegozioMittenteDwh = CLng(oRs.Fields("IDSOURCE").Value)
                Else
                    oError = New Exception("Errore: impossibile determinare l'IdFiliale remota.")
                End If
                oRs.Close()
            End If

            If oError Is Nothing Then
                oSQL = New Text.StringBuilder()
                oSQL.Append("SELECT ")
                oSQL.Append(" ARTICOLI.DESCR AS DESCRIZIONE,")
                oSQL.Append(" NVL(DECODE_F.IDSOURCE, 0) AS IDARTICOLO_DWH,")
                oSQL.Append(" VENDITE.IDUDM,")
                oSQL.Append(" VENDITE.SCALA_UDM,")
                oSQL.Append(" NVL(VENDITE.QTA, 0) AS QTA,")
                oSQL.Append(" NVL(VENDITE.NUM_CONFEZIONI, 0) AS NUM_CONFEZIONI")
                oSQL.Append(" FROM ")
                oSQL.Append(" V_VENDITE VENDITE, ARTICOLI, (SELECT IDSOURCE, IDFILIALE FROM DECODE_FILIALE WHERE TABLE_NAME = 'ARTICOLI' AND COLUMN_NAME = 'IDARTICOLO') DECODE_F")
                oSQL.Append(" WHERE ")
                oSQL.Append(" VENDITE.IDDOC = : pIDDOC")
                oSQL.Append(" AND")
                oSQL.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
                oSQL.Append(" AND")
                oSQL.Append(" ARTICOLI.IDARTICOLO = DECODE_F.IDFILIALE(+)")
                oSQL.Append(" ORDER BY VENDITE.IDVEND")
                oRs = Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDDOC", nIdDoc))
                If oRs.EOF Then
                    ' An order with no rows in V_VENDITE fails with 'impossibile trovare l'ordine
                    ' da cliente' rather than sending an empty payload.
                    oError = New Exception("Errore: impossibile trovare l'ordine da cliente.")
                Else
                    oReturn = New libWebAppFiliali.clsWebAppFilialiORDINE
                    ' Roles are reversed compared with the supplier-order payload: the mapped
                    ' remote IDMITT is the mittente and the local filiale is the destinatario.
                    oReturn.IdAnagraficaDwh_Mittente = IdNegozioMittenteDwh
                    oReturn.IdAnagraficaDwh_Destinatario = IdNegozioMittente
                    oReturn.BarCodeRiferimento = cQrcode
                    While Not oRs.EOF AndAlso oError Is Nothing
                        Dim odRighe As New libWebAppFiliali.clsWebAppFilialiRIGA_ORDINE
                        odRighe.Descrizione = oRs.Fields("DESCRIZIONE").Value.ToString
                        odRighe.IdArticoloDwh = CLng(oRs.Fields("IDARTICOLO_DWH").Value)
                        odRighe.IdUdm = CLng(oRs.Fields("IDUDM").Value)
                        odRighe.ScalaUdm = CLng(oRs.Fields("SCALA_UDM").Value)
                        odRighe.NumeroConfezioni = CType(oRs.Fields("NUM_CONFEZIONI").Value, Decimal)
                        odRighe.Qta = CType(oRs.Fields("QTA").Value, Decimal)
                        If odRighe.IdArticoloDwh = 0 Then
                            oError = New Exception(String.Format("Errore: impossibile decodificare l'articolo {0}", odRighe.Descrizione))
                        ElseIf odRighe.Qta <= 0 Then
                            oError = New Exception(String.Format("Errore: impossibile ordinare una quantita uguale a zero per l'articolo {0}", odRighe.Descrizione))
                        End If
                        If oError Is Nothing Then
                            oReturn.Righe.Add(odRighe)
                        End If
                        oRs.MoveNext()
                    End While
                End If

                If Not oError Is Nothing Then
                    oReturn = Nothing
                End If
            End If
        Catch ex As Exception
            oError = ex
        End Try

        Return oReturn
    End Function

    ''' <summary>
    ''' Returns the base address of the remote service stored in WBS_CORPORATE, or an empty string
    ''' when it is missing, null or unreadable. Callers treat a blank value as no remote sync and
    ''' append the method name directly, adding no separator. The stored value must therefore
    ''' already end with whatever separator the service path needs.
    ''' </summary>
    Private Function GetWbsCorporate(ByVal Connection As Priradex.Data.IConnection) As String
        Dim cWbsCorporate As String = ""
        Try
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'WBS_CORPORATE'")
            If Not oRs.EOF AndAlso Not oRs.Fields("VALORE").IsNull Then
                cWbsCorporate = oRs.Fields("VALORE").Value.ToString
            End If
            oRs.Close()
        Catch ex As Exception
        End Try
        Return cWbsCorporate
    End Function

    ''' <summary>
    ''' Routes a scanned barcode to the matching workflow. It looks first for a type-38 document
    ''' with that barcode, the type OrdineFornitore creates, then for a type-16 one. For a match it
    ''' seeks a follow-up with the same barcode and the match as IDDOC_PREC: type 22 after 38, type
    ''' 26 or 32 after 16. A follow-up is opened in its workflow, and a match with IDSTATO 1 only
    ''' gets a message. Otherwise the entry or exit workflow starts in import mode on the match. The
    ''' result stays False and errors are swallowed.
    ''' </summary>
    Public Function CheckRiconoscimentoBarCode(ByVal Connection As Priradex.Data.IConnection, ByVal ClientPc As ClassiInterfaccia.ClientPC, ByVal BarCode As String) As Boolean
        Dim bReturn As Boolean = False

        Try
            Dim nIdDocOrdineFornitore As Long = 0
            Dim nIdStatoRigaOrdineFornitore As Long = 0
            Dim nIdDocBollaEntrata As Long = 0

            Dim oSQL As New System.Text.StringBuilder
            oSQL.Append("SELECT DOCUMENTI.IDDOC, DOCUMENTI.IDSTATO")
            oSQL.Append(" FROM V_DOCUMENTI DOCUMENTI, RIF_DOCUMENTI")
            oSQL.Append(" WHERE ")
            oSQL.Append(" RIF_DOCUMENTI.BAR_CODE = :pBAR_CODE")
            oSQL.Append(" AND")
            oSQL.Append(" DOCUMENTI.IDTIP_DOC = 38")
            oSQL.Append(" AND")
            oSQL.Append(" DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC")
            Dim oParameters As New clsParameters
            oParameters.Add(":pBAR_CODE", BarCode)
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(oSQL.ToString, oParameters)
            If Not oRs.EOF Then
                ' Only the first matching row is used. A null IDDOC or IDSTATO makes CType throw;
                ' the outer Catch swallows it, and the scan then does nothing.
                nIdDocOrdineFornitore = CType(oRs.Fields("IDDOC").Value, Long)
                nIdStatoRigaOrdineFornitore = CType(oRs.Fields("IDSTATO").Value, Long)
            End If
            oRs.Close()

            If nIdDocOrdineFornitore > 0 Then
                oSQL = New System.Text.StringBuilder
                oSQL.Append("SELECT DOCUMENTI.IDDOC, DOCUMENTI.IDSTATO")
                oSQL.Append(" FROM V_DOCUMENTI DOCUMENTI, RIF_DOCUMENTI")
                oSQL.Append(" WHERE ")
                oSQL.Append(" RIF_DOCUMENTI.BAR_CODE = :pBAR_CODE")
                oSQL.Append(" AND")
                ' The follow-up must carry the same barcode and point back to the order through
                ' IDDOC_PREC. When an entry is imported from an order, EntrataMerce copies the
                ' order's barcode into the editor and the entry saver stores IdDocPrec.
                oSQL.Append(" DOCUMENTI.IDDOC_PREC = :pIDDOC_PREC")
                oSQL.Append(" AND")
                oSQL.Append(" DOCUMENTI.IDTIP_DOC = 22")
                oSQL.Append(" AND")
                oSQL.Append(" DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC")
                oParameters = New clsParameters
                oParameters.Add(":pBAR_CODE", BarCode)
                oParameters.Add(":pIDDOC_PREC", nIdDocOrdineFornitore)
                oRs = Connection.ExecuteQuery(oSQL.ToString, oParameters)
                If Not oRs.EOF Then
                    nIdDocBollaEntrata = CType(oRs.Fields("IDDOC").Value, Long)
                End If
                oRs.Close()

                If nIdDocBollaEntrata > 0 Then
                    ClassiInterfaccia.BoxMsgBox.MessageExclamation("Trovata Bolla di entrata.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    ' An existing entry is opened through EntrataMerce with IdDocPreSelect, which
                    ' filters the first list shown to that document only.
                    EntrataMerce(Connection, _
                                 ClientPc, _
                                 nIdDocBollaEntrata)
                ElseIf nIdStatoRigaOrdineFornitore = 1 Then
                    ClassiInterfaccia.BoxMsgBox.MessageExclamation("Trovato Ordine a fornitore annullato.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.MessageExclamation("Trovato Ordine a Fornitore per Bolla di entrata.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    ' In import mode, IdDocPreSelectIMPORT makes EntrataMerce skip the entry list.
                    ' When FLG_ENTRATA_SU_ORDINE is ABILITATO, it opens the order picker filtered
                    ' to this order. With that property disabled, the import id is cleared and the
                    ' editor opens without a source order.
                    EntrataMerce(Connection, _
                                 ClientPc, _
                                 0, _
                                 Nothing, _
                                 nIdDocOrdineFornitore, _
                                 Nothing)
                End If
            Else
                Dim nIdDocOrdineCliente As Long = 0
                Dim nIdStatoRigaOrdineCliente As Long = 0
                Dim nIdDocBollaUscita As Long = 0
                Dim nIdTipDocBollaUscita As Long = 0
                Dim cTipoDocumentoBollaUscita As String = ""
                oSQL = New System.Text.StringBuilder
                oSQL.Append("SELECT DOCUMENTI.IDDOC, DOCUMENTI.IDSTATO")
                oSQL.Append(" FROM V_DOCUMENTI DOCUMENTI, RIF_DOCUMENTI")
                oSQL.Append(" WHERE ")
                oSQL.Append(" RIF_DOCUMENTI.BAR_CODE = :pBAR_CODE")
                oSQL.Append(" AND")
                oSQL.Append(" DOCUMENTI.IDTIP_DOC = 16")
                oSQL.Append(" AND")
                oSQL.Append(" DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC")
                oParameters = New clsParameters
                oParameters.Add(":pBAR_CODE", BarCode)
                oRs = Connection.ExecuteQuery(oSQL.ToString, oParameters)
                If Not oRs.EOF Then
                    nIdDocOrdineCliente = CType(oRs.Fields("IDDOC").Value, Long)
                    nIdStatoRigaOrdineCliente = CType(oRs.Fields("IDSTATO").Value, Long)
                End If
                oRs.Close()

                If nIdDocOrdineCliente > 0 Then
                    oSQL = New System.Text.StringBuilder
                    oSQL.Append("SELECT DOCUMENTI.IDDOC, DOCUMENTI.IDTIP_DOC, DOCUMENTI.IDSTATO, TIPO_DOCUMENTO.DESCR AS TIPO_DOCUMENTO")
                    oSQL.Append(" FROM V_DOCUMENTI DOCUMENTI, RIF_DOCUMENTI, TIPO_DOCUMENTO")
                    oSQL.Append(" WHERE ")
                    oSQL.Append(" RIF_DOCUMENTI.BAR_CODE = :pBAR_CODE")
                    oSQL.Append(" AND")
                    oSQL.Append(" DOCUMENTI.IDDOC_PREC = :pIDDOC_PREC")
                    oSQL.Append(" AND")
                    ' The follow-up of a type-16 document can be type 26 or 32. Its TIPO_DOCUMENTO
                    ' description is used in the 'Trovato ...' message.
                    oSQL.Append(" DOCUMENTI.IDTIP_DOC in (26, 32)")
                    oSQL.Append(" AND")
                    oSQL.Append(" DOCUMENTI.IDTIP_DOC = TIPO_DOCUMENTO.IDTIP_DOC")
                    oSQL.Append(" AND")
                    oSQL.Append(" DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC")
                    oParameters = New clsParameters
                    oParameters.Add(":pBAR_CODE", BarCode)
                    oParameters.Add(":pIDDOC_PREC", nIdDocOrdineCliente)
                    oRs = Connection.ExecuteQuery(oSQL.ToString, oParameters)
                    If Not oRs.EOF Then
                        nIdDocBollaUscita = CType(oRs.Fields("IDDOC").Value, Long)
                        nIdTipDocBollaUscita = CLng(oRs.Fields("IDTIP_DOC").Value)
                        cTipoDocumentoBollaUscita = CStr(oRs.Fields("TIPO_DOCUMENTO").Value)
                    End If
                    oRs.Close()

                    If nIdDocBollaUscita > 0 Then
                        ClassiInterfaccia.BoxMsgBox.MessageExclamation("Trovato " & cTipoDocumentoBollaUscita & ".", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                        UscitaMerce(Connection, _
                                    ClientPc, _
                                    nIdDocBollaUscita)
                    ElseIf nIdStatoRigaOrdineCliente = 1 Then
                        ClassiInterfaccia.BoxMsgBox.MessageExclamation("Trovato Ordine da cliente annullato.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    Else
                        ' Starts UscitaMerce in import mode, with type 32 preselected and this
                        ' order as source. Unlike the supplier-order case, this branch shows no
                        ' message.
                        UscitaMerce(Connection, _
                                    ClientPc, _
                                    0, _
                                    32, _
                                    nIdDocOrdineCliente)
                    End If

                End If
            End If
        Catch ex As Exception
        End Try

        Return bReturn
    End Function
    ''' <summary>
    ''' Supplier-order workflow that loops on the order list until the user leaves it. From the list
    ''' the user either picks an order to cancel or asks for a new one. A new one opens frmDocMag on
    ''' a type-38 document saved by clsSaverProviderOrdineFornitore. Cancelling an order sent to a
    ''' filiale must also be accepted by the remote service, within one transaction.
    ''' </summary>
    Public Sub OrdineFornitore(ByVal Connection As Priradex.Data.IConnection, ByVal oClientPc As ClassiInterfaccia.ClientPC)
        Dim bLoadArticoloImage As Boolean = clsLoadArticoloImage.LoadArticoloImage
        Dim bLoadCategoriaArticoloImage As Boolean = clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage
        ' Image loading is turned off and listino archive loading on while the forms are open.
        ' Only the two image flags captured above are put back at the end of the Sub.
        clsLoadArticoloImage.LoadArticoloImage = False
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        ' The workflow runs only if the OrdineFornitore type is enabled; otherwise a message is
        ' shown and the image flags are restored.
        If clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.OrdineFornitore, Connection) Then
            Dim bOk As Boolean = True
            Dim frmDoc1 As frmListaDocumentiMagazzino
            Dim oPrintDocProvider As frmListaDocumentiMagazzino.IPrintDocMagProvider = New clsPrintDocProvider
            While bOk
                frmDoc1 = New frmListaDocumentiMagazzino(Connection, clsDocumento.DefTipiDocumento.OrdineFornitore, Nothing, False, False, Nothing)
                Dim nIdDocSelectedDelete As Long = 0
                frmDoc1.PrintDocMagProvider = oPrintDocProvider
                ' OK on the list keeps the loop going, either for a cancellation or for a new
                ' order; any other result ends the workflow. The cancellation id is read only
                ' after OK.
                bOk = frmDoc1.ShowDialog() = DialogResult.OK
                If bOk Then
                    nIdDocSelectedDelete = frmDoc1.IdDocSelectedDelete
                End If
                ' The proposed insertion date is read before the form is disposed, because the
                ' new-order editor needs it later.
                Dim dDataPropostaInserimento As Date = frmDoc1.DataPropostaInserimento
                frmDoc1.Close()
                frmDoc1.Dispose()
                If nIdDocSelectedDelete > 0 Then
                    Try
                        ' Cancellation asks for confirmation first. Any exception in this branch
                        ' is swallowed, and the loop then shows the list again.
                        If ClassiInterfaccia.BoxMsgBox.Message("Annullare l'ordine fornitore " & nIdDocSelectedDelete.ToString & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            Dim oDocumento As New clsDocumento(nIdDocSelectedDelete, Connection)
                            Dim cWbsCorporate As String = GetWbsCorporate(Connection)
                            Dim oExceptionWebApp As Exception = Nothing
                            ' The remote path is taken only when WBS_CORPORATE is set and the
                            ' order's Destinatario is a filiale. Otherwise the order is cancelled
                            ' locally with AnnullaDocumento and False as second argument.
                            If cWbsCorporate.Trim <> "" AndAlso clsAnagrafica.CheckIdAnagraficaIsFiliale(oDocumento.Destinatario.IdAnagrafica, Connection) Then
                                ' The payload is built before the transaction and before
                                ' cancelling, so an order whose articles or filiale cannot be
                                ' mapped is reported and left untouched.
                                Dim oOrdineApp As libWebAppFiliali.clsWebAppFilialiORDINE = GetMioOrdineFornitoreAFiliale(oDocumento.IdDoc, Connection, oExceptionWebApp)
                                If Not oExceptionWebApp Is Nothing Then
                                    ClassiInterfaccia.BoxMsgBox.MessageExclamation(oExceptionWebApp.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                Else
                                    Dim bAnnullaOrdineFornitore As Boolean = True
                                    oDocumento.Connection.BeginTransaction()
                                    Try
                                        ' Local cancellation and remote deletion share one
                                        ' transaction. AnnullaDocumento runs first, with True as
                                        ' second argument, and the remote call runs only if it
                                        ' succeeds. The decision further down commits or rolls
                                        ' back both together.
                                        bAnnullaOrdineFornitore = oDocumento.AnnullaDocumento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaAnnullata, True)
                                        If Not bAnnullaOrdineFornitore Then
                                            ClassiInterfaccia.BoxMsgBox.Message("Errore nell'annullo del documento.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        Else
                                            Dim cSerialize As String = Newtonsoft.Json.JsonConvert.SerializeObject(oOrdineApp)
                                            Try
                                                ' The serialized order is appended to the URL as the
                                                ' cOrdineFornitore query value and also written as
                                                ' the JSON body of the POST. The request uses the
                                                ' process's default network credentials.
                                                Dim cUrlChaimate As String = cWbsCorporate & "Check_And_Delete_OrdineDaFilialeAFiliale?cOrdineFornitore=" & cSerialize
                                                Dim oHttpReponse As System.Net.HttpWebResponse = Nothing
                                                Dim oHttpRequest As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(cUrlChaimate), System.Net.HttpWebRequest)
                                                oHttpRequest.CookieContainer = New System.Net.CookieContainer()
                                                oHttpRequest.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                                                oHttpRequest.UserAgent = ": Mozilla/5.0 (Windows; U; Windows NT 6.1; en-US; rv:1.9.1.3) Gecko/20090824 Firefox/3.5.3 (.NET CLR 4.0.20506)"
                                                oHttpRequest.ImpersonationLevel = System.Security.Principal.TokenImpersonationLevel.Anonymous
                                                oHttpRequest.Method = "POST"
                                                oHttpRequest.ContentType = "text/json"
                                                Dim oStreamWriter As New System.IO.StreamWriter(oHttpRequest.GetRequestStream())
                                                oStreamWriter.Write(cSerialize)
                                                oStreamWriter.Flush()
                                                oStreamWriter.Close()
                                                oHttpReponse = DirectCast(oHttpRequest.GetResponse(), System.Net.HttpWebResponse)
                                                Dim oStreamReader As System.IO.StreamReader = New System.IO.StreamReader(oHttpReponse.GetResponseStream(), System.Text.Encoding.UTF8)
                                                Dim cDeserialize As String = oStreamReader.ReadToEnd
                                                oStreamReader.Close()
                                                oStreamReader.Dispose()
                                                oHttpReponse.Close()
                                                oStreamWriter.Dispose()
                                                ' The reply body, read as UTF-8, is deserialized
                                                ' into clsWebAppFilialiORDINE_Result. It counts as
                                                ' accepted only when StatusCode is 0 and StatusOK is
                                                ' True; otherwise StatusMessage is shown. Transport
                                                ' or parsing errors are caught just below and
                                                ' treated as a refusal.
                                                Dim oResultAppRichiesta As libWebAppFiliali.clsWebAppFilialiORDINE_Result = Newtonsoft.Json.JsonConvert.DeserializeObject(Of libWebAppFiliali.clsWebAppFilialiORDINE_Result)(cDeserialize)
                                                bAnnullaOrdineFornitore = (oResultAppRichiesta.StatusCode = 0 AndAlso oResultAppRichiesta.StatusOK)
                                                If Not bAnnullaOrdineFornitore Then
                                                    ClassiInterfaccia.BoxMsgBox.MessageExclamation(oResultAppRichiesta.StatusMessage, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                                End If
                                            Catch ex As Exception
                                                bAnnullaOrdineFornitore = False
                                                ClassiInterfaccia.BoxMsgBox.MessageExclamation(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                            End Try
                                        End If
                                    Catch ex As Exception
                                        ' An exception from AnnullaDocumento itself is caught here
                                        ' and treated as a failed cancellation.
                                        oExceptionWebApp = ex
                                        bAnnullaOrdineFornitore = False
                                    End Try
                                    ' A failure at any point, whether AnnullaDocumento, the
                                    ' request or the reply, rolls back the local cancellation.
                                    ' Only a fully accepted cancellation is committed and then
                                    ' printed.
                                    If Not bAnnullaOrdineFornitore Then
                                        oDocumento.Connection.RollBack()
                                        ClassiInterfaccia.BoxMsgBox.MessageExclamation("Annullamento non eseguito.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                    Else
                                        oDocumento.Connection.EndTransaction()
                                        ClassiInterfaccia.BoxMsgBox.Message("Annullo dell'ordine fornitore terminata con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        ' After a committed remote cancellation, the document is
                                        ' printed to Doc<IdDoc>.pdf in the startup folder,
                                        ' previewed and optionally mailed to the Destinatario. The
                                        ' file is deleted at the end whether or not printing
                                        ' succeeded.
                                        Dim cFilePdfOutput As String = Application.StartupPath & "\" & "Doc" & oDocumento.IdDoc.ToString.Trim & ".pdf"
                                        If PrintDocMovimentiMagazzino(oDocumento.Connection, _
                                                                      oDocumento.IdDoc, _
                                                                      cFilePdfOutput) Then
                                            Try
                                                If cFilePdfOutput.Trim <> "" AndAlso System.IO.File.Exists(cFilePdfOutput) Then
                                                    libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdfOutput)
                                                End If
                                            Catch ex As Exception
                                            End Try

                                            ' The prompt appears only when the Destinatario has an
                                            ' email address. SendDoc then sends to that address
                                            ' alone, but still needs the TIPDOC_SEND_MAIL row of
                                            ' the type for sender and server.
                                            If Not oDocumento.Destinatario.Email Is Nothing AndAlso Not oDocumento.Destinatario.Email.Address Is Nothing AndAlso ClassiInterfaccia.BoxMsgBox.MessageQuestion("Inviare email a:" & vbCrLf & oDocumento.Destinatario.Descr & vbCrLf & oDocumento.Destinatario.Email.Address & vbCrLf & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                SendDoc(oDocumento.Connection, _
                                                        oDocumento.IdDoc, _
                                                        cFilePdfOutput, _
                                                        oDocumento.Destinatario.Email)
                                            End If
                                        End If

                                        If System.IO.File.Exists(cFilePdfOutput) Then
                                            Try
                                                System.IO.File.Delete(cFilePdfOutput)
                                            Catch ex As Exception
                                            End Try
                                        End If

                                    End If
                                End If
                            Else
                                ' For a local-only cancellation no transaction is opened here. The
                                ' document is printed through the same clsPrintDocProvider the
                                ' list uses.
                                If oDocumento.AnnullaDocumento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaAnnullata, False) Then
                                    ClassiInterfaccia.BoxMsgBox.Message("Annullo dell'ordine fornitore terminata con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                    oPrintDocProvider.Print(Connection, oDocumento.IdDoc)
                                Else
                                    ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'annullo dell' ordine fornitore." _
                                                                        , MsgBoxStyle.Critical _
                                                                        , ContentAlignment.MiddleCenter)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    ' For a new order, the mittente is chosen through SelectFiliale when
                    ' multi-magazzino is enabled; otherwise it is anagrafica 1. Cancelling the
                    ' filiale choice returns 0, leaves oAnagrafica Nothing and ends the loop.
                    Dim oAnagrafica As clsAnagrafica = Nothing
                    If bOk Then
                        If MultiMagazzino(Connection) Then
                            Dim nIdFiliale As Long = ClassiAnagrafica.MdlMultiAziendaAnagrafiche.SelectFiliale(Connection)
                            If nIdFiliale > 0 Then
                                oAnagrafica = New clsAnagrafica(nIdFiliale, Connection)
                            End If
                        Else
                            oAnagrafica = New clsAnagrafica(1, Connection)
                        End If
                        bOk = Not oAnagrafica Is Nothing
                    End If

                    If bOk Then
                        ' The wait form is shown and DoEvents is called, so it paints while the
                        ' editor and its data load. It is closed before the editor becomes
                        ' visible.
                        Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
                        oFormWait.Title = "Caricamento"
                        oFormWait.Message = "Caricamento..."
                        oFormWait.Show()
                        System.Windows.Forms.Application.DoEvents()

                        Dim oFormDocMag As New frmDocMag(Connection, oClientPc)
                        ' The new document has IdDoc 0, type 38 and listino type 1. It carries the
                        ' chosen mittente and no destinatario, which is left for the editor. Both
                        ' dates come from the database clock through GetSysdate.
                        Dim oDocMag As New ClassiArticolo.ClassiArticoli.clsDocumento(0, Connection)
                        oDocMag.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(38, Connection)
                        oDocMag.IdTipoListinoDefault = 1
                        oDocMag.Mittente = oAnagrafica
                        oDocMag.Destinatario = Nothing


                        oDocMag.DestinatarioMerce = Nothing
                        oDocMag.Valuta = ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(Connection)
                        oDocMag.DataIns = GetSysdate(Connection)
                        oDocMag.DataDocumento = GetSysdate(Connection)

                        oFormDocMag.Documento = oDocMag
                        oFormDocMag.SaverProvider = New clsSaverProviderOrdineFornitore
                        oFormDocMag.SetDataProposta(Nothing)
                        oFormDocMag.SetDataProposta(dDataPropostaInserimento)
                        ' 'Automatico' is what the editor receives. At save time,
                        ' clsSaverProviderOrdineFornitore sets Documento.BarCodeRiferimento to a
                        ' code built from type, shop and document id.
                        oFormDocMag.SetBarCodeRiferimento("Automatico")

                        oFormWait.Close()
                        oFormWait.Dispose()
                        System.Windows.Forms.Application.DoEvents()

                        oFormDocMag.WindowState = FormWindowState.Maximized
                        ' The editor is modal. After it closes, whether or not something was
                        ' saved, the loop shows the order list again.
                        oFormDocMag.ShowDialog()

                        oFormDocMag.Close()
                        oFormDocMag.Dispose()
                    End If
                End If
            End While
        Else
            ClassiInterfaccia.BoxMsgBox.Message("Nessun documento ordine abilitato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        clsLoadArticoloImage.LoadArticoloImage = bLoadArticoloImage
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = bLoadCategoriaArticoloImage

    End Sub
    ''' <summary>
    ''' Goods-entry workflow for type-22 documents. The optional arguments let other code start it
    ''' already targeted. IdDocPreSelect filters the first list to one document, and dDataInventario
    ''' is handed to the list form. IdDocPreSelectIMPORT skips the list and preselects a source
    ''' order. oListArticoloPropose is a memo of article ids and quantities, shown beside the list
    ''' and passed to the editor. Each of the two preselections is consumed after its first use, so
    ''' later loop turns behave like a plain start.
    ''' </summary>
    Public Sub EntrataMerce(ByVal Connection As Priradex.Data.IConnection, _
                            ByVal oClientPc As ClassiInterfaccia.ClientPC, _
                            Optional ByVal IdDocPreSelect As Long = 0, _
                            Optional ByVal dDataInventario As Date = Nothing, _
                            Optional ByVal IdDocPreSelectIMPORT As Long = 0, _
                            Optional ByVal oListArticoloPropose As SortedList = Nothing)

        Dim bLoadArticoloImage As Boolean = clsLoadArticoloImage.LoadArticoloImage
        Dim bLoadCategoriaArticoloImage As Boolean = clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage
        clsLoadArticoloImage.LoadArticoloImage = False
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        ' Type 22 is the entry type created below, and also the type GetLastIdDocEntrataMerce and
        ' the barcode routing look for. If it is not enabled, only a message is shown.
        If clsTipoDocumento.TipoDocumentoAbilitato(22, Connection) Then
            Dim bOk As Boolean = True
            Dim oPrintDocProvider As frmListaDocumentiMagazzino.IPrintDocMagProvider = New clsPrintDocProvider
            While bOk
                Dim oFilter As frmListaDocumentiMagazzino.clsListaDocumentiFilter = Nothing
                ' The preselection filter is built once and IdDocPreSelect is then cleared, so the
                ' next turn of the loop shows the unfiltered list.
                If IdDocPreSelect > 0 Then
                    oFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                    oFilter.IdDoc = IdDocPreSelect
                    IdDocPreSelect = 0
                End If
                Dim dDataPropostaInserimento As Date = Nothing
                Dim nIdDocImportFrom As Long = 0
                Dim frmDoc1 As frmListaDocumentiMagazzino
                Dim oAnagrafica As clsAnagrafica
                ' In import mode the entry list is not shown: bOk stays True and no proposed date
                ' is taken.
                If IdDocPreSelectIMPORT > 0 Then
                    bOk = True
                Else
                    frmDoc1 = New frmListaDocumentiMagazzino(Connection, clsDocumento.DefTipiDocumento.BollaDiEntrata, dDataInventario, False, False, oFilter)
                    Try
                        ' The memo window is a plain Form held in an Object variable, so the With
                        ' block uses late binding. It is placed at the top-left corner and grows
                        ' with its content as labels are added.
                        If Not oListArticoloPropose Is Nothing AndAlso oListArticoloPropose.Count > 0 Then
                            Dim oFormShowListaProposta As Object = New Form
                            With oFormShowListaProposta
                                .Text = "Memo Articoli"
                                .ForeColor = Color.WhiteSmoke
                                .BackColor = Color.Black
                                .FormBorderStyle = FormBorderStyle.FixedToolWindow
                                .StartPosition = System.Windows.Forms.FormStartPosition.Manual
                                .WindowState = System.Windows.Forms.FormWindowState.Normal
                                .Location = New Point(0, 0)
                                .Size = New Size(50, 50)
                                .AutoSize = True
                                .AutoSizeMode = AutoSizeMode.GrowOnly
                                .Font = New Font("Tahoma", 8, FontStyle.Bold)
                                .Show()
                                .Padding = New System.Windows.Forms.Padding(3)
                                .Refresh()
                                System.Windows.Forms.Application.DoEvents()
                            End With
                            ' Each memo entry has an article id as key and a quantity as value. An
                            ' article id not found in ARTICOLI adds no label. Each label shows the
                            ' description followed by the quantity.
                            For Each oItemList As DictionaryEntry In oListArticoloPropose
                                Dim cCodArt As String = "select DESCR from ARTICOLI where IDARTICOLO = :pIDARTICOLO"
                                Dim oRsArt As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cCodArt _
                                                                                               , New clsParameters(":pIDARTICOLO", CLng(oItemList.Key)))
                                If Not oRsArt.EOF Then
                                    Dim oLabelAdd As New Label
                                    oLabelAdd.AutoSize = True
                                    oLabelAdd.Dock = DockStyle.Top
                                    oLabelAdd.Text = oRsArt.Fields("descr").Value.ToString & " " & CType(oItemList.Value, Decimal).ToString
                                    oLabelAdd.Font = New Font("Tahoma", 8, FontStyle.Bold)
                                    oFormShowListaProposta.Controls.Add(oLabelAdd)
                                    oLabelAdd.BringToFront()
                                    ' The window is widened to fit the widest label plus the 3D
                                    ' border width and the horizontal padding. A 200-pixel label
                                    ' with a 2-pixel border and 6 pixels of padding makes it at
                                    ' least 208 wide. Its height grows in the same way, so the
                                    ' lowest label stays visible.
                                    If oFormShowListaProposta.Width < oLabelAdd.Width + _
                                                    System.Windows.Forms.SystemInformation.Border3DSize.Width + _
                                                    oFormShowListaProposta.Padding.Horizontal Then
                                        oFormShowListaProposta.Width = oLabelAdd.Width + _
                                                                       System.Windows.Forms.SystemInformation.Border3DSize.Width + _
                                                                       oFormShowListaProposta.Padding.Horizontal
                                    End If
                                    If oFormShowListaProposta.Height < oLabelAdd.Bottom + _
                                                    System.Windows.Forms.SystemInformation.Border3DSize.Width + _
                                                    oFormShowListaProposta.Padding.Vertical Then
                                        oFormShowListaProposta.Height = oLabelAdd.Bottom + _
                                                                        System.Windows.Forms.SystemInformation.Border3DSize.Height + _
                                                                        oFormShowListaProposta.Padding.Vertical
                                    End If
                                    oFormShowListaProposta.Refresh()
                                    System.Windows.Forms.Application.DoEvents()
                                End If
                                oRsArt.Close()
                            Next
                            oFormShowListaProposta.Refresh()
                            System.Windows.Forms.Application.DoEvents()
                            ' The memo window is stored in the list's Tag and a Shown handler is
                            ' attached. CaptureListaDocShown then moves the list to the right of
                            ' the memo when it appears.
                            CType(frmDoc1, frmListaDocumentiMagazzino).Tag = oFormShowListaProposta
                            AddHandler CType(frmDoc1, frmListaDocumentiMagazzino).Shown, AddressOf CaptureListaDocShown
                        End If
                    Catch ex As Exception
                    End Try
                    frmDoc1.PrintDocMagProvider = oPrintDocProvider
                    bOk = frmDoc1.ShowDialog() = DialogResult.OK
                    dDataPropostaInserimento = CType(frmDoc1, frmListaDocumentiMagazzino).DataPropostaInserimento
                    ' When the list reports an inventory-derived date equal to dDataInventario,
                    ' that date replaces the one the list proposed.
                    If CType(frmDoc1, frmListaDocumentiMagazzino).DataPropostaInserimentoDaInventario = dDataInventario Then
                        dDataPropostaInserimento = CType(frmDoc1, frmListaDocumentiMagazzino).DataPropostaInserimentoDaInventario
                    End If

                    nIdDocImportFrom = 0
                    ' The handler is detached and the memo window closed before the list is
                    ' disposed. Errors here are ignored, so cleanup cannot block the workflow.
                    If CType(frmDoc1, frmListaDocumentiMagazzino).Tag IsNot Nothing Then
                        Try
                            RemoveHandler CType(frmDoc1, frmListaDocumentiMagazzino).Shown, AddressOf CaptureListaDocShown
                            DirectCast(CType(frmDoc1, frmListaDocumentiMagazzino).Tag, Form).Close()
                            DirectCast(CType(frmDoc1, frmListaDocumentiMagazzino).Tag, Form).Dispose()
                        Catch ex As Exception

                        End Try
                    End If
                    frmDoc1.Close()
                    frmDoc1.Dispose()
                End If
                ' With FLG_ENTRATA_SU_ORDINE set to ABILITATO (default DISABILITATO), each entry
                ' must start from a supplier order. The picker normally lists orders with rows in
                ' rigaImpegnata or rigaPronta; rigaImpegnata is the state the order saver gives
                ' new rows.
                If bOk AndAlso oClientPc.ProprietaGenerali.GetProprieta("FLG_ENTRATA_SU_ORDINE", "DISABILITATO") = "ABILITATO" Then
                    BoxMsgBox.MessageInfo("Selezionare l'ordine a fornitore di origine.", vbOKOnly, ContentAlignment.MiddleCenter)
                    Dim oFilterOrdine As New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                    Dim oStatoAvanzamentoOrdineFornitoreProntoPerArrivo As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaImpegnata
                    oFilterOrdine.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento("Ordini in attesa", _
                                                                                                                              New clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine() {clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaImpegnata, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaPronta})

                    ' In import mode the picker is filtered to the given order. If that order goes
                    ' to a filiale, the filter narrows to rigaPronta and the order must already be
                    ' fully ready before the picker is even shown.
                    If IdDocPreSelectIMPORT > 0 Then
                        oFilterOrdine.IdDoc = IdDocPreSelectIMPORT
                        If CheckOrdineFornitore_IsAFiliale(Connection, IdDocPreSelectIMPORT) Then
                            oStatoAvanzamentoOrdineFornitoreProntoPerArrivo = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaPronta
                            oFilterOrdine.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(oStatoAvanzamentoOrdineFornitoreProntoPerArrivo), oStatoAvanzamentoOrdineFornitoreProntoPerArrivo)
                            bOk = CheckOrdineFornitore_AFiliale_Pronto(Connection, IdDocPreSelectIMPORT)
                        End If
                        IdDocPreSelectIMPORT = 0
                    End If

                    If bOk Then
                        frmDoc1 = New frmListaDocumentiMagazzino(Connection, clsDocumento.DefTipiDocumento.OrdineFornitore, Nothing, False, True, oFilterOrdine)
                        bOk = frmDoc1.ShowDialog() = DialogResult.OK
                        If bOk Then
                            nIdDocImportFrom = CType(frmDoc1, frmListaDocumentiMagazzino).IdDocSelected
                            ' The chosen order is checked again. An order to a filiale must have
                            ' all active rows in rigaPronta; other orders pass unconditionally.
                            bOk = CheckOrdineFornitore_AFiliale_Pronto(Connection, nIdDocImportFrom)
                        End If
                        frmDoc1.Close()
                        frmDoc1.Dispose()
                    End If
                End If
                ' Cleared in every case, so the import preselection affects only the first turn of
                ' the loop.
                IdDocPreSelectIMPORT = 0
                oAnagrafica = Nothing
                If bOk Then
                    '------------------------------------
                    If bOk Then
                        ' The chosen anagrafica becomes the entry's Destinatario and
                        ' DestinatarioMerce, and Mittente stays Nothing for the editor. As for
                        ' orders, cancelling the filiale choice ends the loop.
                        If MultiMagazzino(Connection) Then
                            Dim nIdFiliale As Long = ClassiAnagrafica.MdlMultiAziendaAnagrafiche.SelectFiliale(Connection)
                            If nIdFiliale > 0 Then
                                oAnagrafica = New clsAnagrafica(nIdFiliale, Connection)
                            End If
                        Else
                            oAnagrafica = New clsAnagrafica(1, Connection)
                        End If
                        bOk = Not oAnagrafica Is Nothing
                    End If
                    '-------------
                End If
                If bOk Then
                    Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
                    oFormWait.Title = "Caricamento"
                    oFormWait.Message = "Caricamento..."
                    oFormWait.Show()
                    System.Windows.Forms.Application.DoEvents()

                    Dim oFormDocMag As New frmDocMag(Connection, oClientPc)
                    Dim oDocMag As New ClassiArticolo.ClassiArticoli.clsDocumento(0, Connection)
                    oDocMag.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(22, Connection)
                    oDocMag.IdTipoListinoDefault = 1
                    oDocMag.Mittente = Nothing

                    oDocMag.Destinatario = oAnagrafica
                    oDocMag.DestinatarioMerce = oAnagrafica

                    oDocMag.Valuta = ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(Connection)
                    oDocMag.DataIns = GetSysdate(Connection)
                    oDocMag.DataDocumento = GetSysdate(Connection)

                    ' A proposed date from the list, when set, replaces the server time for both
                    ' the insertion date and the document date.
                    If dDataPropostaInserimento <> Nothing AndAlso _
                       dDataPropostaInserimento <> Nothing Then
                        oDocMag.DataIns = dDataPropostaInserimento
                        oDocMag.DataDocumento = dDataPropostaInserimento
                    End If

                    oFormDocMag.Documento = oDocMag
                    oFormDocMag.SaverProvider = New clsSaverProviderBollaDiEntrata
                    oFormDocMag.SetDataProposta(Nothing)
                    oFormDocMag.SetDataProposta(dDataPropostaInserimento)

                    If Not oListArticoloPropose Is Nothing AndAlso oListArticoloPropose.Count > 0 Then
                        oFormDocMag.ListArticoloPropose = oListArticoloPropose
                    End If

                    ' The source order is loaded and its barcode copied to the editor, so the
                    ' saved entry carries the same barcode as the order. Together with the
                    ' IdDocPrec set by the entry saver, this is how CheckRiconoscimentoBarCode
                    ' finds the entry from the order's barcode.
                    If nIdDocImportFrom > 0 Then
                        oFormDocMag.DocImportFrom = New ClassiArticolo.ClassiArticoli.clsDocumento(nIdDocImportFrom, Connection)
                        If oFormDocMag.DocImportFrom.BarCodeRiferimento.Trim <> "" Then
                            oFormDocMag.SetBarCodeRiferimento(oFormDocMag.DocImportFrom.BarCodeRiferimento.Trim)
                        End If
                    End If

                    oFormWait.Close()
                    oFormWait.Dispose()
                    System.Windows.Forms.Application.DoEvents()

                    oFormDocMag.WindowState = FormWindowState.Maximized

                    Dim nIdDocEntrataMerce As Long = 0
                    ' With a memo, the highest type-22 IDDOC before the editor opens is
                    ' remembered, so a newly saved entry can be detected afterwards.
                    If Not oListArticoloPropose Is Nothing AndAlso oListArticoloPropose.Count > 0 Then
                        oFormDocMag.ListArticoloPropose = oListArticoloPropose

                        nIdDocEntrataMerce = GetLastIdDocEntrataMerce(Connection)
                    Else
                        oFormDocMag.ListArticoloPropose = Nothing
                    End If

                    oFormDocMag.ShowDialog()

                    oFormDocMag.Close()
                    oFormDocMag.Dispose()

                    Try
                        If Not oListArticoloPropose Is Nothing AndAlso oListArticoloPropose.Count > 0 AndAlso nIdDocEntrataMerce > 0 Then
                            Dim nIdDocNew As Long = GetLastIdDocEntrataMerce(Connection)
                            ' A higher maximum after the editor closes is taken as the entry just
                            ' saved, and its movimenti are matched against the memo. An article is
                            ' removed once memo plus moved quantity reaches 0 or more; otherwise
                            ' its quantity is reduced. With a memo of -5, an entry of 3 leaves -2,
                            ' and a later entry of 2 removes it. The SortedList is the caller's
                            ' object, so the caller sees the changes.
                            If nIdDocEntrataMerce < nIdDocNew Then
                                Dim rsDoc As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT MOVIMENTI.IDARTICOLO, MOVIMENTI.QTA FROM DOCUMENTI, VENDITE, MOVIMENTI WHERE DOCUMENTI.IDDOC = :pIDDOC AND VENDITE.IDDOC = DOCUMENTI.IDDOC AND VENDITE.IDVEND = MOVIMENTI.IDVEND", New Priradex.Data.clsParameters(":pIDDOC", nIdDocNew))
                                While Not rsDoc.EOF
                                    Dim nIdArticolo As Long = CLng(rsDoc.Fields("IDARTICOLO").Value)
                                    If oListArticoloPropose.ContainsKey(nIdArticolo) Then
                                        Dim nQtaMem As Decimal = CDec(rsDoc.Fields("QTA").Value)
                                        If oListArticoloPropose.Item(nIdArticolo) + nQtaMem >= 0 Then
                                            oListArticoloPropose.Remove(nIdArticolo)
                                        Else
                                            oListArticoloPropose(nIdArticolo) = oListArticoloPropose(nIdArticolo) + nQtaMem
                                        End If
                                    End If
                                    rsDoc.MoveNext()
                                End While
                                rsDoc.Close()
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End While
        Else
            ClassiInterfaccia.BoxMsgBox.Message("Nessun documento entrata abilitato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        clsLoadArticoloImage.LoadArticoloImage = bLoadArticoloImage
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = bLoadCategoriaArticoloImage
    End Sub

    ''' <summary>
    ''' Returns the highest IDDOC of type 22 in DOCUMENTI, or 0 when there is none or the query
    ''' fails. A 0 taken before the editor opens disables the memo update afterwards.
    ''' </summary>
    Private Function GetLastIdDocEntrataMerce(ByVal Connection As Priradex.Data.IConnection) As Long
        Dim nIdDoc As Long = 0
        Try
            Dim rsLast As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT MAX(IDDOC) AS IDDOC FROM DOCUMENTI WHERE IDTIP_DOC = 22")
            If Not rsLast.EOF AndAlso Not rsLast.Fields("IDDOC").IsNull Then
                nIdDoc = CLng(rsLast.Fields("IDDOC").Value)
            End If
            rsLast.Close()
        Catch ex As Exception
            nIdDoc = 0
        End Try
        Return nIdDoc
    End Function

    ''' <summary>
    ''' Shown handler for the entry list when a memo window exists. The list is set to Normal first
    ''' so its new Location and Size apply. It is placed at the memo's right edge, level with its
    ''' own top, keeping its height. Its width shrinks by the memo width plus 10 pixels: a
    ''' 1000-pixel list beside a 220-pixel memo becomes 770 wide. DoEvents between steps processes
    ''' pending window messages.
    ''' </summary>
    Private Sub CaptureListaDocShown(ByVal sender As Object, ByVal e As EventArgs)
        System.Windows.Forms.Application.DoEvents()

        Dim f As Form = DirectCast(sender, Form)
        If Not f.Tag Is Nothing Then
            Dim oFormLista As Form = DirectCast(f.Tag, Form)
            Dim sz As New Size(f.Width - oFormLista.Width - 10, f.Height)
            Dim pt As New Point(oFormLista.Right, f.Top)
            f.WindowState = FormWindowState.Normal
            System.Windows.Forms.Application.DoEvents()
            f.Location = pt
            System.Windows.Forms.Application.DoEvents()
            f.Size = sz
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' True when the document is a type-38 order whose IDDEST is above 0 and is recognised as a
    ''' filiale by clsAnagrafica. Other types, unknown ids, a null IDDEST and query errors all give
    ''' False. It has no As clause and returns Object, so callers rely on implicit conversion to
    ''' Boolean.
    ''' </summary>
    Private Function CheckOrdineFornitore_IsAFiliale(ByVal Connection As Priradex.Data.IConnection, ByVal IdDocToImport As Long)
        Dim bOk As Boolean = False
        Try
            Dim nIdDest As Long = 0
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDDEST FROM V_DOCUMENTI DOCUMENTI WHERE DOCUMENTI.IDTIP_DOC = 38 AND DOCUMENTI.IDDOC = :pIDDOC", New Priradex.Data.clsParameters(":pIDDOC", IdDocToImport))
            If Not oRs.EOF Then
                nIdDest = CLng(oRs.Fields("IDDEST").Value)
            End If
            oRs.Close()
            bOk = (nIdDest > 0 AndAlso clsAnagrafica.CheckIdAnagraficaIsFiliale(nIdDest, Connection))
        Catch ex As Exception
        End Try

        Return bOk
    End Function

    ''' <summary>
    ''' Decides whether a supplier order may be received, and orders not sent to a filiale pass at
    ''' once. For a filiale order, each active row (IDSTATO 0) must be in rigaPronta. No rows, or a
    ''' row in any other state, gives False with a message shown here, so callers only act on the
    ''' result. Query errors give False without a message.
    ''' </summary>
    Private Function CheckOrdineFornitore_AFiliale_Pronto(ByVal Connection As Priradex.Data.IConnection, ByVal IdDocToImport As Long) As Boolean
        Dim bOk As Boolean = True
        Try
            Dim oRs As Priradex.Data.IRecordSet = Nothing
            If CheckOrdineFornitore_IsAFiliale(Connection, IdDocToImport) Then
                oRs = Connection.ExecuteQuery("SELECT VENDITE.IDSTATO_AVANZAMENTO FROM V_DOCUMENTI DOCUMENTI, V_VENDITE VENDITE WHERE DOCUMENTI.IDTIP_DOC = 38 AND DOCUMENTI.IDDOC = :pIDDOC AND DOCUMENTI.IDDOC = VENDITE.IDDOC AND VENDITE.IDSTATO = 0", New Priradex.Data.clsParameters(":pIDDOC", IdDocToImport))
                If oRs.EOF Then
                    bOk = False
                    ClassiInterfaccia.BoxMsgBox.MessageExclamation("Impossibile stabilire lo stato dei prodotti dell'ordine fornitore.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                Else
                    ' Stops at the first row that is not in rigaPronta, leaving bOk False.
                    While bOk AndAlso Not oRs.EOF
                        bOk = (oRs.Fields("IDSTATO_AVANZAMENTO").Value = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaPronta)
                        oRs.MoveNext()
                    End While
                    If Not bOk Then
                        ClassiInterfaccia.BoxMsgBox.MessageExclamation("L'ordine non è ancora stato evaso dalla filiale.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End If
                End If
                oRs.Close()
            Else
                bOk = True
            End If
        Catch ex As Exception
            bOk = False
        End Try

        Return bOk
    End Function

    ''' <summary>
    ''' Goods-exit workflow. The document type comes, in order of precedence, from the preselected
    ''' document's own type, from IdTipDocPreSelectIMPORT, or from a menu of the enabled types
    ''' Scarto, Trasferimento and BollaDiUscita. The loop then shows the list of that type and opens
    ''' frmDocMag on a new document saved by clsSaverProviderBollaDiUscita, until the user cancels.
    ''' </summary>
    Public Sub UscitaMerce(ByVal Connection As Priradex.Data.IConnection, _
                           ByVal oClientPc As ClassiInterfaccia.ClientPC, _
                           Optional ByVal IdDocPreSelect As Long = 0, _
                           Optional ByVal IdTipDocPreSelectIMPORT As Long = 0, _
                           Optional ByVal IdDocPreSelectIMPORT As Long = 0)

        Dim bLoadArticoloImage As Boolean = clsLoadArticoloImage.LoadArticoloImage
        Dim bLoadCategoriaArticoloImage As Boolean = clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage
        clsLoadArticoloImage.LoadArticoloImage = False
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        ' Trasferimento is the type used when nothing below replaces it.
        Dim IdTipidoc As clsDocumento.DefTipiDocumento = CType(clsDocumento.DefTipiDocumento.Trasferimento, clsDocumento.DefTipiDocumento)

        Dim butts As New Microsoft.VisualBasic.Collection
        ' Each exit type appears in the menu only when enabled. The menu returns the enum name as
        ' text, which is compared below against the same ToString values.
        If clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.Scarto, Connection) Then
            butts.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Merce Scaduta/Danni", CType(clsDocumento.DefTipiDocumento.Scarto, clsDocumento.DefTipiDocumento).ToString), Nothing, Nothing, Nothing)
        End If
        If clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.Trasferimento, Connection) Then
            butts.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Trasferimento", CType(clsDocumento.DefTipiDocumento.Trasferimento, clsDocumento.DefTipiDocumento).ToString), Nothing, Nothing, Nothing)
        End If

        If clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.BollaDiUscita, Connection) Then
            butts.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Uscita incondizionata", CType(clsDocumento.DefTipiDocumento.BollaDiUscita, clsDocumento.DefTipiDocumento).ToString), Nothing, Nothing, Nothing)
        End If

        Dim bMustChoiceTypeDoc As Boolean = False
        Dim bOk As Boolean = False
        ' A preselected document forces its own IDTIP_DOC. If no such document exists,
        ' bMustChoiceTypeDoc ends up False and no list is shown.
        If IdDocPreSelect > 0 Then
            bMustChoiceTypeDoc = True
            Try
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDTIP_DOC FROM V_DOCUMENTI WHERE IDDOC = :pIDDOC", New clsParameters(":pIDDOC", IdDocPreSelect))
                bMustChoiceTypeDoc = Not oRs.EOF
                If bMustChoiceTypeDoc Then
                    IdTipidoc = CType(oRs.Fields("IDTIP_DOC").Value, clsDocumento.DefTipiDocumento)
                End If
                oRs.Close()
            Catch ex As Exception
            End Try
        ElseIf IdTipDocPreSelectIMPORT > 0 Then
            IdTipidoc = CType(IdTipDocPreSelectIMPORT, clsDocumento.DefTipiDocumento)
            IdTipDocPreSelectIMPORT = 0
            bMustChoiceTypeDoc = True
        Else
            ' With no enabled exit type the user only gets 'Uscita merce non abilitata.', and the
            ' Sub returns after restoring the flags.
            If butts.Count > 0 Then
                butts.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"), Nothing, Nothing, Nothing)

                Dim cRes As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Uscita Merce", "Selezionare il tipo di uscita", butts, True)
                ' A closed menu (blank result) and Abbandona both leave bMustChoiceTypeDoc False,
                ' so the loop below is skipped.
                If cRes.TrimEnd = "" OrElse cRes = "EXIT" Then

                Else
                    bMustChoiceTypeDoc = True
                    If cRes = CType(clsDocumento.DefTipiDocumento.Scarto, clsDocumento.DefTipiDocumento).ToString Then
                        IdTipidoc = CType(clsDocumento.DefTipiDocumento.Scarto, clsDocumento.DefTipiDocumento)
                    ElseIf cRes = CType(clsDocumento.DefTipiDocumento.Trasferimento, clsDocumento.DefTipiDocumento).ToString Then
                        IdTipidoc = CType(clsDocumento.DefTipiDocumento.Trasferimento, clsDocumento.DefTipiDocumento)
                    ElseIf cRes = CType(clsDocumento.DefTipiDocumento.BollaDiCarico, clsDocumento.DefTipiDocumento).ToString Then
                        IdTipidoc = CType(clsDocumento.DefTipiDocumento.BollaDiCarico, clsDocumento.DefTipiDocumento)
                    ElseIf cRes = CType(clsDocumento.DefTipiDocumento.BollaDiUscita, clsDocumento.DefTipiDocumento).ToString Then
                        IdTipidoc = CType(clsDocumento.DefTipiDocumento.BollaDiUscita, clsDocumento.DefTipiDocumento)
                    End If
                End If
            Else
                ClassiInterfaccia.BoxMsgBox.Message("Uscita merce non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If
        While bMustChoiceTypeDoc
            Dim nIdDocImportFrom As Long = 0
            Dim oPrintDocProvider As frmListaDocumentiMagazzino.IPrintDocMagProvider = New clsPrintDocProvider
            Dim oFilter As frmListaDocumentiMagazzino.clsListaDocumentiFilter = Nothing
            If IdDocPreSelect > 0 Then
                oFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                oFilter.IdDoc = IdDocPreSelect
                IdDocPreSelect = 0
            End If

            Dim dDataPropostaInserimento As Date = Nothing
            Dim oListaDocumentoMagazzino As frmListaDocumentiMagazzino
            If IdDocPreSelectIMPORT > 0 Then
                bOk = True
            Else
                ' The list uses the chosen exit type, and its proposed date is read before the
                ' form is disposed.
                oListaDocumentoMagazzino = New frmListaDocumentiMagazzino(Connection, IdTipidoc, Nothing, False, False, oFilter)
                oListaDocumentoMagazzino.PrintDocMagProvider = oPrintDocProvider
                bOk = oListaDocumentoMagazzino.ShowDialog = DialogResult.OK
                dDataPropostaInserimento = oListaDocumentoMagazzino.DataPropostaInserimento
                oListaDocumentoMagazzino.Close()
                oListaDocumentoMagazzino.Dispose()
            End If
            ' Only a Trasferimento with FLG_USCITA_SU_ORDINE set to ABILITATO must start from a
            ' client order. The picker is filtered to rigaPronta rows and, in import mode, to the
            ' given order. A preselected import order reaches the editor only through this picker;
            ' for other types, or with the property disabled, it is cleared and ignored.
            If bOk AndAlso IdTipidoc = clsDocumento.DefTipiDocumento.Trasferimento AndAlso oClientPc.ProprietaGenerali.GetProprieta("FLG_USCITA_SU_ORDINE", "DISABILITATO") = "ABILITATO" Then
                BoxMsgBox.MessageInfo("Selezionare l'ordine da cliente di origine.", vbOKOnly, ContentAlignment.MiddleCenter)
                Dim oFilterOrdine As New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                Dim oStatoAvanzamentoOrdineClienteProntoPerRichiesta As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaPronta
                oFilterOrdine.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(oStatoAvanzamentoOrdineClienteProntoPerRichiesta), oStatoAvanzamentoOrdineClienteProntoPerRichiesta)
                oFilterOrdine.IdDoc = IdDocPreSelectIMPORT
                IdDocPreSelectIMPORT = 0
                oListaDocumentoMagazzino = New frmListaDocumentiMagazzino(Connection, clsDocumento.DefTipiDocumento.OrdineClienteDaEvadere, Nothing, False, True, oFilterOrdine)
                bOk = oListaDocumentoMagazzino.ShowDialog() = DialogResult.OK
                If bOk Then
                    nIdDocImportFrom = CType(oListaDocumentoMagazzino, frmListaDocumentiMagazzino).IdDocSelected
                End If
                oListaDocumentoMagazzino.Close()
                oListaDocumentoMagazzino.Dispose()
            End If
            IdDocPreSelectIMPORT = 0
            ' Cancelling either the list or the order picker ends the loop.
            bMustChoiceTypeDoc = bOk
            If bOk Then
                Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
                oFormWait.Title = "Caricamento"
                oFormWait.Message = "Caricamento..."
                oFormWait.Show()
                System.Windows.Forms.Application.DoEvents()

                Dim oFormDocMag As New frmDocMag(Connection, oClientPc)
                Dim oDocMag As New ClassiArticolo.ClassiArticoli.clsDocumento(0, Connection)
                oDocMag.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(CType(IdTipidoc, clsDocumento.DefTipiDocumento), Connection)
                oDocMag.IdTipoListinoDefault = 1
                ' Every exit document created here has anagrafica 1 as mittente, with Destinatario
                ' and DestinatarioMerce left for the editor. Unlike entries, no filiale is asked
                ' for.
                oDocMag.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                oDocMag.Destinatario = Nothing

                oDocMag.DestinatarioMerce = Nothing

                oDocMag.Valuta = ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(Connection)
                oDocMag.DataIns = GetSysdate(Connection)
                oDocMag.DataDocumento = GetSysdate(Connection)

                oFormDocMag.Documento = oDocMag
                oFormDocMag.SaverProvider = New clsSaverProviderBollaDiUscita
                oFormDocMag.SetDataProposta(Nothing)
                oFormDocMag.SetDataProposta(dDataPropostaInserimento)
                ' As for entries, the source order is loaded and its barcode copied into the
                ' editor.
                If nIdDocImportFrom > 0 Then
                    oFormDocMag.DocImportFrom = New ClassiArticolo.ClassiArticoli.clsDocumento(nIdDocImportFrom, Connection)
                    If oFormDocMag.DocImportFrom.BarCodeRiferimento.Trim <> "" Then
                        oFormDocMag.SetBarCodeRiferimento(oFormDocMag.DocImportFrom.BarCodeRiferimento.Trim)
                    End If
                End If

                oFormWait.Close()
                oFormWait.Dispose()
                System.Windows.Forms.Application.DoEvents()

                oFormDocMag.WindowState = FormWindowState.Maximized
                oFormDocMag.ShowDialog()

                oFormDocMag.Close()
                oFormDocMag.Dispose()
            End If
        End While
        clsLoadArticoloImage.LoadArticoloImage = bLoadArticoloImage
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = bLoadCategoriaArticoloImage
    End Sub

    ''' <summary>
    ''' Shows invoice or credit-note lists. After the type is chosen, it asks ClassiAnagrafica for
    ''' the modules registered for SendDocuments. It hands the list form up to two senders, each
    ''' with an optional PDF delegate: one for single-document sending and one for queued sending.
    ''' The list is shown again after each OK, and the workflow ends on any other result.
    ''' </summary>
    Public Sub VisualizzaFattureNoteDiCredito(ByVal Connection As Priradex.Data.IConnection, ByVal oClientPc As ClassiInterfaccia.ClientPC)
        Dim bOk As Boolean = True
        Dim bLoadArticoloImage As Boolean = clsLoadArticoloImage.LoadArticoloImage
        Dim bLoadCategoriaArticoloImage As Boolean = clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage
        clsLoadArticoloImage.LoadArticoloImage = False
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        ' FattureDaPagare is the type used whenever no menu choice replaces it, including when
        ' neither type is enabled and no menu is shown at all.
        Dim IdTipidoc As clsDocumento.DefTipiDocumento = CType(clsDocumento.DefTipiDocumento.FattureDaPagare, clsDocumento.DefTipiDocumento)
        Dim butts As New Microsoft.VisualBasic.Collection
        If clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.FattureDaPagare, Connection) Then
            butts.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Fatture", CType(clsDocumento.DefTipiDocumento.FattureDaPagare, clsDocumento.DefTipiDocumento).ToString), Nothing, Nothing, Nothing)
        End If
        If clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.NotaDiCreditoAccredito, Connection) Then
            butts.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Note di Credito", CType(clsDocumento.DefTipiDocumento.NotaDiCreditoAccredito, clsDocumento.DefTipiDocumento).ToString), Nothing, Nothing, Nothing)
        End If

        If butts.Count > 0 Then
            butts.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"), Nothing, Nothing, Nothing)

            Dim cRes As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Fatture/Note di credito", "Selezionare il tipo di documento", butts, True)
            If cRes.TrimEnd = "" OrElse cRes = "EXIT" Then
                ' Abbandona ends the job; a menu closed without a choice still lists the invoices.
                bOk = cRes <> "EXIT"
            Else
                bOk = True
                If cRes = CType(clsDocumento.DefTipiDocumento.FattureDaPagare, clsDocumento.DefTipiDocumento).ToString Then
                    IdTipidoc = CType(clsDocumento.DefTipiDocumento.FattureDaPagare, clsDocumento.DefTipiDocumento)
                ElseIf cRes = CType(clsDocumento.DefTipiDocumento.NotaDiCreditoAccredito, clsDocumento.DefTipiDocumento).ToString Then
                    IdTipidoc = CType(clsDocumento.DefTipiDocumento.NotaDiCreditoAccredito, clsDocumento.DefTipiDocumento)
                End If
            End If
        End If

        bOk = bOk AndAlso IdTipidoc > 0

        Dim oFatturaElettronicaProviderStandard As ClassiAnagrafica.ICheckDatiAnagrafici = Nothing
        Dim delegateGetStringPdfStandard As ClassiAnagrafica.delegateGetStringPdf = Nothing

        Dim oFatturaElettronicaProviderPriradexXml As ClassiAnagrafica.ICheckDatiAnagrafici = Nothing
        Dim delegateGetStringPdfPriradexXml As ClassiAnagrafica.delegateGetStringPdf = Nothing
        If bOk Then
            ' The module dictionary is read only once the type is known, because each module
            ' declares the document types it handles.
            Dim oCheckAnagFuncShared As IDictionary = ClassiAnagrafica.clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(Connection, ClassiAnagrafica.defCheckAnagraficaActions.SendDocuments)

            ' A module is considered only if its GetTypeDocumentsEnabled list contains the chosen
            ' type. SendOne makes it the single-document provider and SendQueueDocuments the queue
            ' provider. PrintDocument additionally supplies GetDelegatePrintDocPdf for that role.
            ' When several modules qualify, the last one enumerated wins, and a module that throws
            ' is skipped.
            For Each oItemFuncAnagShared As DictionaryEntry In oCheckAnagFuncShared
                Try
                    Dim oCheckAnag As ClassiAnagrafica.ICheckDatiAnagrafici = DirectCast(oItemFuncAnagShared.Value, ClassiAnagrafica.ICheckDatiAnagrafici)
                    Dim oActionList As List(Of ClassiAnagrafica.defCheckAnagraficaActions) = oCheckAnag.ActionsEnabled(Connection)
                    Dim oTypeDocumentList As List(Of Long) = oCheckAnag.GetTypeDocumentsEnabled()
                    If Not oTypeDocumentList Is Nothing AndAlso _
                        oTypeDocumentList.Contains(IdTipidoc) Then

                        If Not oActionList Is Nothing AndAlso oActionList.Count > 0 AndAlso _
                            oActionList.Contains(ClassiAnagrafica.defCheckAnagraficaActions.SendOne) Then
                            oFatturaElettronicaProviderStandard = oCheckAnag
                            If oActionList.Contains(ClassiAnagrafica.defCheckAnagraficaActions.PrintDocument) Then
                                delegateGetStringPdfStandard = GetDelegatePrintDocPdf()
                            End If
                        End If

                        If Not oActionList Is Nothing AndAlso oActionList.Count > 0 AndAlso _
                            oActionList.Contains(ClassiAnagrafica.defCheckAnagraficaActions.SendQueueDocuments) Then
                            oFatturaElettronicaProviderPriradexXml = oCheckAnag
                            If oActionList.Contains(ClassiAnagrafica.defCheckAnagraficaActions.PrintDocument) Then
                                delegateGetStringPdfPriradexXml = GetDelegatePrintDocPdf()
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
        End If

        Do While bOk
            Dim oForm As New frmListaDocumentiMagazzino(Connection, _
                                                        CType(IdTipidoc, clsDocumento.DefTipiDocumento), _
                                                        Nothing, _
                                                        False, _
                                                        True, _
                                                        Nothing)
            oForm.FatturaElettronicaProviderSendOneDocument = oFatturaElettronicaProviderStandard
            oForm.delegateDocumentPdfOneDocument = delegateGetStringPdfStandard
            oForm.FatturaElettronicaProviderSendQueueDocuments = oFatturaElettronicaProviderPriradexXml
            oForm.delegateDocumentPdfQueueDocuments = delegateGetStringPdfPriradexXml
            ' OK shows the same list again, and providers and delegates are reassigned to each new
            ' form instance.
            bOk = oForm.ShowDialog() = DialogResult.OK
            oForm.Close()
            oForm.Dispose()
        Loop

        clsLoadArticoloImage.LoadArticoloImage = bLoadArticoloImage
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = bLoadCategoriaArticoloImage

    End Sub

    ''' <summary>
    ''' Returns a delegate to DelegateFunctionGetPdfDocument, the form in which the list form and
    ''' the sending modules receive a document's PDF.
    ''' </summary>
    Public Function GetDelegatePrintDocPdf() As ClassiAnagrafica.delegateGetStringPdf
        Return AddressOf DelegateFunctionGetPdfDocument
    End Function

    ''' <summary>
    ''' Produces a document's PDF as a base64 string, with a print style looked up for this
    ''' workstation. The machine name, trimmed and upper-cased, must match POSTAZIONI.STRINGID.
    ''' Station and document type then give a printer in POSTAZIONI_TIPDOC_STAMPANTI, whose TIPO is
    ''' the style. A missing link at any step keeps the default LP. A document without a type, or
    ''' any error, returns an empty string.
    ''' </summary>
    Public Function DelegateFunctionGetPdfDocument(ByVal Connection As Priradex.Data.IConnection _
                             , ByVal IdDoc As Long _
                             , ByVal oListReference As Dictionary(Of Long, Dictionary(Of String, Object))) As String
        Dim cBase64 As String = ""
        Try
            Dim cSQL As System.Text.StringBuilder = Nothing
            Dim oParameters As clsParameters = Nothing
            Dim oRs As IRecordSet = Nothing
            Dim cNomePC As String = Environment.MachineName.Trim.ToUpper

            Dim nIdTipDoc As Long = 0
            Dim nIdPostazione As Long = 0
            Dim nIdPrint As Long = 0
            Dim cTipoSTampa As String = "LP"

            cSQL = New System.Text.StringBuilder()
            cSQL.Append("SELECT IDTIP_DOC FROM V_DOCUMENTI WHERE IDDOC = :pIDDOC")
            oParameters = New clsParameters()
            oParameters.Add(":pIDDOC", IdDoc)
            oRs = Connection.ExecuteQuery(cSQL.ToString(), oParameters)
            If Not oRs.EOF AndAlso Not oRs.Fields("IDTIP_DOC").IsNull Then
                nIdTipDoc = CLng(oRs.Fields("IDTIP_DOC").Value)
            End If
            oRs.Close()

            If nIdTipDoc > 0 Then
                cSQL = New System.Text.StringBuilder()
                cSQL.Append("SELECT IDPOSTAZIONE FROM POSTAZIONI WHERE STRINGID = :pSTRINGID")
                oParameters = New clsParameters(":pSTRINGID", cNomePC)
                oRs = Connection.ExecuteQuery(cSQL.ToString(), oParameters)
                If Not oRs.EOF AndAlso Not oRs.Fields("IDPOSTAZIONE").IsNull Then
                    nIdPostazione = CLng(oRs.Fields("IDPOSTAZIONE").Value)
                End If
                oRs.Close()

                If nIdPostazione > 0 Then
                    cSQL = New System.Text.StringBuilder()
                    cSQL.Append("SELECT IDPRINT FROM POSTAZIONI_TIPDOC_STAMPANTI WHERE IDPOSTAZIONE = :pIDPOSTAZIONE AND IDTIP_DOC = :pIDTIP_DOC")
                    oParameters = New clsParameters()
                    oParameters.Add(":pIDPOSTAZIONE", nIdPostazione)
                    oParameters.Add(":pIDTIP_DOC", nIdTipDoc)
                    oRs = Connection.ExecuteQuery(cSQL.ToString(), oParameters)
                    If Not oRs.EOF AndAlso Not oRs.Fields("IDPRINT").IsNull Then
                        nIdPrint = CLng(oRs.Fields("IDPRINT").Value)
                    End If
                    oRs.Close()

                    If nIdPrint > 0 Then
                        cSQL = New System.Text.StringBuilder()
                        cSQL.Append("SELECT TIPO FROM STAMPANTI WHERE IDPRINT = :pIDPRINT")
                        oParameters = New clsParameters()
                        oParameters.Add(":pIDPRINT", nIdPrint)
                        oRs = Connection.ExecuteQuery(cSQL.ToString(), oParameters)
                        If Not oRs.EOF AndAlso Not oRs.Fields("TIPO").IsNull Then
                            cTipoSTampa = oRs.Fields("TIPO").Value.ToString
                        End If
                        oRs.Close()
                    End If

                End If

                Dim oDocumentoPdf As New ClassiArticolo.ClassiArticoli.clsDocumento(IdDoc, Connection)
                oDocumentoPdf.LoadNoteDocumento()
                oDocumentoPdf.LoadRiferimenti()
                oDocumentoPdf.LoadScadenzePagamenti()
                Dim bPrintAddLogo As Boolean = True
                ' The logo is added only for the styles LP and LR. With no station or printer
                ' configured, the default LP still prints it, while a printer with any other TIPO
                ' does not.
                If cTipoSTampa <> "LP" AndAlso cTipoSTampa <> "LR" Then
                    bPrintAddLogo = False
                End If
                ' oListReference is passed through unchanged to GetStringBase64Pdf_FATTURA, and
                ' the last argument is fixed to True.
                cBase64 = libPrintDocuments.clsPrintDocBase.GetStringBase64Pdf_FATTURA(oDocumentoPdf, _
                                                                                       oListReference, _
                                                                                       bPrintAddLogo, _
                                                                                       True)
            End If
        Catch ex As Exception
            cBase64 = ""
        End Try
        Return cBase64
    End Function

    ''' <summary>
    ''' Contract fulfilled by frmDocMag's SaverProvider: SaveDocMagazzino turns the editor grid into
    ''' a saved document and returns whether it succeeded. The three implementations below return
    ''' True from DeleteDocMagazzino without touching the database.
    ''' </summary>
    Public Interface ISaverProviderMovimentiMagazzino
        Function SaveDocMagazzino(ByVal Documento As clsDocumento, _
                                  ByVal FormDocumento As frmDocMag) As Boolean
        Function DeleteDocMagazzino(ByVal Documento As clsDocumento) As Boolean
    End Interface

    ''' <summary>
    ''' List-form print provider. It renders the document to Doc&lt;IdDoc&gt;.pdf in the startup
    ''' folder with PrintDocMovimentiMagazzino and previews it. The Boolean result, returned as
    ''' Object, is True only when the file existed and the preview call did not throw.
    ''' </summary>
    Public Class clsPrintDocProvider
        Implements frmListaDocumentiMagazzino.IPrintDocMagProvider

        Public Function Print(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long) As Object Implements frmListaDocumentiMagazzino.IPrintDocMagProvider.Print
            Dim bPrintOk As Boolean = False
            Dim cFilePdfOutput As String = Application.StartupPath & "\" & "Doc" & IdDoc.ToString.Trim & ".pdf"
            If PrintDocMovimentiMagazzino(Connection, _
                                          IdDoc, _
                                          cFilePdfOutput) Then
                Try
                    If cFilePdfOutput.Trim <> "" AndAlso System.IO.File.Exists(cFilePdfOutput) Then
                        libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdfOutput)
                        bPrintOk = True
                    End If
                Catch ex As Exception
                End Try
            End If
            Return bPrintOk
        End Function
    End Class

    ''' <summary>
    ''' Saver for supplier orders (type 38). It rebuilds the rows from the editor grid and saves
    ''' them in a transaction. When the Destinatario is a filiale and WBS_CORPORATE is set, it has
    ''' the remote service create the matching order before committing. A successful save is printed
    ''' and mailed.
    ''' </summary>
    Public Class clsSaverProviderOrdineFornitore
        Implements ISaverProviderMovimentiMagazzino
        Public Function SaveDocMagazzino(ByVal Documento As clsDocumento, ByVal FormDocumento As frmDocMag) As Boolean Implements ISaverProviderMovimentiMagazzino.SaveDocMagazzino
            Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
            Dim cMessage As String = ""
            oFormWait.Title = "Salvataggio"
            oFormWait.Message = "Salvataggio in corso..."
            oFormWait.Show()
            System.Windows.Forms.Application.DoEvents()

            Dim bOk As Boolean = True
            Dim nIdDocDocMag As Long = Documento.IdDoc
            Dim nNumRiga As Long = 0

            ' Rows are rebuilt from the grid on each save, so saving twice does not duplicate
            ' them.
            Documento.Righe.Clear()
            For Each oRowGridView As DataGridViewRow In FormDocumento.dgvDoc.Rows
                ' Grid rows without an IDVEND value, or with a negative one, are ignored entirely.
                If Not oRowGridView.Cells("IDVEND").Value Is Nothing AndAlso _
                        CLng(oRowGridView.Cells("IDVEND").Value) >= 0 Then
                    Try
                        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                        Dim oScalaUdm As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
                        Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
                        Dim nQta As Decimal = 0
                        Dim nNumConfezioni As Decimal = 0
                        Dim nPercSconto1 As Decimal = 0
                        Dim nPercSconto2 As Decimal = 0
                        If Not oRowGridView.Cells("ARTICOLO").Value Is Nothing Then
                            oArticolo = CType(oRowGridView.Cells("ARTICOLO").Value, ClassiArticolo.ClassiArticoli.clsArticolo)
                        End If
                        If Not oRowGridView.Cells("SCALA_UDM").Value Is Nothing Then
                            oScalaUdm = CType(oRowGridView.Cells("SCALA_UDM").Value, ClassiArticolo.ClassiArticoli.clsScalaUDM)
                        End If
                        If Not oRowGridView.Cells("LISTINO").Value Is Nothing Then
                            oListino = CType(oRowGridView.Cells("LISTINO").Value, ClassiArticolo.ClassiArticoli.clsListino)
                        End If
                        If Not oRowGridView.Cells("QTA").Value Is Nothing Then
                            nQta = CDec(oRowGridView.Cells("QTA").Value)
                        End If
                        If Not oRowGridView.Cells("NUM_CONFEZIONI").Value Is Nothing Then
                            nNumConfezioni = CDec(oRowGridView.Cells("NUM_CONFEZIONI").Value)
                        End If
                        If Not oRowGridView.Cells("PRC_SCONTO1").Value Is Nothing Then
                            nPercSconto1 = CDec(oRowGridView.Cells("PRC_SCONTO1").Value)
                        End If
                        If Not oRowGridView.Cells("PRC_SCONTO2").Value Is Nothing Then
                            nPercSconto2 = CDec(oRowGridView.Cells("PRC_SCONTO2").Value)
                        End If
                        ' A listino without IdPrezzo is first turned into a real price through
                        ' CheckCreateListinoNew, and an article without Iva inherits the
                        ' listino's. This runs row by row, before the transaction further down is
                        ' opened.
                        If Not oArticolo Is Nothing AndAlso _
                            Not oScalaUdm Is Nothing AndAlso _
                            Not oListino Is Nothing AndAlso _
                            nQta > 0 AndAlso _
                            oListino.IdPrezzo = 0 Then
                            oListino = CheckCreateListinoNew(Documento, oArticolo, oListino)
                            If oArticolo.Iva Is Nothing Then
                                oArticolo.Iva = oListino.Iva
                            End If
                        End If
                        ' A row is kept only when it has an article, a unit scale, a listino with
                        ' IdPrezzo above 0 and a positive quantity. Rows missing any of these are
                        ' dropped without a message.
                        If Not oArticolo Is Nothing AndAlso _
                            Not oScalaUdm Is Nothing AndAlso _
                            Not oListino Is Nothing AndAlso _
                            oListino.IdPrezzo > 0 AndAlso _
                            nQta > 0 Then
                            Dim oRigaDocumento As New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oArticolo, _
                                                                                                     Documento.Valuta, _
                                                                                                     oListino.TipoListino, _
                                                                                                     nQta, _
                                                                                                     Documento.Connection, _
                                                                                                     Documento.Mittente.IdAnagrafica)
                            oRigaDocumento.Listino = oListino
                            oRigaDocumento.ScalaUdm = oScalaUdm
                            ' Order rows get causale 2 and category 2 for all three parties. They
                            ' start in state rigaImpegnata, one of the two states EntrataMerce's
                            ' order picker lists.
                            Dim nIdCausaleMagazzino As Long = 2
                            oRigaDocumento.Causale = New ClassiArticolo.ClassiArticoli.clsCausale(nIdCausaleMagazzino, _
                                                                                                  Documento.Connection)
                            oRigaDocumento.IdCategoriaMittente = 2
                            oRigaDocumento.IdCategoriaDestinatario = 2
                            oRigaDocumento.IdCategoriaDestinatarioMerce = 2
                            nNumRiga = nNumRiga + 1
                            ' NumRiga counts kept rows only. If the second of three grid rows is
                            ' dropped, the other two become rows 1 and 2.
                            oRigaDocumento.NumRiga = nNumRiga
                            oRigaDocumento.DataEnt = Documento.DataDocumento
                            oRigaDocumento.StatoAvanzamento = New ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.rigaImpegnata, Documento.Connection)
                            oRigaDocumento.NumConfezioni = nNumConfezioni
                            oRigaDocumento.PercSconto1 = nPercSconto1
                            oRigaDocumento.PercSconto2 = nPercSconto2
                            Documento.AddRiga(oRigaDocumento)
                        End If
                    Catch ex As Exception
                        bOk = False
                        cMessage = ex.Message
                        Exit For
                    End Try
                End If
            Next

            If bOk Then
                ' A grid with no usable row is reported as 'Nessuna riga valida da salvare.', and
                ' SaveDocumento is not called.
                bOk = Documento.Righe.Count > 0
                If Not bOk Then
                    cMessage = "Nessuna riga valida da salvare."
                End If
            End If
            Dim bSalvataggioMagazzinoTentato As Boolean = False
            If bOk Then
                bSalvataggioMagazzinoTentato = True
                ' DataIns is aligned to the document date chosen in the editor and is also passed
                ' to SetDataInsManualeSalvataggio.
                Documento.DataIns = Documento.DataDocumento
                Documento.SetDataInsManualeSalvataggio(Documento.DataIns)
                ' The reference barcode is built from the type id in 3 digits, a 0,
                ' FormDocumento.IdNegozio in 6 digits, another 0, then the document id. For a new
                ' document the literal text {IDDOC} takes the place of the id. For type 38, shop
                ' 12 and a new order this gives 03800000120{IDDOC}. EntrataMerce later copies this
                ' barcode into an entry imported from the order.
                Documento.BarCodeRiferimento = Documento.TipoDocumento.IdTipoDocumento.ToString("000") & _
                                               "0" & _
                                               FormDocumento.IdNegozio.ToString("000000") & _
                                               "0" & _
                                               IIf(Documento.IdDoc > 0, Documento.IdDoc.ToString, "{IDDOC}")

                Documento.IdOperatore = ClassiArticolo.ClassiArticoli.clsEvWorking.IdOperatore
                Documento.IdPostazione = ClassiArticolo.ClassiArticoli.clsEvWorking.IdPostazione

                ' One transaction covers the local save and the remote confirmation, so an order
                ' the remote filiale rejects is not kept locally either.
                Documento.Connection.BeginTransaction()
                Dim cErr As String = ""
                Try
                    bOk = Documento.SaveDocumento(True, False)
                    If bOk AndAlso ClassiArticolo.ClassiArticoli.clsAnagrafica.CheckIdAnagraficaIsFiliale(Documento.Destinatario.IdAnagrafica, Documento.Connection) Then
                        Dim cWbsCorporate As String = GetWbsCorporate(Documento.Connection)
                        If cWbsCorporate.Trim <> "" Then
                            oFormWait.Message = "Verifica richiesta su filiale remota..."
                            System.Windows.Forms.Application.DoEvents()
                            Dim oExceptionWebApp As Exception = Nothing
                            ' The payload reads the order rows back by Documento.IdDoc. It must
                            ' therefore be built after SaveDocumento, on the same connection and
                            ' inside the still-open transaction.
                            Dim oOrdineApp As libWebAppFiliali.clsWebAppFilialiORDINE = GetMioOrdineFornitoreAFiliale(Documento.IdDoc, Documento.Connection, oExceptionWebApp)
                            If Not oExceptionWebApp Is Nothing Then
                                bOk = False
                                ClassiInterfaccia.BoxMsgBox.MessageExclamation(oExceptionWebApp.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            Else
                                Dim cSerialize As String = Newtonsoft.Json.JsonConvert.SerializeObject(oOrdineApp)
                                Try
                                    ' The remote method is Check_And_Create. The payload is sent
                                    ' both as the cOrdineFornitore query value and as the JSON
                                    ' request body.
                                    Dim cUrlChaimate As String = cWbsCorporate & "Check_And_Create_OrdineDaFilialeAFiliale?cOrdineFornitore=" & cSerialize
                                    Dim oHttpReponse As System.Net.HttpWebResponse = Nothing
                                    Dim oHttpRequest As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(cUrlChaimate), System.Net.HttpWebRequest)
                                    oHttpRequest.CookieContainer = New System.Net.CookieContainer()
                                    oHttpRequest.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                                    oHttpRequest.UserAgent = ": Mozilla/5.0 (Windows; U; Windows NT 6.1; en-US; rv:1.9.1.3) Gecko/20090824 Firefox/3.5.3 (.NET CLR 4.0.20506)"
                                    oHttpRequest.ImpersonationLevel = System.Security.Principal.TokenImpersonationLevel.Anonymous
                                    oHttpRequest.Method = "POST"
                                    oHttpRequest.ContentType = "text/json"
                                    Dim oStreamWriter As New System.IO.StreamWriter(oHttpRequest.GetRequestStream())
                                    oStreamWriter.Write(cSerialize)
                                    oStreamWriter.Flush()
                                    oStreamWriter.Close()
                                    oHttpReponse = DirectCast(oHttpRequest.GetResponse(), System.Net.HttpWebResponse)
                                    Dim oStreamReader As System.IO.StreamReader = New System.IO.StreamReader(oHttpReponse.GetResponseStream(), System.Text.Encoding.UTF8)
                                    Dim cDeserialize As String = oStreamReader.ReadToEnd
                                    oStreamReader.Close()
                                    oStreamReader.Dispose()
                                    oHttpReponse.Close()
                                    oStreamWriter.Dispose()
                                    Dim oResultAppRichiesta As libWebAppFiliali.clsWebAppFilialiORDINE_Result = Newtonsoft.Json.JsonConvert.DeserializeObject(Of libWebAppFiliali.clsWebAppFilialiORDINE_Result)(cDeserialize)
                                    ' Success requires StatusCode 0 together with StatusOK;
                                    ' otherwise the service's StatusMessage is shown and the
                                    ' transaction is rolled back below.
                                    bOk = (oResultAppRichiesta.StatusCode = 0 AndAlso oResultAppRichiesta.StatusOK)
                                    If Not bOk Then
                                        ClassiInterfaccia.BoxMsgBox.MessageExclamation(oResultAppRichiesta.StatusMessage, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                    End If
                                Catch ex As Exception
                                    bOk = False
                                    ClassiInterfaccia.BoxMsgBox.MessageExclamation(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                End Try
                            End If
                        End If
                    End If
                Catch ex As Exception
                    bOk = False
                    ClassiInterfaccia.BoxMsgBox.MessageExclamation(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End Try
                If bOk Then
                    Documento.Connection.EndTransaction()
                Else
                    Documento.Connection.RollBack()
                End If
            End If

            oFormWait.Close()
            oFormWait.Dispose()
            System.Windows.Forms.Application.DoEvents()

            ' If the save was attempted, only its outcome is reported. If validation stopped
            ' earlier, the row error or empty-grid message is shown instead, and nothing at all
            ' when neither exists.
            If bSalvataggioMagazzinoTentato Then
                If bOk Then
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio terminato con Successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio non completato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            Else
                If cMessage.Trim <> "" Then
                    ClassiInterfaccia.BoxMsgBox.Message(cMessage _
                                                        , MsgBoxStyle.Information _
                                                        , ContentAlignment.MiddleCenter)
                End If
            End If
            ' After a successful save the PDF is printed and previewed. It is mailed to the
            ' configured recipients when TIPDOC_SEND_MAIL has a row for the type, then offered for
            ' mailing to the Destinatario's address. Mail goes out only when printing produced the
            ' file, which is deleted afterwards.
            If bOk Then
                Dim cFilePdfOutput As String = Application.StartupPath & "\" & "Doc" & Documento.IdDoc.ToString.Trim & ".pdf"
                If PrintDocMovimentiMagazzino(Documento.Connection, _
                                              Documento.IdDoc, _
                                              cFilePdfOutput) Then
                    Try
                        If cFilePdfOutput.Trim <> "" AndAlso System.IO.File.Exists(cFilePdfOutput) Then
                            libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdfOutput)
                        End If
                    Catch ex As Exception
                    End Try

                    '  invio uscita merce in base alla parametrizzazione
                    If MustSendDoc(Documento.Connection, _
                                   Documento.IdDoc) Then
                        SendDoc(Documento.Connection, _
                                Documento.IdDoc, _
                                cFilePdfOutput)
                    End If

                    If Not Documento.Destinatario.Email Is Nothing AndAlso Not Documento.Destinatario.Email.Address Is Nothing AndAlso ClassiInterfaccia.BoxMsgBox.MessageQuestion("Inviare email a:" & vbCrLf & Documento.Destinatario.Descr & vbCrLf & Documento.Destinatario.Email.Address & vbCrLf & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        SendDoc(Documento.Connection, _
                                Documento.IdDoc, _
                                cFilePdfOutput, _
                                Documento.Destinatario.Email)
                    End If

                End If

                If System.IO.File.Exists(cFilePdfOutput) Then
                    Try
                        System.IO.File.Delete(cFilePdfOutput)
                    Catch ex As Exception
                    End Try
                End If
            End If

            Return bOk

        End Function

        Public Function DeleteDocMagazzino(ByVal Documento As clsDocumento) As Boolean Implements ISaverProviderMovimentiMagazzino.DeleteDocMagazzino
            Return True

        End Function

    End Class


    ''' <summary>
    ''' Saver for goods entries (type 22). Rows are rebuilt from the grid as in the order saver.
    ''' Each row takes its causale from the article's TipoCausaleEnt and its categories from the
    ''' document. The document is saved without an explicit transaction here, and cost lines are
    ''' then written by CreaCostiEntrata. When the entry was imported from a supplier order, that
    ''' order's rows are moved to state 20. There is no remote call and no mailing prompt, only the
    ''' automatic mail.
    ''' </summary>
    Public Class clsSaverProviderBollaDiEntrata
        Implements ISaverProviderMovimentiMagazzino

        Public Function SaveDocMagazzino(ByVal Documento As clsDocumento, ByVal FormDocumento As frmDocMag) As Boolean Implements ISaverProviderMovimentiMagazzino.SaveDocMagazzino
            Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
            Dim cMessage As String = ""
            oFormWait.Title = "Salvataggio"
            oFormWait.Message = "Salvataggio in corso..."
            oFormWait.Show()
            System.Windows.Forms.Application.DoEvents()

            Dim bOk As Boolean = True
            Dim nIdDocDocMag As Long = Documento.IdDoc
            Dim nNumRiga As Long = 0

            Documento.Righe.Clear()
            For Each oRowGridView As DataGridViewRow In FormDocumento.dgvDoc.Rows
                ' Same grid filter and row rebuilding as in the order saver; the differences are
                ' in the causale, categories and state of the rows.
                If Not oRowGridView.Cells("IDVEND").Value Is Nothing AndAlso _
                        CLng(oRowGridView.Cells("IDVEND").Value) >= 0 Then
                    Try
                        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                        Dim oScalaUdm As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
                        Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
                        Dim nQta As Decimal = 0
                        Dim nNumConfezioni As Decimal = 0
                        Dim nPercSconto1 As Decimal = 0
                        Dim nPercSconto2 As Decimal = 0
                        If Not oRowGridView.Cells("ARTICOLO").Value Is Nothing Then
                            oArticolo = CType(oRowGridView.Cells("ARTICOLO").Value, ClassiArticolo.ClassiArticoli.clsArticolo)
                        End If
                        If Not oRowGridView.Cells("SCALA_UDM").Value Is Nothing Then
                            oScalaUdm = CType(oRowGridView.Cells("SCALA_UDM").Value, ClassiArticolo.ClassiArticoli.clsScalaUDM)
                        End If
                        If Not oRowGridView.Cells("LISTINO").Value Is Nothing Then
                            oListino = CType(oRowGridView.Cells("LISTINO").Value, ClassiArticolo.ClassiArticoli.clsListino)
                        End If
                        If Not oRowGridView.Cells("QTA").Value Is Nothing Then
                            nQta = CDec(oRowGridView.Cells("QTA").Value)
                        End If
                        If Not oRowGridView.Cells("NUM_CONFEZIONI").Value Is Nothing Then
                            nNumConfezioni = CDec(oRowGridView.Cells("NUM_CONFEZIONI").Value)
                        End If
                        If Not oRowGridView.Cells("PRC_SCONTO1").Value Is Nothing Then
                            nPercSconto1 = CDec(oRowGridView.Cells("PRC_SCONTO1").Value)
                        End If
                        If Not oRowGridView.Cells("PRC_SCONTO2").Value Is Nothing Then
                            nPercSconto2 = CDec(oRowGridView.Cells("PRC_SCONTO2").Value)
                        End If
                        If Not oArticolo Is Nothing AndAlso _
                            Not oScalaUdm Is Nothing AndAlso _
                            Not oListino Is Nothing AndAlso _
                            nQta > 0 AndAlso _
                            oListino.IdPrezzo = 0 Then
                            ' Same price creation as in the order saver: a listino without
                            ' IdPrezzo becomes a real price before the row is built.
                            oListino = CheckCreateListinoNew(Documento, oArticolo, oListino)
                            If oArticolo.Iva Is Nothing Then
                                oArticolo.Iva = oListino.Iva
                            End If
                        End If
                        If Not oArticolo Is Nothing AndAlso _
                            Not oScalaUdm Is Nothing AndAlso _
                            Not oListino Is Nothing AndAlso _
                            oListino.IdPrezzo > 0 AndAlso _
                            nQta > 0 Then
                            Dim oRigaDocumento As New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oArticolo, _
                                                                                                     Documento.Valuta, _
                                                                                                     oListino.TipoListino, _
                                                                                                     nQta, _
                                                                                                     Documento.Connection, _
                                                                                                     Documento.Mittente.IdAnagrafica)
                            oRigaDocumento.Listino = oListino
                            oRigaDocumento.ScalaUdm = oScalaUdm
                            ' The causale is the first one of the article's entry tipo causale.
                            ' When that type has none, the document type's IdCausale is used.
                            Dim nIdCausaleMagazzino As Long = CType(GetIdCausaleFromTipoCausale(oRigaDocumento.Articolo.TipoCausaleEnt.IdTipoCausale, Documento.Connection), Long)
                            If nIdCausaleMagazzino = 0 Then
                                nIdCausaleMagazzino = Documento.TipoDocumento.IdCausale
                            End If
                            oRigaDocumento.Causale = New ClassiArticolo.ClassiArticoli.clsCausale(nIdCausaleMagazzino, Documento.Connection)
                            ' Unlike order rows, categories come from the document instead of the
                            ' fixed value 2, and no stato avanzamento is set.
                            oRigaDocumento.IdCategoriaMittente = Documento.IdCategoriaMittente
                            oRigaDocumento.IdCategoriaDestinatario = Documento.IdCategoriaDestinatario
                            oRigaDocumento.IdCategoriaDestinatarioMerce = Documento.IdCategoriaDestinatarioMerce

                            nNumRiga = nNumRiga + 1
                            oRigaDocumento.NumRiga = nNumRiga

                            oRigaDocumento.DataEnt = Documento.DataDocumento

                            oRigaDocumento.NumConfezioni = nNumConfezioni
                            oRigaDocumento.PercSconto1 = nPercSconto1
                            oRigaDocumento.PercSconto2 = nPercSconto2
                            Documento.AddRiga(oRigaDocumento)
                        End If
                    Catch ex As Exception
                        bOk = False
                        cMessage = ex.Message
                        Exit For
                    End Try
                End If
            Next

            If bOk Then
                bOk = Documento.Righe.Count > 0
                If Not bOk Then
                    cMessage = "Nessuna riga valida da salvare."
                End If
            End If
            Dim bSalvataggioMagazzinoTentato As Boolean = False
            If bOk Then
                bSalvataggioMagazzinoTentato = True
                Documento.DataIns = Documento.DataDocumento
                Documento.SetDataInsManualeSalvataggio(Documento.DataIns)

                If Not FormDocumento.DocImportFrom Is Nothing Then
                    ' IdDocPrec links the entry to its source order. CheckRiconoscimentoBarCode
                    ' relies on this link, and the update below uses it to advance the order.
                    Documento.IdDocPrec = FormDocumento.DocImportFrom.IdDoc
                End If

                Documento.IdOperatore = ClassiArticolo.ClassiArticoli.clsEvWorking.IdOperatore
                Documento.IdPostazione = ClassiArticolo.ClassiArticoli.clsEvWorking.IdPostazione

                Dim cErr As String = ""
                ' SaveDocumento is called with False as first argument and with no
                ' BeginTransaction around it, unlike in the order and exit savers.
                bOk = Documento.SaveDocumento(False, False)
                If bOk Then
                    ' Cost lines are written in CreaCostiEntrata's own transaction. Its failure is
                    ' swallowed there and does not change the save result.
                    CreaCostiEntrata(Documento.IdDoc, Documento.Connection)
                End If

                If bOk Then
                    ' Rows of the source order in state 15 or 18 move to 20. The EXISTS clause
                    ' checks that IdDocPrec really is a type-38 document, so a link to any other
                    ' type updates nothing. The same bind name appears twice, and a failed update
                    ' is ignored, leaving the order rows unchanged.
                    If Documento.IdDocPrec > 0 Then
                        Dim oUpdSQL As New System.Text.StringBuilder
                        oUpdSQL.Append("UPDATE VENDITE SET")
                        oUpdSQL.Append(" IDSTATO_AVANZAMENTO = 20")
                        oUpdSQL.Append(" WHERE ")
                        oUpdSQL.Append(" VENDITE.IDDOC = :pIDDOC")
                        oUpdSQL.Append(" AND")
                        oUpdSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO IN (15, 18)")
                        oUpdSQL.Append(" AND EXISTS (SELECT NULL FROM DOCUMENTI WHERE IDDOC = :pIDDOC AND DOCUMENTI.IDTIP_DOC = 38 AND DOCUMENTI.IDDOC = VENDITE.IDDOC)")
                        Try
                            Documento.Connection.ExecuteNonQuery(oUpdSQL.ToString, New clsParameters(":pIDDOC", Documento.IdDocPrec))
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If

            oFormWait.Close()
            oFormWait.Dispose()
            System.Windows.Forms.Application.DoEvents()

            If bSalvataggioMagazzinoTentato Then
                If bOk Then
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio terminato con Successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio non completato.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
            Else
                If cMessage.Trim <> "" Then
                    ClassiInterfaccia.BoxMsgBox.Message(cMessage _
                                                        , MsgBoxStyle.Information _
                                                        , ContentAlignment.MiddleCenter)
                End If
            End If

            If bOk Then
                Dim cFilePdfOutput As String = Application.StartupPath & "\" & "Doc" & Documento.IdDoc.ToString.Trim & ".pdf"
                ' After a successful save the PDF is printed, previewed and, when the type is
                ' configured in TIPDOC_SEND_MAIL, mailed to the configured recipients.
                If PrintDocMovimentiMagazzino(Documento.Connection, _
                                              Documento.IdDoc, _
                                              cFilePdfOutput) Then
                    Try
                        If cFilePdfOutput.Trim <> "" AndAlso System.IO.File.Exists(cFilePdfOutput) Then
                            libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdfOutput)
                        End If
                    Catch ex As Exception
                    End Try

                    '  invio uscita merce in base alla parametrizzazione
                    If MustSendDoc(Documento.Connection, _
                                   Documento.IdDoc) Then
                        SendDoc(Documento.Connection, _
                                Documento.IdDoc, _
                                cFilePdfOutput)
                    End If

                End If

            End If

            Return bOk

        End Function

        Public Function DeleteDocMagazzino(ByVal Documento As clsDocumento) As Boolean Implements ISaverProviderMovimentiMagazzino.DeleteDocMagazzino
            Return True
        End Function

    End Class


    ''' <summary>
    ''' Saver for goods exits, which makes two passes over the grid. The first pass keeps ordinary
    ''' rows after checking the mittente's stock. The second replaces each composed article (scarico
    ''' type C) with rows for its distinta base components, checking their stock too. The save, the
    ''' extra movimenti, the source-order update and the filiale confirmation share one transaction,
    ''' and cost lines follow after the commit.
    ''' </summary>
    Public Class clsSaverProviderBollaDiUscita
        Implements ISaverProviderMovimentiMagazzino

        Public Function SaveDocMagazzino(ByVal Documento As clsDocumento, ByVal FormDocumento As frmDocMag) As Boolean Implements ISaverProviderMovimentiMagazzino.SaveDocMagazzino
            Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
            Dim cMessage As String = ""
            oFormWait.Title = "Salvataggio"
            oFormWait.Message = "Salvataggio in corso..."
            oFormWait.Show()
            System.Windows.Forms.Application.DoEvents()

            Dim bOk As Boolean = True
            Dim nIdDocDocMag As Long = Documento.IdDoc
            Dim nNumRiga As Long = 0

            Dim oSortedListArticolo As New SortedList

            Documento.Righe.Clear()
            For Each oRowGridView As DataGridViewRow In FormDocumento.dgvDoc.Rows
                If Not oRowGridView.Cells("IDVEND").Value Is Nothing AndAlso _
                        CLng(oRowGridView.Cells("IDVEND").Value) >= 0 Then
                    Try
                        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                        Dim oScalaUdm As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
                        Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
                        Dim nQta As Decimal = 0
                        Dim nNumConfezioni As Decimal = 0
                        Dim nPercSconto1 As Decimal = 0
                        Dim nPercSconto2 As Decimal = 0
                        Dim bArticoloComponibile As Boolean = False
                        If Not oRowGridView.Cells("ARTICOLO").Value Is Nothing Then
                            oArticolo = CType(oRowGridView.Cells("ARTICOLO").Value, ClassiArticolo.ClassiArticoli.clsArticolo)
                        End If
                        If Not oRowGridView.Cells("SCALA_UDM").Value Is Nothing Then
                            oScalaUdm = CType(oRowGridView.Cells("SCALA_UDM").Value, ClassiArticolo.ClassiArticoli.clsScalaUDM)
                        End If
                        If Not oRowGridView.Cells("LISTINO").Value Is Nothing Then
                            oListino = CType(oRowGridView.Cells("LISTINO").Value, ClassiArticolo.ClassiArticoli.clsListino)
                        End If
                        If Not oRowGridView.Cells("QTA").Value Is Nothing Then
                            nQta = CDec(oRowGridView.Cells("QTA").Value)
                        End If
                        If Not oRowGridView.Cells("NUM_CONFEZIONI").Value Is Nothing Then
                            nNumConfezioni = CDec(oRowGridView.Cells("NUM_CONFEZIONI").Value)
                        End If
                        If Not oRowGridView.Cells("PRC_SCONTO1").Value Is Nothing Then
                            nPercSconto1 = CDec(oRowGridView.Cells("PRC_SCONTO1").Value)
                        End If
                        If Not oRowGridView.Cells("PRC_SCONTO2").Value Is Nothing Then
                            nPercSconto2 = CDec(oRowGridView.Cells("PRC_SCONTO2").Value)
                        End If
                        ' Rows with a quantity of 0 or less are skipped entirely on both passes.
                        If nQta > 0 Then
                            If Not oArticolo Is Nothing AndAlso _
                                Not oScalaUdm Is Nothing AndAlso _
                                Not oListino Is Nothing AndAlso _
                                nQta > 0 AndAlso _
                                oListino.IdPrezzo = 0 Then
                                oListino = CheckCreateListinoNew(Documento, oArticolo, oListino)
                                If oArticolo.Iva Is Nothing Then
                                    oArticolo.Iva = oListino.Iva
                                End If
                            End If
                            If Not oArticolo Is Nothing AndAlso _
                                Not oScalaUdm Is Nothing AndAlso _
                                Not oListino Is Nothing AndAlso _
                                nQta > 0 Then
                                ' An article whose exit tipo causale has scarico type C is only
                                ' flagged here. It is handled in the second pass, and its own
                                ' stock is not checked.
                                If Not oArticolo.TipoCausaleUsc Is Nothing AndAlso _
                                   Not oArticolo.TipoCausaleUsc.Scarico Is Nothing AndAlso _
                                   oArticolo.TipoCausaleUsc.Scarico.Tipo = "C" Then
                                    bArticoloComponibile = True
                                Else
                                    Dim nGiacenzaArticolo As Decimal
                                    ' Ordinary articles must have at least the requested quantity
                                    ' in stock for the mittente and the document's mittente
                                    ' category. With a stock of 3 and 5 requested, the save stops
                                    ' here with a message giving both figures.
                                    nGiacenzaArticolo = oArticolo.GetGiacenza(Documento.Mittente.IdAnagrafica, Documento.IdCategoriaMittente)
                                    If nGiacenzaArticolo < nQta Then
                                        bOk = False
                                        ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! L'articolo " & vbCrLf & _
                                                                            oArticolo.Descr & vbCrLf & _
                                                                            " ha una giacenza di " & _
                                                                            nGiacenzaArticolo.ToString & " " & _
                                                                            oArticolo.ScalaUdm.Sigla & vbCrLf & _
                                                                            " Quantità in uscita di " & _
                                                                            nQta.ToString _
                                                                              , MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        Exit For
                                    End If
                                End If
                            End If
                            ' A composed article never becomes a row itself; only its components
                            ' are added, in the second pass.
                            If Not bArticoloComponibile AndAlso _
                                Not oArticolo Is Nothing AndAlso _
                                Not oScalaUdm Is Nothing AndAlso _
                                Not oListino Is Nothing AndAlso _
                                oListino.IdPrezzo > 0 AndAlso _
                                nQta > 0 Then
                                Dim oRigaDocumento As New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oArticolo, _
                                                                                                         Documento.Valuta, _
                                                                                                         oListino.TipoListino, _
                                                                                                         nQta, _
                                                                                                         Documento.Connection, _
                                                                                                         Documento.Mittente.IdAnagrafica)
                                oRigaDocumento.Listino = oListino
                                oRigaDocumento.ScalaUdm = oScalaUdm
                                ' Same causale rule as for entries, but based on the article's
                                ' exit tipo causale TipoCausaleUsc.
                                Dim nIdCausaleMagazzino As Long = CType(GetIdCausaleFromTipoCausale(oRigaDocumento.Articolo.TipoCausaleUsc.IdTipoCausale, Documento.Connection), Long)
                                If nIdCausaleMagazzino = 0 Then
                                    nIdCausaleMagazzino = Documento.TipoDocumento.IdCausale
                                End If
                                oRigaDocumento.Causale = New ClassiArticolo.ClassiArticoli.clsCausale(nIdCausaleMagazzino, Documento.Connection)
                                oRigaDocumento.IdCategoriaMittente = Documento.IdCategoriaMittente
                                oRigaDocumento.IdCategoriaDestinatario = Documento.IdCategoriaDestinatario
                                oRigaDocumento.IdCategoriaDestinatarioMerce = Documento.IdCategoriaDestinatarioMerce

                                nNumRiga = nNumRiga + 1
                                oRigaDocumento.NumRiga = nNumRiga

                                oRigaDocumento.DataEnt = Documento.DataDocumento

                                oRigaDocumento.NumConfezioni = nNumConfezioni
                                oRigaDocumento.PercSconto1 = nPercSconto1
                                oRigaDocumento.PercSconto2 = nPercSconto2
                                Documento.AddRiga(oRigaDocumento)
                            End If
                        End If
                    Catch ex As Exception
                        bOk = False
                        cMessage = ex.Message
                        Exit For
                    End Try
                End If
            Next

            ''GENERAZIONE DEI COMPONENTI PER IMBALLAGGI
            If bOk Then
                ' Second pass, run only after a clean first pass. For each composed article the
                ' distinta base is loaded and expanded into component rows, appended after the
                ' ordinary ones.
                For Each oRowGridView As DataGridViewRow In FormDocumento.dgvDoc.Rows
                    If Not oRowGridView.Cells("IDVEND").Value Is Nothing AndAlso _
                            CLng(oRowGridView.Cells("IDVEND").Value) >= 0 Then
                        Try
                            Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                            Dim oScalaUdm As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
                            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
                            Dim nQta As Decimal = 0
                            Dim nNumConfezioni As Decimal = 0
                            Dim nPercSconto1 As Decimal = 0
                            Dim nPercSconto2 As Decimal = 0
                            Dim bArticoloComponibile As Boolean = False
                            If Not oRowGridView.Cells("ARTICOLO").Value Is Nothing Then
                                oArticolo = CType(oRowGridView.Cells("ARTICOLO").Value, ClassiArticolo.ClassiArticoli.clsArticolo)
                            End If
                            If Not oRowGridView.Cells("SCALA_UDM").Value Is Nothing Then
                                oScalaUdm = CType(oRowGridView.Cells("SCALA_UDM").Value, ClassiArticolo.ClassiArticoli.clsScalaUDM)
                            End If
                            If Not oRowGridView.Cells("LISTINO").Value Is Nothing Then
                                oListino = CType(oRowGridView.Cells("LISTINO").Value, ClassiArticolo.ClassiArticoli.clsListino)
                            End If
                            If Not oRowGridView.Cells("QTA").Value Is Nothing Then
                                nQta = CDec(oRowGridView.Cells("QTA").Value)
                            End If
                            If Not oRowGridView.Cells("NUM_CONFEZIONI").Value Is Nothing Then
                                nNumConfezioni = CDec(oRowGridView.Cells("NUM_CONFEZIONI").Value)
                            End If
                            If Not oRowGridView.Cells("PRC_SCONTO1").Value Is Nothing Then
                                nPercSconto1 = CDec(oRowGridView.Cells("PRC_SCONTO1").Value)
                            End If
                            If Not oRowGridView.Cells("PRC_SCONTO2").Value Is Nothing Then
                                nPercSconto2 = CDec(oRowGridView.Cells("PRC_SCONTO2").Value)
                            End If
                            If nQta > 0 Then
                                If Not oArticolo Is Nothing AndAlso _
                                    Not oScalaUdm Is Nothing AndAlso _
                                    Not oListino Is Nothing AndAlso _
                                    nQta > 0 AndAlso _
                                    oListino.IdPrezzo = 0 Then
                                    oListino = CheckCreateListinoNew(Documento, oArticolo, oListino)
                                    If oArticolo.Iva Is Nothing Then
                                        oArticolo.Iva = oListino.Iva
                                    End If
                                End If
                                If Not oArticolo Is Nothing AndAlso _
                                    Not oScalaUdm Is Nothing AndAlso _
                                    Not oListino Is Nothing AndAlso _
                                    nQta > 0 Then
                                    If Not oArticolo.TipoCausaleUsc Is Nothing AndAlso _
                                       Not oArticolo.TipoCausaleUsc.Scarico Is Nothing AndAlso _
                                       oArticolo.TipoCausaleUsc.Scarico.Tipo = "C" Then
                                        bArticoloComponibile = True
                                    End If
                                End If
                                If bArticoloComponibile AndAlso _
                                    Not oArticolo Is Nothing AndAlso _
                                    Not oScalaUdm Is Nothing AndAlso _
                                    nQta > 0 Then
                                    If oArticolo.LoadDistintaBase Then
                                        ' AllComponenti receives the parent quantity and DataIns.
                                        ' Each returned clsRigaDistintaBase supplies the component
                                        ' Articolo and the Qta added to the document.
                                        Dim DistitaBaseBaseTemp As Microsoft.VisualBasic.Collection = oArticolo.DistintaBase.AllComponenti(nQta, Documento.DataIns)
                                        If DistitaBaseBaseTemp.Count > 0 Then
                                            Dim oRigaDB As ClassiArticolo.ClassiArticoli.clsRigaDistintaBase
                                            For Each oRigaDB In DistitaBaseBaseTemp

                                                Dim nGiacenzaArticolo As Decimal
                                                Dim nQtaTot As Decimal = 0
                                                ' The stock check covers all that this document
                                                ' already takes of that component, from ordinary
                                                ' rows or earlier expansions, plus the new quantity.
                                                ' With 4 already listed, 3 more needed and a stock
                                                ' of 6, 6 is less than 7 and the save stops.
                                                For Each oRigaDocumentoBase As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Righe
                                                    If Not oRigaDocumentoBase.Articolo Is Nothing AndAlso _
                                                        oRigaDocumentoBase.Articolo.IdArticolo = oRigaDB.Articolo.IdArticolo Then
                                                        nQtaTot = nQtaTot + oRigaDocumentoBase.Qta
                                                    End If
                                                Next
                                                nGiacenzaArticolo = oRigaDB.Articolo.GetGiacenza(Documento.Mittente.IdAnagrafica, Documento.IdCategoriaMittente)

                                                If nGiacenzaArticolo < nQtaTot + oRigaDB.Qta Then
                                                    bOk = False
                                                    ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! L'articolo " & vbCrLf & _
                                                                                        oArticolo.Descr & vbCrLf & _
                                                                                         " Quantità in uscita " & _
                                                                                        nQta.ToString & " " & _
                                                                                        oArticolo.ScalaUdm.Sigla & vbCrLf & _
                                                                                        " e' Composto dal componente " & vbCrLf & _
                                                                                        oRigaDB.Articolo.Descr & vbCrLf & _
                                                                                        " che ha una giacenza di " & _
                                                                                        nGiacenzaArticolo.ToString & " " & _
                                                                                        oRigaDB.Articolo.ScalaUdm.Sigla & vbCrLf & _
                                                                                        " Totale quantità da scaricare " & _
                                                                                        nQtaTot.ToString & " + " & _
                                                                                        oRigaDB.Qta.ToString & " = " & _
                                                                                        (nQtaTot + oRigaDB.Qta).ToString _
                                                                                         , MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                                    ' Exit For leaves only the component loop; the check
                                                    ' after the Try then leaves the grid loop too.
                                                    Exit For
                                                Else
                                                    If bOk Then
                                                        oListino = Nothing
                                                        If oSortedListArticolo.ContainsKey(oRigaDB.Articolo.IdArticolo) Then
                                                            oListino = CType(oSortedListArticolo(oRigaDB.Articolo.IdArticolo), ClassiArticolo.ClassiArticoli.clsListino)
                                                        Else
                                                            ' The component's price is searched in order. First
                                                            ' comes a grid row for the same article, whose empty
                                                            ' listino cell ends that search. Next is the default
                                                            ' supplier's current listino, when
                                                            ' CheckFornitoriAbituali is on and the article has
                                                            ' such a supplier. Last is any current listino of
                                                            ' the document's listino type and currency.
                                                            ' LoadListiniArticolo(True) runs before the last
                                                            ' two.
                                                            For Each oRowGridView1 As DataGridViewRow In FormDocumento.dgvDoc.Rows
                                                                If Not oRowGridView1.Cells("ARTICOLO").Value Is Nothing AndAlso _
                                                                    CType(oRowGridView1.Cells("ARTICOLO").Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo = oRigaDB.Articolo.IdArticolo Then
                                                                    If oRowGridView1.Cells("LISTINO").Value Is Nothing Then
                                                                        Exit For
                                                                    End If
                                                                    oListino = CType(oRowGridView1.Cells("LISTINO").Value, ClassiArticolo.ClassiArticoli.clsListino)
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If oListino Is Nothing Then
                                                                oRigaDB.Articolo.LoadListiniArticolo(True)
                                                            End If
                                                            If oListino Is Nothing Then
                                                                If ClassiArticolo.ClassiArticoli.clsArticolo.CheckFornitoriAbituali(Documento.Connection) AndAlso _
                                                                    oRigaDB.Articolo.IdFornitoreDefault > 0 Then
                                                                    oListino = oRigaDB.Articolo.GetCurrentListino(Documento.IdTipoListinoDefault, _
                                                                                                                  Documento.Valuta.IdValuta, _
                                                                                                                  oRigaDB.Articolo.IdFornitoreDefault)
                                                                End If
                                                            End If
                                                            If oListino Is Nothing Then
                                                                oListino = oRigaDB.Articolo.GetCurrentListino(Documento.IdTipoListinoDefault, _
                                                                                                              Documento.Valuta.IdValuta)
                                                            End If
                                                        End If

                                                        If Not oListino Is Nothing Then
                                                            Dim oRigaDocumento As New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oRigaDB.Articolo, _
                                                                                                                                     Documento.Valuta, _
                                                                                                                                     oListino.TipoListino, _
                                                                                                                                     oRigaDB.Qta, _
                                                                                                                                     Documento.Connection, _
                                                                                                                                     Documento.Mittente.IdAnagrafica)
                                                            oRigaDocumento.Listino = oListino
                                                            Dim nIdCausaleMagazzino As Long = CType(GetIdCausaleFromTipoCausale(oRigaDocumento.Articolo.TipoCausaleUsc.IdTipoCausale, Documento.Connection), Long)
                                                            If nIdCausaleMagazzino = 0 Then
                                                                nIdCausaleMagazzino = Documento.TipoDocumento.IdCausale
                                                            End If
                                                            oRigaDocumento.Causale = New ClassiArticolo.ClassiArticoli.clsCausale(nIdCausaleMagazzino, Documento.Connection)
                                                            ' Component rows use category 2 for all parties and
                                                            ' DataUsc instead of DataEnt. They carry a note
                                                            ' naming the parent article, its quantity and its
                                                            ' unit.
                                                            oRigaDocumento.IdCategoriaMittente = 2
                                                            oRigaDocumento.IdCategoriaDestinatario = 2
                                                            oRigaDocumento.IdCategoriaDestinatarioMerce = 2

                                                            nNumRiga = nNumRiga + 1
                                                            oRigaDocumento.NumRiga = nNumRiga

                                                            oRigaDocumento.DataUsc = Documento.DataDocumento

                                                            oRigaDocumento.SetNota(0, " in seguito ad uscita di " & _
                                                                                      oArticolo.Descr & " " & _
                                                                                      nQta.ToString & " " & _
                                                                                      oArticolo.ScalaUdm.Sigla, Documento.Connection)

                                                            Documento.AddRiga(oRigaDocumento)

                                                        Else
                                                            ' A component without any price aborts the save with
                                                            ' a message naming both the parent and the
                                                            ' component.
                                                            bOk = False
                                                            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! L'articolo " & vbCrLf & _
                                                                                                oArticolo.Descr & vbCrLf & _
                                                                                                " e' Composto da " & _
                                                                                                oRigaDB.Articolo.Descr & vbCrLf & _
                                                                                                 " per il quale non è stato trovato alcun listino." _
                                                                                                 , MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        Else
                                            ' A composed article with an empty component list, or
                                            ' whose distinta base cannot be loaded, also aborts
                                            ' the save.
                                            bOk = False
                                            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Nessun componente trovato per l'articolo " & vbCrLf & _
                                                                              oArticolo.Descr _
                                                                                , MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                            Exit For
                                        End If
                                    Else
                                        bOk = False
                                        ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Impossibile caricare i componenti per l'articolo " & vbCrLf & _
                                                                          oArticolo.Descr _
                                                                            , MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                                        Exit For
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            bOk = False
                            cMessage = ex.Message
                            Exit For
                        End Try
                    End If
                    ' Stops the grid loop as soon as any check in the second pass has failed.
                    If Not bOk Then
                        Exit For
                    End If
                Next
            End If

            If bOk Then
                bOk = Documento.Righe.Count > 0
                If Not bOk Then
                    cMessage = "Nessuna riga valida da salvare."
                End If
            End If
            Dim bSalvataggioMagazzinoTentato As Boolean = False
            If bOk Then
                bSalvataggioMagazzinoTentato = True
                Documento.DataIns = Documento.DataDocumento
                Documento.SetDataInsManualeSalvataggio(Documento.DataIns)

                If Not FormDocumento.DocImportFrom Is Nothing Then
                    Documento.IdDocPrec = FormDocumento.DocImportFrom.IdDoc
                End If

                Documento.IdOperatore = ClassiArticolo.ClassiArticoli.clsEvWorking.IdOperatore
                Documento.IdPostazione = ClassiArticolo.ClassiArticoli.clsEvWorking.IdPostazione

                ' From here on, the document save, the extra movimenti, the update of the source
                ' order and the remote confirmation all happen in one transaction.
                Documento.Connection.BeginTransaction()
                Dim cErr As String = ""

                Try
                    bOk = Documento.SaveDocumento(True, False)
                    If bOk Then
                        Dim cSQL As String = ""
                        ' Extra movimenti are written only for rows meeting three conditions. The
                        ' row's causale must be an exit with scarico type A, the article's exit
                        ' scarico type must also be A, and the mittente's giacenza type must be 1.
                        ' Each movimento gets idstato 0, serial 0 and the row's quantity and unit.
                        ' The database time serves as both start of giacenza and insertion date.
                        For Each oRigaDocumento As clsRigaDocumento In Documento.Righe
                            If Not oRigaDocumento.Causale Is Nothing AndAlso _
                               Not oRigaDocumento.Causale.TipoCausale Is Nothing AndAlso _
                               oRigaDocumento.Causale.TipoCausale.TipoMovimento.Uscita AndAlso _
                               oRigaDocumento.Causale.TipoCausale.Scarico.Tipo = "A" AndAlso _
                               (oRigaDocumento.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" And _
                               oRigaDocumento.Mittente.TipoGiacenza.IdTipoGiacenza = 1) Then '1= disponibile

                                cSQL = "insert into movimenti"
                                cSQL = cSQL & " ("
                                cSQL = cSQL & " idvend,"
                                cSQL = cSQL & " tipo,"
                                cSQL = cSQL & " idstato,"
                                cSQL = cSQL & " idcausale,"
                                cSQL = cSQL & " idanagrafica,"
                                cSQL = cSQL & " idcat_giacenza,"
                                cSQL = cSQL & " idarticolo,"
                                cSQL = cSQL & " idseriale,"
                                cSQL = cSQL & " qta,"
                                cSQL = cSQL & " idudm,"
                                cSQL = cSQL & " scala_udm,"
                                cSQL = cSQL & " inizio_giacenza,"
                                cSQL = cSQL & " fine_giacenza,"
                                cSQL = cSQL & " idmov_prec,"
                                cSQL = cSQL & " data_ins,"
                                cSQL = cSQL & " iddistinta,"
                                cSQL = cSQL & " riga_distinta"
                                cSQL = cSQL & " )"
                                cSQL = cSQL & " values"
                                cSQL = cSQL & " ("
                                cSQL = cSQL & " :pIDVEND,"
                                cSQL = cSQL & " :pTIPO,"
                                cSQL = cSQL & " 0,"
                                cSQL = cSQL & " :pIDCAUSALE,"
                                cSQL = cSQL & " :pIDANAGRAFICA,"
                                cSQL = cSQL & " :pIDCAT_GIACENZA,"
                                cSQL = cSQL & " :pIDARTICOLO,"
                                cSQL = cSQL & " 0,"
                                cSQL = cSQL & " :pQTA,"
                                cSQL = cSQL & " :pIDUDM,"
                                cSQL = cSQL & " :pSCALA_UDM,"
                                cSQL = cSQL & " sysdate,"
                                cSQL = cSQL & " null,"
                                cSQL = cSQL & " null,"
                                cSQL = cSQL & " sysdate,"
                                cSQL = cSQL & " null,"
                                cSQL = cSQL & " null"
                                cSQL = cSQL & " )"

                                Dim oParameters As New clsParameters
                                ' IdVend is taken from the row after SaveDocumento has run, which
                                ' is why these inserts follow the document save.
                                oParameters.Add(":pIDVEND", oRigaDocumento.IdVend)
                                oParameters.Add(":pTIPO", oRigaDocumento.Causale.TipoCausale.TipoMovimento.Tipo)
                                oParameters.Add(":pIDCAUSALE", oRigaDocumento.Causale.IdCausale)
                                oParameters.Add(":pIDANAGRAFICA", oRigaDocumento.Mittente.IdAnagrafica)
                                oParameters.Add(":pIDCAT_GIACENZA", oRigaDocumento.IdCategoriaMittente)
                                oParameters.Add(":pIDARTICOLO", oRigaDocumento.Articolo.IdArticolo)
                                oParameters.Add(":pQTA", oRigaDocumento.Qta)
                                oParameters.Add(":pIDUDM", oRigaDocumento.ScalaUdm.IdUdm)
                                oParameters.Add(":pSCALA_UDM", oRigaDocumento.ScalaUdm.ScalaUdm)

                                Documento.Connection.ExecuteNonQuery(cSQL, oParameters)


                            End If
                        Next
                    End If
                    If bOk Then
                        ' Source client order rows in state 15 move to 20, but only when IdDocPrec
                        ' is a type-16 document. A failing update is ignored.
                        If Documento.IdDocPrec > 0 Then
                            Dim oUpdSQL As New System.Text.StringBuilder
                            oUpdSQL.Append("UPDATE VENDITE SET")
                            oUpdSQL.Append(" IDSTATO_AVANZAMENTO = 20")
                            oUpdSQL.Append(" WHERE ")
                            oUpdSQL.Append(" VENDITE.IDDOC = :pIDDOC")
                            oUpdSQL.Append(" AND")
                            oUpdSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO IN 15")
                            oUpdSQL.Append(" AND EXISTS (SELECT NULL FROM DOCUMENTI WHERE IDDOC = :pIDDOC AND DOCUMENTI.IDTIP_DOC = 16 AND DOCUMENTI.IDDOC = VENDITE.IDDOC)")
                            Try
                                Documento.Connection.ExecuteNonQuery(oUpdSQL.ToString, New clsParameters(":pIDDOC", Documento.IdDocPrec))
                            Catch ex As Exception

                            End Try
                        End If

                    End If

                    ' For a filiale Destinatario with WBS_CORPORATE set, the payload is built from
                    ' the source order in IdDocPrec. Such an exit therefore needs a source order
                    ' the builder can resolve; otherwise bOk turns False and the whole save is
                    ' rolled back.
                    If bOk AndAlso ClassiArticolo.ClassiArticoli.clsAnagrafica.CheckIdAnagraficaIsFiliale(Documento.Destinatario.IdAnagrafica, Documento.Connection) Then
                        Dim cWbsCorporate As String = GetWbsCorporate(Documento.Connection)
                        If cWbsCorporate.Trim <> "" Then
                            oFormWait.Message = "Verifica richiesta su filiale remota..."
                            System.Windows.Forms.Application.DoEvents()
                            Dim oExceptionWebApp As Exception = Nothing
                            Dim oOrdineApp As libWebAppFiliali.clsWebAppFilialiORDINE = GetMioOrdineClienteAFiliale(Documento.IdDocPrec, Documento.Connection, oExceptionWebApp)
                            If Not oExceptionWebApp Is Nothing Then
                                bOk = False
                                ClassiInterfaccia.BoxMsgBox.MessageExclamation(oExceptionWebApp.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            Else
                                Dim cSerialize As String = Newtonsoft.Json.JsonConvert.SerializeObject(oOrdineApp)
                                Try
                                    ' The remote method here is Check_And_Confirm and the query
                                    ' value is named cOrdineCliente. The rest of the request
                                    ' matches the one used for orders.
                                    Dim cUrlChaimate As String = cWbsCorporate & "Check_And_Confirm_OrdineDaFilialeAFiliale?cOrdineCliente=" & cSerialize
                                    Dim oHttpReponse As System.Net.HttpWebResponse = Nothing
                                    Dim oHttpRequest As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(cUrlChaimate), System.Net.HttpWebRequest)
                                    oHttpRequest.CookieContainer = New System.Net.CookieContainer()
                                    oHttpRequest.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                                    oHttpRequest.UserAgent = ": Mozilla/5.0 (Windows; U; Windows NT 6.1; en-US; rv:1.9.1.3) Gecko/20090824 Firefox/3.5.3 (.NET CLR 4.0.20506)"
                                    oHttpRequest.ImpersonationLevel = System.Security.Principal.TokenImpersonationLevel.Anonymous
                                    oHttpRequest.Method = "POST"
                                    oHttpRequest.ContentType = "text/json"
                                    Dim oStreamWriter As New System.IO.StreamWriter(oHttpRequest.GetRequestStream())
                                    oStreamWriter.Write(cSerialize)
                                    oStreamWriter.Flush()
                                    oStreamWriter.Close()
                                    oHttpReponse = DirectCast(oHttpRequest.GetResponse(), System.Net.HttpWebResponse)
                                    Dim oStreamReader As System.IO.StreamReader = New System.IO.StreamReader(oHttpReponse.GetResponseStream(), System.Text.Encoding.UTF8)
                                    Dim cDeserialize As String = oStreamReader.ReadToEnd
                                    oStreamReader.Close()
                                    oStreamReader.Dispose()
                                    oHttpReponse.Close()
                                    oStreamWriter.Dispose()
                                    Dim oResultAppRichiesta As libWebAppFiliali.clsWebAppFilialiORDINE_Result = Newtonsoft.Json.JsonConvert.DeserializeObject(Of libWebAppFiliali.clsWebAppFilialiORDINE_Result)(cDeserialize)
                                    bOk = (oResultAppRichiesta.StatusCode = 0 AndAlso oResultAppRichiesta.StatusOK)
                                    If Not bOk Then
                                        ClassiInterfaccia.BoxMsgBox.MessageExclamation(oResultAppRichiesta.StatusMessage, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                    End If
                                Catch ex As Exception
                                    bOk = False
                                    ClassiInterfaccia.BoxMsgBox.MessageExclamation(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                End Try
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' An unexpected error anywhere in the transaction rolls back without a message
                    ' of its own; the user only sees 'Salvataggio non completato.'.
                    bOk = False
                End Try
                If bOk Then
                    Documento.Connection.EndTransaction()
                    ' CreaCostiUscita runs after the commit, in its own transaction, so a failure
                    ' inside it does not undo the exit.
                    CreaCostiUscita(Documento.IdDoc, Documento.Connection)
                Else
                    Documento.Connection.RollBack()
                End If
            End If

            oFormWait.Close()
            oFormWait.Dispose()
            System.Windows.Forms.Application.DoEvents()

            If bSalvataggioMagazzinoTentato Then
                If bOk Then
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio terminato con Successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio non completato.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
            Else
                If cMessage.Trim <> "" Then
                    ClassiInterfaccia.BoxMsgBox.Message(cMessage _
                                                        , MsgBoxStyle.Information _
                                                        , ContentAlignment.MiddleCenter)
                End If
            End If

            If bOk Then
                ' After a successful save the PDF is printed, previewed and mailed automatically
                ' when the type is configured. No prompt for the Destinatario's address follows.
                Dim cFilePdfOutput As String = Application.StartupPath & "\" & "Doc" & Documento.IdDoc.ToString.Trim & ".pdf"
                If PrintDocMovimentiMagazzino(Documento.Connection, _
                                              Documento.IdDoc, _
                                              cFilePdfOutput) Then
                    Try
                        If cFilePdfOutput.Trim <> "" AndAlso System.IO.File.Exists(cFilePdfOutput) Then
                            libPrintDocuments.clsPdfDocument.PrintPreviewPdf(cFilePdfOutput)
                        End If
                    Catch ex As Exception
                    End Try

                    '  invio uscita merce in base alla parametrizzazione
                    If MustSendDoc(Documento.Connection, _
                                   Documento.IdDoc) Then
                        SendDoc(Documento.Connection, _
                                Documento.IdDoc, _
                                cFilePdfOutput)
                    End If

                End If

            End If

            Return bOk

        End Function

        Public Function DeleteDocMagazzino(ByVal Documento As clsDocumento) As Boolean Implements ISaverProviderMovimentiMagazzino.DeleteDocMagazzino
            Return True
        End Function
    End Class
End Module
