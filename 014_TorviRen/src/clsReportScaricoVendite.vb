' Runs one sales stock-unload pass through a clsScaricoVendite object and turns the outcome into a
' set of status flags, an HTML report file and, on request, an e-mail. CreateReportScaricoVendite
' is the entry point. It resets the flags and builds the unload. It may write automatic
' goods-receipt documents for articles with negative stock and then rebuild the unload. Each
' branch ends by calling CreateReportScaricoVenditeInterno and then SendMailReport, and the report
' and the mail subject pick their status text from the same flags in the same priority order.
' While handlers are attached, events from the unload object are passed on to this class's
' listeners with this report as sender, and errors end up in oException, which Errore and
' Exception both return.
Imports Priradex.Data

Public Class clsReportScaricoVendite
  ''' <summary>
  ''' Connection used for every query in this class and handed to the unload object; it is set once
  ''' by the constructor.
  ''' </summary>
  Private oConnection As IConnection = Nothing
  ''' <summary>
  ''' Current unload object. It is replaced when the unload is rebuilt after automatic receipts. The
  ''' report and the mail read DataScarico and IdScarico from it, so it must be assigned before
  ''' CreateReportScaricoVenditeInterno or SendMailReport run.
  ''' </summary>
  Private oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite
  ''' <summary>
  ''' Full path of the last HTML report written. It stays empty until the first report, and
  ''' SendMailReport uses it as both mail body and attachment.
  ''' </summary>
  Private cFileReportScarico As String = ""
  ''' <summary>
  ''' The outcome flags that follow are reset at the start of every CreateReportScaricoVendite call.
  ''' GetStringHTMLHeader and SendMailReport test them in this order: creation error, provisional
  ''' inventory open, automatic receipt error, unload error, no sales, negative stock, unload done,
  ''' and otherwise unload possible.
  ''' </summary>
  Private lExistVenditeDaScaricare As Boolean = False
  Private lInvalidGiacenza As Boolean = False
  Private lScaricoEseguito As Boolean = False
  Private lErrorCreateScarico As Boolean = False
  Private lErrorScarico As Boolean = False
  Private lErrorCreateEntrataAutomatica As Boolean = False
  Private lErrorInventarioProvvisorioAperto As Boolean = False
  ''' <summary>
  ''' Flips after each article block so that consecutive articles alternate between two grey shades.
  ''' It is not reset between runs, so the first shade of a report depends on how many articles
  ''' earlier reports had.
  ''' </summary>
  Private lAlternateColor As Boolean = False
  ''' <summary>
  ''' Last error of a run or of a mail send. It is cleared at the start of
  ''' CreateReportScaricoVendite and again inside SendMail.
  ''' </summary>
  Private oException As Exception = Nothing

  ''' <summary>
  ''' Only stored and returned by the InternalCode property; nothing else in this class reads it.
  ''' </summary>
  Private cInternalCode As String
#Region " Eventi "
  ''' <summary>
  ''' Public events re-raised by the Capture handlers below, with this report as first argument and
  ''' the current unload object as second.
  ''' </summary>
  Event StartPrepareVendite(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
  Event EndPrepareVendite(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
  Event StartQueryVendite(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
  Event EndQueryVendite(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, ByVal nRecordCount As Long)
  Event StartAnalisiVendite(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
  Event EndAnalisiVendite(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
  Event StartAnalisiComponenti(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
  Event EndAnalisiComponenti(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
  Event MovimentoScaricoCreated(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, ByVal nIdMov As Long)
  Event RigaDiVenditaUpdated(ByVal oReport As clsReportScaricoVendite, ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
#End Region

  ''' <summary>
  ''' Keeps the connection; no query runs until CreateReportScaricoVendite is called.
  ''' </summary>
  Public Sub New(ByVal Connection As IConnection)
    Me.oConnection = Connection
  End Sub
  ''' <summary>
  ''' Returns the same field as the Exception property, so both show the same error.
  ''' </summary>
  Public ReadOnly Property Errore() As Exception
    Get
      Return oException
    End Get
  End Property
  Public Property InternalCode As String
    Get

      Return cInternalCode
    End Get
    Set(ByVal value As String)
      cInternalCode = value
    End Set
  End Property

  ''' <returns>Riuscito s/n, dovrà essere fatto un controllo su messaggio di ritorno tipo interfaccia o report.</returns>
  Public Function CreateReportScaricoVendite(ByVal lOnlyInvalidGiacenza As Boolean, ByVal lCreateEntrataMerceAutomatica As Boolean, ByVal lCanScaricoVendite As Boolean, ByVal SendMail As Boolean, ByVal FinoAllaData As Date) As Boolean
    ' Result of the whole run. It stays False unless a branch sets it, and in the automatic
    ' receipt branch it first holds the receipt outcome.
    Dim lRet As Boolean = False

    ' Flags are cleared so that a previous call cannot influence the status text of this report or
    ' its mail.
    Me.lExistVenditeDaScaricare = False
    Me.lInvalidGiacenza = False
    Me.lScaricoEseguito = False
    Me.lErrorCreateScarico = False
    Me.lErrorScarico = False
    Me.lErrorCreateEntrataAutomatica = False
    ' A provisional inventory counts as open when the lookup returns an id greater than zero. This
    ' call runs before the Try, so an exception from it reaches the caller instead of being stored
    ' in oException.
    Me.lErrorInventarioProvvisorioAperto = (ClassiArticolo.ClassiArticoli.clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Me.oConnection) > 0)

    oException = Nothing
    Try
      ' The unload object is built in every case, even with an open provisional inventory, because
      ' the report file name and the header date come from its DataScarico and IdScarico.
      oScarico = New ClassiArticolo.ClassiArticoli.clsScaricoVendite(Me.oConnection, FinoAllaData)
      ' Handlers are attached before any member of the unload object is used, so events raised by
      ' ExistVenditeDaScaricare, CreateNewScarico and ScaricoGiacenze reach this class's
      ' listeners.
      AddhandlerScarico()

      ' With an open provisional inventory no unload is attempted: the result stays False, the
      ' report holds only the header and footer, and the unload object is not closed.
      If lErrorInventarioProvvisorioAperto Then
        oException = New Exception("Inventario provvisorio aperto.")

        ' Mail is sent only when the report file was written without error; every branch below
        ' repeats this report-then-mail pattern.
        If CreateReportScaricoVenditeInterno(oScarico) Then
          If SendMail Then SendMailReport()
        End If
      Else
        ' When there are no sales to unload, the branch at the end returns True and reports
        ' "Nessuna vendita da scaricare".
        If oScarico.ExistVenditeDaScaricare = True Then
          lExistVenditeDaScaricare = True

          ' CreateNewScarico prepares the unload data that QueryScarico later reads by IdScarico;
          ' if it fails, the branch near the end of the method reports a creation error.
          If oScarico.CreateNewScarico Then
            ' Automatic receipts are created only if three conditions all hold: some stock would
            ' go negative, every such article is marked for automatic receipt, and the caller
            ' allowed it. If any condition is missing, the later branch handles negative stock or
            ' the normal unload.
            If oScarico.InvalidGiacenza AndAlso oScarico.IsAllInvalidGiacenzaEntrataAutomatica AndAlso lCreateEntrataMerceAutomatica Then
              ' The receipt result overwrites lRet and decides below whether the unload is
              ' rebuilt. The list of negative articles comes from the unload object just created.
              lRet = MdlDocEntrataUscita.BollaEntrataMerceAutomatica(Me.oConnection, FinoAllaData, oScarico.ListArticoliInvalidGiacenza)

              If Not lRet Then
                lErrorCreateEntrataAutomatica = True
                oException = New Exception("Errore durante la creazione dell'entrata automatica per gli articoli con giacenza negativa.")
              End If

              'Sempre, anche in caso di errore nella creazione delle bolle di entrata automatica
              'Questo fà partire il processo in "provvisorio" (elaborato = 0) così può partire anche con l'inventario provvisorio aperto
              'ma non stacca il file di inventario provvisoria che invece viene fatto solo in definitivo (elaborato = 1)
              oScarico.CloseScaricoVendite(True)
              ' Handlers must be removed while oScarico still points to the old object, because
              ' RemoveHandlerScarico works on the field; after the reassignment below it would
              ' target the new object.
              RemoveHandlerScarico()

              If lRet Then
                ' A fresh unload object replaces the closed one once the receipts exist; it
                ' receives Date.MinValue rather than FinoAllaData.
                oScarico = New ClassiArticolo.ClassiArticoli.clsScaricoVendite(Me.oConnection, Date.MinValue)
                AddhandlerScarico()

                ' The flags are cleared again so that the second pass decides them from the
                ' rebuilt unload alone.
                lExistVenditeDaScaricare = False
                lInvalidGiacenza = False

                If oScarico.ExistVenditeDaScaricare = True Then
                  lExistVenditeDaScaricare = True

                  If oScarico.CreateNewScarico Then
                    ' Stock still negative after the receipts: the run fails with the negative
                    ' stock message, and the unload is closed with True, as on every path that
                    ' does not write unload movements.
                    If oScarico.InvalidGiacenza Then
                      lInvalidGiacenza = True
                      lRet = False
                      oException = New Exception("Articoli con giacenza negativa.")

                      If CreateReportScaricoVenditeInterno(oScarico) Then
                        If SendMail Then SendMailReport()
                      End If

                      oScarico.CloseScaricoVendite(True)
                    Else
                      lInvalidGiacenza = False

                      ' When lCanScaricoVendite is False the run is a preview. It returns True,
                      ' the header reads "Scarico Vendite Possibile", no movements are written and
                      ' the unload is closed with True.
                      If lCanScaricoVendite Then
                        If oScarico.ScaricoGiacenze Then
                          lScaricoEseguito = True
                          lRet = True

                          ' lOnlyInvalidGiacenza suppresses both report and mail on successful and
                          ' preview paths only; error and negative stock paths still produce them.
                          If lOnlyInvalidGiacenza = False Then
                            If CreateReportScaricoVenditeInterno(oScarico) Then
                              If SendMail Then SendMailReport()
                            End If
                          End If

                          ' CloseScaricoVendite(False) is used only after ScaricoGiacenze
                          ' succeeded or when there were no sales; all other paths pass True.
                          oScarico.CloseScaricoVendite(False)
                        Else
                          lErrorScarico = True
                          oException = New Exception("Errore durante la generazione dei movimenti di scarico.")

                          ' On an unload failure the report is still written; because
                          ' lScaricoEseguito is False, its stock columns are computed as before
                          ' the unload.
                          If CreateReportScaricoVenditeInterno(oScarico) Then
                            If SendMail Then SendMailReport()
                          End If

                          lRet = False
                          oScarico.CloseScaricoVendite(True)
                        End If
                      Else
                        lRet = True

                        If lOnlyInvalidGiacenza = False Then
                          If CreateReportScaricoVenditeInterno(oScarico) Then
                            If SendMail Then SendMailReport()
                          End If
                        End If

                        oScarico.CloseScaricoVendite(True)
                      End If
                    End If
                  Else
                    lRet = False
                    lErrorCreateScarico = True
                    oException = New Exception("Errore durante la creazione dello scarico.")

                    If CreateReportScaricoVenditeInterno(oScarico) Then
                      If SendMail Then SendMailReport()
                    End If

                    oScarico.CloseScaricoVendite(True)
                  End If
                Else
                  ' The rebuilt unload found no sales, which is treated as success; the header
                  ' reads "Nessuna vendita da scaricare".
                  lExistVenditeDaScaricare = False
                  lRet = True

                  If CreateReportScaricoVenditeInterno(oScarico) Then
                    If SendMail Then SendMailReport()
                  End If

                  oScarico.CloseScaricoVendite(False)
                End If
              Else
                ' Receipt creation failed. The old unload was already closed above, the result
                ' stays False, and the report carries only the receipt error header with no
                ' article rows.
                If CreateReportScaricoVenditeInterno(oScarico) Then
                  If SendMail Then SendMailReport()
                End If
              End If
            Else
              ' Negative stock that cannot be, or may not be, compensated automatically blocks the
              ' unload entirely.
              If oScarico.InvalidGiacenza Then
                lInvalidGiacenza = True
                lRet = False
                oException = New Exception("Articoli con giacenza negativa.")

                If CreateReportScaricoVenditeInterno(oScarico) Then
                  If SendMail Then SendMailReport()
                End If

                oScarico.CloseScaricoVendite(True)
              Else
                lInvalidGiacenza = False

                ' Same decision as in the rebuilt branch above, applied to the unload built with
                ' the caller's FinoAllaData.
                If lCanScaricoVendite Then
                  If oScarico.ScaricoGiacenze Then
                    lScaricoEseguito = True
                    lRet = True

                    If lOnlyInvalidGiacenza = False Then
                      If CreateReportScaricoVenditeInterno(oScarico) Then
                        If SendMail Then SendMailReport()
                      End If
                    End If

                    oScarico.CloseScaricoVendite(False)
                  Else
                    lErrorScarico = True
                    oException = New Exception("Errore durante la generazione dei movimenti di scarico.")

                    If CreateReportScaricoVenditeInterno(oScarico) Then
                      If SendMail Then SendMailReport()
                    End If

                    lRet = False
                    oScarico.CloseScaricoVendite(True)
                  End If
                Else
                  lRet = True

                  If lOnlyInvalidGiacenza = False Then
                    If CreateReportScaricoVenditeInterno(oScarico) Then
                      If SendMail Then SendMailReport()
                    End If
                  End If

                  oScarico.CloseScaricoVendite(True)
                End If
              End If
            End If
          Else
            ' The unload could not be created. The report shows only the creation error header
            ' because lErrorCreateScarico suppresses the article rows.
            lRet = False
            lErrorCreateScarico = True
            oException = New Exception("Errore durante la creazione dello scarico.")

            If CreateReportScaricoVenditeInterno(oScarico) Then
              If SendMail Then SendMailReport()
            End If

            oScarico.CloseScaricoVendite(True)
          End If
        Else
          ' Nothing to unload counts as success; the report is still written so the mail can state
          ' it.
          lExistVenditeDaScaricare = False
          lRet = True

          If CreateReportScaricoVenditeInterno(oScarico) Then
            If SendMail Then SendMailReport()
          End If

          oScarico.CloseScaricoVendite(False)
        End If
      End If
    Catch ex As Exception
      ' Any exception from the unload object, the receipt creation or the report lands here. Flags
      ' set before the failure remain and are visible to a later SendMailReport call.
      oException = ex
      lRet = False
    End Try

    Return lRet
  End Function

  ''' <summary>
  ''' Each Capture handler forwards the field oScarico rather than its own argument. The two are the
  ''' same object, because handlers are attached only to the current field value and removed before
  ''' it changes.
  ''' </summary>
  Private Sub CapturePrepareQueryVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
    RaiseEvent StartPrepareVendite(Me, Me.oScarico)
  End Sub
  Private Sub CaptureEndPrepareVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
    RaiseEvent EndPrepareVendite(Me, Me.oScarico)
  End Sub
  Private Sub CaptureStartQueryVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
    RaiseEvent StartQueryVendite(Me, Me.oScarico)
  End Sub
  ''' <summary>
  ''' The record count reported by the unload object's query is forwarded unchanged.
  ''' </summary>
  Private Sub CaptureEndQueryVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, ByVal nRecordCount As Long)
    RaiseEvent EndQueryVendite(Me, Me.oScarico, nRecordCount)
  End Sub
  Private Sub CaptureStartAnalisiVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
    RaiseEvent StartAnalisiVendite(Me, Me.oScarico)
  End Sub
  Private Sub CaptureEndAnalisiVendite(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
    RaiseEvent EndAnalisiVendite(Me, Me.oScarico)
  End Sub
  Private Sub CaptureRigaDiVenditaUpdated(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite)
    RaiseEvent RigaDiVenditaUpdated(Me, Me.oScarico)
  End Sub
  Private Sub CaptureMovimentoScaricoCreated(ByVal Scarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite, ByVal IdMov As Long)
    RaiseEvent MovimentoScaricoCreated(Me, Me.oScarico, IdMov)
  End Sub

  ''' <summary>
  ''' Must be called once for each new unload object; calling it twice on the same object would
  ''' forward every event twice.
  ''' </summary>
  Private Sub AddhandlerScarico()
    AddHandler oScarico.StartPrepareVendite, AddressOf CapturePrepareQueryVendite
    AddHandler oScarico.EndPrepareVendite, AddressOf CaptureEndPrepareVendite
    AddHandler oScarico.StartQueryVendite, AddressOf CaptureStartQueryVendite
    AddHandler oScarico.EndQueryVendite, AddressOf CaptureEndQueryVendite
    AddHandler oScarico.StartAnalisiVendite, AddressOf CaptureStartAnalisiVendite
    AddHandler oScarico.EndAnalisiVendite, AddressOf CaptureEndAnalisiVendite
    AddHandler oScarico.RigaDiVenditaUpdated, AddressOf CaptureRigaDiVenditaUpdated
    AddHandler oScarico.MovimentoScaricoCreated, AddressOf CaptureMovimentoScaricoCreated
  End Sub
  ''' <summary>
  ''' Detaches the handlers from whatever oScarico currently points to, so it has to run before the
  ''' field is reassigned.
  ''' </summary>
  Private Sub RemoveHandlerScarico()
    RemoveHandler oScarico.StartPrepareVendite, AddressOf CapturePrepareQueryVendite
    RemoveHandler oScarico.EndPrepareVendite, AddressOf CaptureEndPrepareVendite
    RemoveHandler oScarico.StartQueryVendite, AddressOf CaptureStartQueryVendite
    RemoveHandler oScarico.EndQueryVendite, AddressOf CaptureEndQueryVendite
    RemoveHandler oScarico.StartAnalisiVendite, AddressOf CaptureStartAnalisiVendite
    RemoveHandler oScarico.EndAnalisiVendite, AddressOf CaptureEndAnalisiVendite
    RemoveHandler oScarico.RigaDiVenditaUpdated, AddressOf CaptureRigaDiVenditaUpdated
    RemoveHandler oScarico.MovimentoScaricoCreated, AddressOf CaptureMovimentoScaricoCreated
  End Sub

  ''' <summary>
  ''' Path of the report written by the last run, or an empty string if none was written yet.
  ''' </summary>
  Public ReadOnly Property FileReportScaricoHtml As String
    Get
      Return Me.cFileReportScarico
    End Get
  End Property
  ''' <summary>
  ''' With no report path nothing is done. A missing file is skipped, and deletion errors are
  ''' swallowed so callers can call this unconditionally.
  ''' </summary>
  Public Sub DeleteFileReportScarico()
    Try
      If Me.cFileReportScarico.Trim <> "" Then
        If IO.File.Exists(cFileReportScarico) Then IO.File.Delete(Me.cFileReportScarico)
      End If
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' The parameter and the field share the name oScarico. The file name reads the field through Me
  ''' while the queries read the parameter, and every call site passes the field, so both refer to
  ''' the same unload.
  ''' </summary>
  Private Function CreateReportScaricoVenditeInterno(ByVal oScarico As ClassiArticolo.ClassiArticoli.clsScaricoVendite) As Boolean
    Dim lRet As Boolean = False

    Try
      ' The name is BodyHtmlBuffer, then the unload's year, month, day, hour, minute and second
      ' joined by underscores and zero-padded, then the IdScarico, with an .html extension, all in
      ' the application directory.
      cFileReportScarico = My.Application.Info.DirectoryPath & "\" & "BodyHtmlBuffer" & Me.oScarico.DataScarico.Year.ToString("0000") & "_" & Me.oScarico.DataScarico.Month.ToString("00") & "_" & Me.oScarico.DataScarico.Day.ToString("00") & "_" & Me.oScarico.DataScarico.Hour.ToString("00") & "_" & Me.oScarico.DataScarico.Minute.ToString("00") & "_" & Me.oScarico.DataScarico.Second.ToString("00") & "_" & Me.oScarico.IdScarico.ToString & ".html"
      ' Deleting first matters because every write below uses AppendAllText; a file left over with
      ' the same name would otherwise receive a second report appended to it.
      If IO.File.Exists(cFileReportScarico) Then IO.File.Delete(cFileReportScarico)

      ' The first append creates the file; the header already holds the status line and the date
      ' chosen from the flags.
      IO.File.AppendAllText(cFileReportScarico, GetStringHTMLHeader)

      ' Article rows are written only when an unload exists and no creation, provisional inventory
      ' or automatic receipt error occurred; otherwise the report is just the header and footer.
      If Me.lErrorCreateScarico = False AndAlso Me.lErrorInventarioProvvisorioAperto = False AndAlso Me.lExistVenditeDaScaricare AndAlso lErrorCreateEntrataAutomatica = False Then
        '---------------------------
        ' constuisco il report
        '
        Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(QueryScarico, New Priradex.Data.clsParameters(":pIDSCARICO", oScarico.IdScarico))

        ' One block per article, ordered by description: the article row, then, if any, the
        ' products whose sale caused its consumption.
        While Not oRs.EOF
          Dim nIdArticolo As Long = Long.Parse(oRs.Fields("idarticolo").Value.ToString)

          ' Decides between orange and yellow when the new stock is negative.
          Dim lArticoloEntrataAutomaticaGiacenzaNegativa As Boolean = GetArticoloEntrataAutomaticaGiacenzaNegativa(nIdArticolo)

          Dim nGiacenza As Decimal = 0
          Dim nGiacenzaNew As Decimal = 0

          ' Before the unload, the recordset's stock does not include the unload, so the new
          ' figure subtracts qta_scarico. After a successful unload the stock already includes it,
          ' so the old figure is rebuilt by adding it back. With stock 10 and unload 3 before the
          ' unload, the row shows 10 and 7; after the unload the stock reads 7, and the row shows
          ' 10 and 7 again.
          If Not Me.lScaricoEseguito Then
            nGiacenza = CDec(oRs.Fields("qta_giacenza").Value)
            nGiacenzaNew = CDec(oRs.Fields("qta_giacenza").Value - oRs.Fields("qta_scarico").Value)
          Else
            nGiacenza = CDec(oRs.Fields("qta_giacenza").Value + oRs.Fields("qta_scarico").Value)
            nGiacenzaNew = CDec(oRs.Fields("qta_giacenza").Value)
          End If

          IO.File.AppendAllText(cFileReportScarico, GetStringHTMLComponente(oRs.Fields("descr").Value.ToString,
                                                                            oRs.Fields("sigla_udm").Value.ToString,
                                                                            CDec(oRs.Fields("qta_venduta").Value),
                                                                            CDec(oRs.Fields("qta_non_scarico").Value),
                                                                            CDec(oRs.Fields("qta_scarico").Value),
                                                                            CDate(oRs.Fields("prima_vendita").Value),
                                                                            CDate(oRs.Fields("ultima_vendita").Value),
                                                                            nGiacenza,
                                                                            nGiacenzaNew,
                                                                            lArticoloEntrataAutomaticaGiacenzaNegativa))

          'Dettaglio
          Dim oParms As Priradex.Data.clsParameters = New Priradex.Data.clsParameters
          ' The detail query filters by both the unload and this article, which appears there as
          ' the component.
          oParms.Add(":pIDSCARICO", oScarico.IdScarico)
          oParms.Add(":pIDARTICOLO", oRs.Fields("idarticolo").Value)

          Dim oRsDettaglio As IRecordSet = Me.oConnection.ExecuteQuery(QueryDettaglioScarico, oParms)

          ' The "In seguito alla vendita di" sub-header is written only if at least one product
          ' row follows.
          If Not oRsDettaglio.EOF Then
            IO.File.AppendAllText(cFileReportScarico, GetStringHTMLProdHeader)

            While Not oRsDettaglio.EOF
              IO.File.AppendAllText(cFileReportScarico, GetStringHTMLProdData(oRsDettaglio.Fields("prodotto").Value.ToString,
                                                                              oRsDettaglio.Fields("sigla_componente").Value.ToString,
                                                                              CDec(oRsDettaglio.Fields("qta_componente").Value),
                                                                              oRsDettaglio.Fields("sigla_prodotto").Value,
                                                                              CDec(oRsDettaglio.Fields("qta_prodotto").Value),
                                                                              CDate(oRsDettaglio.Fields("prima_vendita").Value),
                                                                              CDate(oRsDettaglio.Fields("ultima_vendita").Value)))
              oRsDettaglio.MoveNext()
            End While
          End If

          ' The detail recordset is closed on each article iteration, so only one is open at a
          ' time.
          oRsDettaglio.Close()

          oRs.MoveNext()

          ' The shade flips after the whole block, so the article row and its product rows share
          ' one shade and the next article gets the other.
          lAlternateColor = Not lAlternateColor
        End While

        oRs.Close()
      End If

      ' The footer closes the table opened by the header, whether or not article rows were
      ' written.
      IO.File.AppendAllText(cFileReportScarico, GetStringHTMLFooter)

      lRet = True
    Catch ex As Exception
      lRet = False
    End Try

    Return lRet
  End Function
  ''' <summary>
  ''' True when the article appears in ARTICOLI_GIACENZA_NEGATIVA; any query error yields False, so
  ''' the row is coloured yellow rather than orange.
  ''' </summary>
  Private Function GetArticoloEntrataAutomaticaGiacenzaNegativa(ByVal IdArticolo As Long)
    Dim lRet As Boolean = False

    Try
      Dim cQry As String = "select IDARTICOLO from ARTICOLI_GIACENZA_NEGATIVA where IDARTICOLO = :pIDARTICOLO"

      Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(cQry, New clsParameters(":pIDARTICOLO", IdArticolo))
      lRet = Not oRs.EOF
      oRs.Close()
    Catch ex As Exception

    End Try

    Return lRet
  End Function
  ''' <summary>
  ''' Description of the ANAGRAFICA record with IDANAGRAFICA 1, used for the report title; a missing
  ''' record, a null value or an error gives an empty title.
  ''' </summary>
  Private Function GetDescriptionLocale() As String
    Dim cRet As String = ""

    Try
      Dim cQry As String = "select DESCR from ANAGRAFICA where IDANAGRAFICA = 1"

      Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(cQry)
      cRet = IIf(Not oRs.EOF AndAlso Not oRs.Fields("descr").IsNull, oRs.Fields("descr").Value.ToString, "")
      oRs.Close()
    Catch ex As Exception
      cRet = ""
    End Try

    Return cRet
  End Function
  ''' <summary>
  ''' Reads the date and time from the database server, used by the header when there is no unload
  ''' date to show; on error it returns Nothing, which is Date.MinValue.
  ''' </summary>
  Private Function GetSysdate() As Date
    Dim dRet As Date = Date.MinValue

    Try
      Dim cQry As String = "select sysdate as DATA_ORA from dual"

      Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(cQry)
      dRet = IIf(Not oRs.EOF AndAlso Not oRs.Fields("data_ora").IsNull, oRs.Fields("data_ora").Value.ToString, "")
      oRs.Close()
    Catch ex As Exception
      dRet = Nothing
    End Try

    Return dRet
  End Function
  ''' <summary>
  ''' Builds the per-article summary of the unload. The inner query groups the processed sale rows
  ''' of type 'A' by article and by that article's last inventory time. Each sale quantity is split
  ''' into "to unload" and "not to unload" against that time. The outer query adds summed stock in
  ''' state 1, description and unit abbreviation.
  ''' </summary>
  Private Function QueryScarico() As String
    Dim oSB As New Text.StringBuilder

    oSB.Append("select")
    oSB.Append(" s.idarticolo,")
    oSB.Append(" a.descr,")
    oSB.Append(" s.qta_scarico,")
    oSB.Append(" nvl(g.qta_giacenza,0) as qta_giacenza,")
    oSB.Append(" su.sigla as sigla_udm,")
    oSB.Append(" s.ultimo_inventario,")
    oSB.Append(" s.prima_vendita,")
    oSB.Append(" s.ultima_vendita,")
    oSB.Append(" s.qta_non_scarico,")
    oSB.Append(" s.qta_venduta")
    oSB.Append(" from ")
    oSB.Append(" (")
    oSB.Append(" select")
    oSB.Append(" svd.idarticolo,")
    oSB.Append(" sva.ultimo_inventario,")
    oSB.Append(" min(svd.data_vend) as prima_vendita,")
    oSB.Append(" max(svd.data_vend) as ultima_vendita,")
    ' GREATEST returns data_vend when the sale is at or after the last inventory, so only those
    ' quantities count as unloaded. Without an inventory nothing is unloaded. For an inventory at
    ' time T, a sale of 2 before T and a sale of 5 after T give qta_scarico 5.
    oSB.Append(" sum(decode(sva.ultimo_inventario, null, 0               , decode(greatest(svd.data_vend, sva.ultimo_inventario), svd.data_vend        , svd.qta_articolo, 0))) as qta_scarico,")
    ' Mirror of qta_scarico: sales before the last inventory, or all sales when the article has no
    ' inventory row. For the example above this gives qta_non_scarico 2, so the two always add up
    ' to the summed qta_articolo.
    oSB.Append(" sum(decode(sva.ultimo_inventario, null, svd.qta_articolo, decode(greatest(svd.data_vend, sva.ultimo_inventario), svd.data_vend        , 0, svd.qta_articolo))) as qta_non_scarico,")
    oSB.Append(" sum(svd.qta) as qta_venduta")
    oSB.Append(" from")
    oSB.Append(" scarico_vendite_dettaglio svd,")
    oSB.Append(" scarico_vendite_articoli sva")
    oSB.Append(" where")
    oSB.Append(" svd.idscarico = :pIDSCARICO")
    oSB.Append(" and")
    ' With the (+) outer join, articles without a scarico_vendite_articoli row still pass this
    ' test; articles with such a row pass only if it belongs to this unload.
    oSB.Append(" nvl(sva.idscarico,:pIDSCARICO) = :pIDSCARICO")  'Se non c'è inventario idscarico è nullo
    oSB.Append(" and")
    oSB.Append(" svd.elaborato = 1")
    oSB.Append(" and")
    oSB.Append(" svd.tipo_scarico = 'A'")
    oSB.Append(" and")
    oSB.Append(" svd.idarticolo = sva.idarticolo(+)")
    oSB.Append(" group by")
    oSB.Append(" svd.idarticolo,")
    oSB.Append(" sva.ultimo_inventario")
    oSB.Append(" ) s,")
    ' Current stock is the sum of stock rows in state 1; articles without such rows get 0 through
    ' the NVL above.
    oSB.Append(" (select idarticolo, sum(qta) as qta_giacenza from giacenze where idstato = 1 group by idarticolo) g,")
    oSB.Append(" articoli a, scala_udm su")
    oSB.Append(" where")
    oSB.Append(" s.idarticolo = g.idarticolo(+)")
    oSB.Append(" and")
    oSB.Append(" s.idarticolo = a.idarticolo")
    oSB.Append(" and")
    ' The unit abbreviation is found by the pair of unit id and scale; an article without a
    ' matching pair drops out of the report.
    oSB.Append(" a.idudm = su.idudm")
    oSB.Append(" and")
    oSB.Append(" a.scala_udm = su.scala_udm")
    oSB.Append(" order by")
    oSB.Append(" a.descr")

    Return oSB.ToString
  End Function
  ''' <summary>
  ''' Lists, for one article used as a component, the products whose sale rows in this unload are
  ''' parents (indice_parent) of that article's rows. Subquery a sums each such product's sold
  ''' quantity and sale dates. Subquery b takes the component rows with their parent product and the
  ''' unloaded share of their quantity. The outer query adds product descriptions and the units of
  ''' both sides.
  ''' </summary>
  Private Function QueryDettaglioScarico() As String
    Dim oSB As New Text.StringBuilder

    oSB.Append("select")
    oSB.Append(" articoli.descr as prodotto,")
    oSB.Append(" scala_udm_prodotto.sigla as sigla_prodotto,")
    oSB.Append(" sum(scarico_dettaglio.qta_prodotto) as qta_prodotto,")
    oSB.Append(" min(scarico_dettaglio.prima_vendita) as prima_vendita,")
    oSB.Append(" max(scarico_dettaglio.ultima_vendita) as ultima_vendita,")
    oSB.Append(" scala_udm_componente.sigla as sigla_componente,")
    oSB.Append(" sum(scarico_dettaglio.qta_componente) as qta_componente")
    oSB.Append(" from")
    oSB.Append(" articoli, scala_udm scala_udm_prodotto, scala_udm scala_udm_componente,")
    oSB.Append(" (")
    oSB.Append(" select")
    oSB.Append(" a.idprodotto,")
    oSB.Append(" b.idudm_componente,")
    oSB.Append(" b.scala_udm_componente,")
    oSB.Append(" a.prima_vendita,")
    oSB.Append(" a.ultima_vendita,")
    oSB.Append(" sum(b.qta_componente) as qta_componente,")
    oSB.Append(" a.qta_prodotto")
    oSB.Append(" from")
    oSB.Append(" (")
    oSB.Append(" select")
    oSB.Append(" scd_prod_int.idarticolo as idprodotto,")
    oSB.Append(" min(scd_prod_int.data_vend) as prima_vendita,")
    oSB.Append(" max(scd_prod_int.data_vend) as ultima_vendita,")
    oSB.Append(" sum(scd_prod_int.qta_articolo) as qta_prodotto ")
    oSB.Append(" from ")
    oSB.Append(" scarico_vendite_dettaglio scd_prod_int")
    oSB.Append(" where ")
    oSB.Append(" scd_prod_int.idscarico = :pIDSCARICO")
    oSB.Append(" and")
    ' Keeps only product rows that have a child row of the requested article, checked by matching
    ' the child's indice_parent to the product row's indice.
    oSB.Append(" exists")
    oSB.Append(" (")
    oSB.Append("  select ")
    oSB.Append("  null ")
    oSB.Append("  from")
    oSB.Append("  scarico_vendite_dettaglio")
    oSB.Append("  where ")
    oSB.Append("  idarticolo = :pIDARTICOLO")
    oSB.Append("  and")
    oSB.Append("  indice_parent = scd_prod_int.indice")
    oSB.Append(" )")
    oSB.Append(" group by")
    oSB.Append(" scd_prod_int.idarticolo")
    oSB.Append(" ) a,")
    oSB.Append(" (")
    oSB.Append(" select")
    ' Scalar lookup of the parent row's article, which lets component rows be joined to subquery a
    ' by product id.
    oSB.Append(" (select idarticolo from scarico_vendite_dettaglio where indice = scd_comp_int.indice_parent) as idprodotto, ")
    oSB.Append(" scd_comp_int.idudm_articolo as idudm_componente,")
    oSB.Append(" scd_comp_int.scala_udm_articolo as scala_udm_componente,")
    ' Same split as qta_scarico in QueryScarico, so the component quantities here add up to the
    ' unloaded part only, never to the part before the last inventory.
    oSB.Append(" decode(sva.ultimo_inventario, null, 0, decode(greatest(scd_comp_int.data_vend, sva.ultimo_inventario), scd_comp_int.data_vend, scd_comp_int.qta_articolo, 0)) as qta_componente")
    oSB.Append(" from")
    oSB.Append(" scarico_vendite_dettaglio scd_comp_int,")
    oSB.Append(" scarico_vendite_articoli sva")
    oSB.Append(" where")
    oSB.Append(" scd_comp_int.idarticolo = :pIDARTICOLO")
    oSB.Append(" and")
    oSB.Append(" scd_comp_int.idscarico = :pIDSCARICO")
    oSB.Append(" and")
    oSB.Append(" nvl(sva.idscarico,:pIDSCARICO) = :pIDSCARICO")  'Se non c'è inventario idscarico è nullo
    oSB.Append(" and")
    ' Same filters as QueryScarico on processed rows of type 'A', so the detail matches the
    ' article row above it.
    oSB.Append(" scd_comp_int.elaborato = 1")
    oSB.Append(" and")
    oSB.Append(" scd_comp_int.tipo_scarico = 'A'")
    oSB.Append(" and")
    oSB.Append(" scd_comp_int.idarticolo = sva.idarticolo(+)")
    oSB.Append(" ) b")
    oSB.Append(" where")
    oSB.Append(" a.idprodotto = b.idprodotto")
    oSB.Append(" group by")
    oSB.Append(" a.idprodotto,")
    oSB.Append(" b.idudm_componente,")
    oSB.Append(" b.scala_udm_componente,")
    oSB.Append(" a.prima_vendita,")
    oSB.Append(" a.ultima_vendita,")
    oSB.Append(" a.qta_prodotto")
    oSB.Append(" ) scarico_dettaglio")
    oSB.Append(" where")
    oSB.Append(" articoli.idarticolo = scarico_dettaglio.idprodotto")
    oSB.Append(" and")
    oSB.Append(" articoli.idudm = scala_udm_prodotto.idudm")
    oSB.Append(" and")
    oSB.Append(" articoli.scala_udm = scala_udm_prodotto.scala_udm")
    oSB.Append(" and")
    oSB.Append(" scarico_dettaglio.idudm_componente = scala_udm_componente.idudm")
    oSB.Append(" and")
    oSB.Append(" scarico_dettaglio.scala_udm_componente = scala_udm_componente.scala_udm")
    ' The final grouping is by description and the two unit abbreviations, so distinct products
    ' with the same description and units appear as one row with summed quantities.
    oSB.Append(" group by")
    oSB.Append(" articoli.descr,")
    oSB.Append(" scala_udm_prodotto.sigla,")
    oSB.Append(" scala_udm_componente.sigla")
    oSB.Append(" order by")
    oSB.Append(" articoli.descr,")
    oSB.Append(" scala_udm_prodotto.sigla,")
    oSB.Append(" scala_udm_componente.sigla")

    Return oSB.ToString
  End Function
  ''' <summary>
  ''' The markup is written with single quotes to keep the VB strings readable; they become double
  ''' quotes in one pass before the placeholders are filled, so apostrophes inside the inserted
  ''' title are not altered.
  ''' </summary>
  Private Function GetStringHTMLHeader() As String
    Dim oSBuilder As New Text.StringBuilder
    Dim cRet As String

    oSBuilder.Append("<html>" & vbCrLf)
    oSBuilder.Append("<font='Arial'>" & vbCrLf)

    oSBuilder.Append("<table width='100%' cellpadding = '1' cellspacing='1' style='border-collapse:collapse; background:#000; color:#000; border-color:#fff;text-align:center; font-family:Calibri,Tahoma,Arial'>" & vbCrLf)
    oSBuilder.Append("<tr>" & vbCrLf)
    ' This invisible first row fixes the widths of the 11 columns that every other row spans or
    ' fills.
    oSBuilder.Append("  <td width='22%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='3%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='9%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='9%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='9%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='3%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='9%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='11%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='11%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='9%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("  <td width='9%' style='border:1px solid #fff;background:#fff'></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>#DESC_LOCALE#</B></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Scarico Vendite Automatico</B></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    ' Only the first true condition adds a status row, in the same order as the mail subject in
    ' SendMailReport, so the report and the subject always agree.
    If lErrorCreateScarico Then
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Errore durante il calcolo iniziale dello scarico vendite.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    ElseIf lErrorInventarioProvvisorioAperto Then
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Inventario provvisorio aperto, impossibile procedere con lo scarico vendite.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    ElseIf lErrorCreateEntrataAutomatica Then
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Errore durante la creazione della compensazione automatica degli articoli in negativo.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    ElseIf lErrorScarico Then
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Errore durante lo scarico delle vendite.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    ElseIf Not lExistVenditeDaScaricare Then
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Nessuna vendita da scaricare.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    ElseIf lInvalidGiacenza Then
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Impossibile procedere con lo scarico vendite a causa di giacenze in negativo.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    ElseIf lScaricoEseguito Then
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Scarico vendite Avvenuto con SUCCESSO.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    Else
      oSBuilder.Append("<tr>" & vbCrLf)
      oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='11'><B>Scarico Vendite Possibile.</B></td>" & vbCrLf)
      oSBuilder.Append("</tr>" & vbCrLf)
    End If

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'>Elaborato:</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>#DATA#</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>#ORA#</B></td>" & vbCrLf)
    ' Right-hand cell spanning the last seven columns, holding the colour legend that explains the
    ' orange and yellow rows written by GetStringHTMLComponente.
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='7' width='30%'>" & vbCrLf)

    oSBuilder.Append("    <table width='100%' cellpadding = '1' cellspacing='1' style='border-collapse:collapse; background:#000; color:#000; border-color:#fff;text-align:left; font-family:Calibri,Tahoma,Arial'>" & vbCrLf)

    oSBuilder.Append("      <tr>" & vbCrLf)
    oSBuilder.Append("        <td style='border:1px solid #000;background:#efefef'>&nbsp;&nbsp;&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("        <td style='border:1px solid #000;background:#efefef'>Legenda</td>" & vbCrLf)
    oSBuilder.Append("      </tr>" & vbCrLf)

    oSBuilder.Append("      <tr>" & vbCrLf)
    oSBuilder.Append("        <td style='border:1px solid #000;background:#ffa500'>&nbsp;&nbsp;&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("        <td style='border:1px solid #000;background:#ffa500'>Articoli Negativi con Integrazione Automatica</td>" & vbCrLf)
    oSBuilder.Append("      </tr>" & vbCrLf)

    oSBuilder.Append("      <tr>" & vbCrLf)
    oSBuilder.Append("        <td style='border:1px solid #000;background:#ffff00'>&nbsp;&nbsp;&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("        <td style='border:1px solid #000;background:#ffff00'>Articoli Negativi da sistemare</td>" & vbCrLf)
    oSBuilder.Append("      </tr>" & vbCrLf)

    oSBuilder.Append("    </table>" & vbCrLf)

    oSBuilder.Append("  </td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    ' Two header rows: Articolo and both stock columns span both rows, while Consumo and Venduto
    ' each cover four columns, which totals 11.
    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' rowspan='2'><B>Articolo</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='4'><B>Consumo</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' colspan='4'><B>Venduto</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' rowspan='2'><B>Giacenza Attuale</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef' rowspan='2'><B>Nuova Giacenza</B></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>UM</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>Totale</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>Da non scaricare</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>Da Scaricare</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>UM</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>Venduto</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>Prima Vendita</B></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000;background:#efefef'><B>Ultima Vendita</B></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    ' Converts every single quote in the built markup to a double quote before any data is
    ' inserted.
    cRet = oSBuilder.ToString.Replace("'", """")

    ' The title is escaped like the data cells, so an ampersand or accented letter in the
    ' description does not break the HTML.
    cRet = cRet.Replace("#DESC_LOCALE#", ReplaceInvalidHtmlChars(GetDescriptionLocale))

    ' When the run has no usable unload (creation error, no sales or receipt error), the date and
    ' time come from the database server; in every other case, including an open provisional
    ' inventory, they come from the unload's DataScarico.
    If lErrorCreateScarico OrElse Not lExistVenditeDaScaricare OrElse lErrorCreateEntrataAutomatica Then
      Dim datSysdate As Date = GetSysdate()
      cRet = cRet.Replace("#DATA#", datSysdate.Day.ToString("00") & "-" & datSysdate.Month.ToString("00") & "-" & datSysdate.Year.ToString("0000"))
      cRet = cRet.Replace("#ORA#", datSysdate.Hour.ToString("00") & "." & datSysdate.Minute.ToString("00") & "." & datSysdate.Second.ToString("00"))
    Else
      cRet = cRet.Replace("#DATA#", oScarico.DataScarico.Day.ToString("00") & "-" & oScarico.DataScarico.Month.ToString("00") & "-" & oScarico.DataScarico.Year.ToString("0000"))
      cRet = cRet.Replace("#ORA#", oScarico.DataScarico.Hour.ToString("00") & "." & oScarico.DataScarico.Minute.ToString("00") & "." & oScarico.DataScarico.Second.ToString("00"))
    End If

    Return cRet
  End Function
  ''' <summary>
  ''' Builds a black separator row spanning all 11 columns, with the same quote conversion as the
  ''' other row builders.
  ''' </summary>
  Private Function GetStringHTMLDiv() As String
    Dim oSBuilder As New Text.StringBuilder
    Dim cRet As String

    oSBuilder.Append("<tr>")
    oSBuilder.Append("  <td colspan='11' style='border:1px solid #000;background:#000'></td>" & vbCrLf)
    oSBuilder.Append("</tr>")

    cRet = oSBuilder.ToString.Replace("'", """")

    Return cRet
  End Function
  ''' <summary>
  ''' Builds a black spacer row followed by the article's data row; the Venduto unit and quantity
  ''' cells stay empty here and are filled on the product rows below it.
  ''' </summary>
  Private Function GetStringHTMLComponente(ByVal Componente As String, ByVal UdmComponente As String, ByVal QtaTot As Decimal, ByVal QtaNon As Decimal, ByVal QtaSca As Decimal, ByVal PrimaVend As Date, ByVal UltimaVend As Date, ByVal Giacenza As Decimal, ByVal GiacenzaNew As Decimal, ByVal ArticoloEntrataAutomatica As Boolean) As String
    Dim oSBuilder As New Text.StringBuilder
    Dim cRet As String

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:left'>#COMPONENTE#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'>#UDM_COMPONENTE#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#QTA_TOT_COMPONENTE#&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#QTA_NON_COMPONENTE#&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#QTA_SCA_COMPONENTE#&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'>#PRIMA_VENDITA#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'>#ULTIMA_VENDITA#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#GIACENZA#&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#GIACENZA_NEW#&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("</tr>")

    cRet = oSBuilder.ToString.Replace("'", """")

    ' Negative new stock overrides the alternating shade. It is orange when the article is
    ' eligible for automatic receipt and yellow when it must be corrected by hand, matching the
    ' legend. For example, a new stock of -2 for an eligible article gives orange.
    If GiacenzaNew < 0 Then
      If ArticoloEntrataAutomatica Then
        cRet = cRet.Replace("background:#fff", "background:#ffa500")
      Else
        cRet = cRet.Replace("background:#fff", "background:#ffff00")
      End If
    Else
      ' Same flag value as the following product rows use, since it only flips after the whole
      ' article block.
      If lAlternateColor Then
        cRet = cRet.Replace("background:#fff;", "background:#efefef;")
      Else
        cRet = cRet.Replace("background:#fff;", "background:#dddddd;")
      End If
    End If

    cRet = cRet.Replace("#COMPONENTE#", ReplaceInvalidHtmlChars(Componente))
    cRet = cRet.Replace("#UDM_COMPONENTE#", ReplaceInvalidHtmlChars(UdmComponente))
    cRet = cRet.Replace("#QTA_TOT_COMPONENTE#", QtaTot.ToString)
    cRet = cRet.Replace("#QTA_NON_COMPONENTE#", QtaNon.ToString)
    cRet = cRet.Replace("#QTA_SCA_COMPONENTE#", QtaSca.ToString)
    ' Dates appear as day-month-year hour.minute with zero padding; "00" only sets a minimum
    ' width, so the full year is printed.
    cRet = cRet.Replace("#PRIMA_VENDITA#", PrimaVend.Day.ToString("00") & "-" & PrimaVend.Month.ToString("00") & "-" & PrimaVend.Year.ToString("00") & " " & PrimaVend.Hour.ToString("00") & "." & PrimaVend.Minute.ToString("00"))
    cRet = cRet.Replace("#ULTIMA_VENDITA#", UltimaVend.Day.ToString("00") & "-" & UltimaVend.Month.ToString("00") & "-" & UltimaVend.Year.ToString("00") & " " & UltimaVend.Hour.ToString("00") & "." & UltimaVend.Minute.ToString("00"))
    cRet = cRet.Replace("#GIACENZA#", Giacenza.ToString)
    cRet = cRet.Replace("#GIACENZA_NEW#", GiacenzaNew.ToString)

    Return cRet
  End Function
  ''' <summary>
  ''' Sub-header row introducing the products of the current article, using the article's shade
  ''' because lAlternateColor has not yet flipped.
  ''' </summary>
  Private Function GetStringHTMLProdHeader() As String
    Dim oSBuilder As New Text.StringBuilder
    Dim cRet As String

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>In seguito alla vendita di:</td>" & vbCrLf)
    oSBuilder.Append("  <td colspan='10' style='border:1px solid #000; background:#fff;text-align:center'></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    cRet = oSBuilder.ToString.Replace("'", """")

    If lAlternateColor Then
      cRet = cRet.Replace("background:#fff;", "background:#efefef;")
    Else
      cRet = cRet.Replace("background:#fff;", "background:#dddddd;")
    End If

    Return cRet
  End Function
  ''' <summary>
  ''' Each product row places the product name under Articolo, the component unit and unloaded
  ''' component quantity under Consumo, and the product unit, sold quantity and sale dates under
  ''' Venduto, leaving both stock columns empty.
  ''' </summary>
  Private Function GetStringHTMLProdData(ByVal Prodotto As String, ByVal UdmComponente As String, ByVal QtaSca As Decimal, ByVal UdmProdotto As String, ByVal QtaVen As Decimal, ByVal PrimaVend As Date, ByVal UltimaVend As Date) As String
    Dim oSBuilder As New Text.StringBuilder
    Dim cRet As String

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#PRODOTTO#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'>#UDM_COMPONENTE#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#QTA_SCA_COMPONENTE#&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'>#UDM_PRODOTTO#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'>#VENDUTO_PRODOTTO#&nbsp;</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'>#PRIMA_VENDITA#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:center'>#ULTIMA_VENDITA#</td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'></td>" & vbCrLf)
    oSBuilder.Append("  <td style='border:1px solid #000; background:#fff;text-align:right'></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    cRet = oSBuilder.ToString.Replace("'", """")

    If lAlternateColor Then
      cRet = cRet.Replace("background:#fff;", "background:#efefef;")
    Else
      cRet = cRet.Replace("background:#fff;", "background:#dddddd;")
    End If

    cRet = cRet.Replace("#PRODOTTO#", ReplaceInvalidHtmlChars(Prodotto))
    cRet = cRet.Replace("#UDM_COMPONENTE#", ReplaceInvalidHtmlChars(UdmComponente))
    cRet = cRet.Replace("#QTA_SCA_COMPONENTE#", QtaSca.ToString)
    cRet = cRet.Replace("#UDM_PRODOTTO#", ReplaceInvalidHtmlChars(UdmProdotto))
    cRet = cRet.Replace("#VENDUTO_PRODOTTO#", QtaVen.ToString)
    cRet = cRet.Replace("#PRIMA_VENDITA#", PrimaVend.Day.ToString("00") & "-" & PrimaVend.Month.ToString("00") & "-" & PrimaVend.Year.ToString("00") & " " & PrimaVend.Hour.ToString("00") & "." & PrimaVend.Minute.ToString("00"))
    cRet = cRet.Replace("#ULTIMA_VENDITA#", UltimaVend.Day.ToString("00") & "-" & UltimaVend.Month.ToString("00") & "-" & UltimaVend.Year.ToString("00") & " " & UltimaVend.Hour.ToString("00") & "." & UltimaVend.Minute.ToString("00"))

    Return cRet
  End Function
  ''' <summary>
  ''' Closing black row, then the end of the table, the font tag and the document opened by
  ''' GetStringHTMLHeader.
  ''' </summary>
  Private Function GetStringHTMLFooter() As String
    Dim oSBuilder As New Text.StringBuilder
    Dim cRet As String

    oSBuilder.Append("<tr>" & vbCrLf)
    oSBuilder.Append("  <td colspan='11' style='border:1px solid #fff; background:#000'></td>" & vbCrLf)
    oSBuilder.Append("</tr>" & vbCrLf)

    oSBuilder.Append("</table>" & vbCrLf)
    oSBuilder.Append("</font>" & vbCrLf)
    oSBuilder.Append("</html>" & vbCrLf)

    cRet = oSBuilder.ToString.Replace("'", """")

    Return cRet
  End Function
  ''' <summary>
  ''' The ampersand is replaced first, so the entities added by later replacements are not escaped a
  ''' second time. Spaces become non-breaking so cell text does not wrap. For example, "Caffè &amp;
  ''' latte" becomes "Caff&amp;egrave;&amp;nbsp;&amp;amp;&amp;nbsp;latte".
  ''' </summary>
  Private Function ReplaceInvalidHtmlChars(ByVal Text As String) As String
    Return Text.Replace("&", "&amp;").Replace("€", "&euro;").Replace("á", "&aacute;").Replace("à", "&agrave;").Replace("â", "&acirc;").Replace("ã", "&atilde;").Replace("å", "&aring;").Replace("ä", "&auml;").Replace("æ", "&aelig;").Replace("ç", "&ccedil;").Replace("©", "&copy;").Replace("é", "&eacute;").Replace("è", "&egrave;").Replace("ê", "&ecirc;").Replace("ë", "&euml;").Replace("í", "&iacute;").Replace("ì", "&igrave;").Replace("î", "&icirc;").Replace("ï", "&iuml;").Replace("ð", "&eth;").Replace(">", "&gt;").Replace("<", "&lt;").Replace("ñ", "&ntilde;").Replace("ó", "&oacute;").Replace("ò", "&ograve;").Replace("ô", "&ocirc;").Replace("õ", "&otilde;").Replace("ö", "&ouml;").Replace("ø", "&oslash;").Replace("""", "&quot;").Replace("®", "&reg;").Replace("ß", "&szlig;").Replace("ú", "&uacute;").Replace("ù", "&ugrave;").Replace("û", "&ucirc;").Replace("ü", "&uuml;").Replace("ý", "&yacute;").Replace("þ", "&thorn;").Replace("™", "&trade;").Replace("ÿ", "&yuml;").Replace(" ", "&nbsp;")
  End Function
  ''' <summary>
  ''' Reads the mail settings from the TIPDOC_SEND_MAIL row with IDTIP_DOC -1. Missing or null
  ''' columns stay empty, and an error reading them leaves all fields empty, which silently skips
  ''' the mail.
  ''' </summary>
  Private Sub SendMailReport()
    Dim cEmailMitt As String = ""
    Dim cEmailDest As String = ""
    Dim cEmailSmtpServer As String = ""
    Dim nEmailSmtpPort As Integer = 0
    Dim cEmailUsername As String = ""
    Dim cEmailPassword As String = ""

    Dim cEmailSubject As String = ""
    Dim cEmailBody As String = ""

    'Leggo le impostazioni della mail
    Try
      Dim cQry As String = "select * from TIPDOC_SEND_MAIL where IDTIP_DOC = -1"
      Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(cQry)

      If Not oRs.EOF Then
        If Not oRs.Fields("mail_mitt").IsNull Then cEmailMitt = oRs.Fields("mail_mitt").Value
        If Not oRs.Fields("mail_dest").IsNull Then cEmailDest = oRs.Fields("mail_dest").Value
        If Not oRs.Fields("smtp_server").IsNull Then cEmailSmtpServer = oRs.Fields("smtp_server").Value
        ' A port that is null or not a number leaves 0, which SendMail treats as "use the client's
        ' default port".
        If Not oRs.Fields("smtp_port").IsNull Then Integer.TryParse(oRs.Fields("smtp_port").Value.ToString, nEmailSmtpPort)
        If Not oRs.Fields("mail_user").IsNull Then cEmailUsername = oRs.Fields("mail_user").Value
        If Not oRs.Fields("mail_password").IsNull Then cEmailPassword = oRs.Fields("mail_password").Value
      End If

      oRs.Close()
    Catch ex As Exception
    End Try

    'Spedisco la mail solo se c'è un mittente, un destinatario ed un server smtp
    If cEmailMitt.Trim <> "" AndAlso cEmailDest.Trim <> "" AndAlso cEmailSmtpServer.Trim <> "" Then
      ' Same priority order as the status row in GetStringHTMLHeader, so the subject matches the
      ' report heading.
      If Me.lErrorCreateScarico Then
        cEmailSubject = "Scarico vendite: Errore durante il calcolo iniziale dello scarico vendite."
      ElseIf Me.lErrorInventarioProvvisorioAperto Then
        cEmailSubject = "Scarico vendite: Inventario provvisorio aperto, impossibile procedere con lo scarico vendite."
      ElseIf Me.lErrorCreateEntrataAutomatica Then
        cEmailSubject = "Scarico vendite: Errore durante la creazione della compensazione automatica degli articoli in negativo."
      ElseIf Me.lErrorScarico Then
        cEmailSubject = "Scarico vendite: Errore durante lo scarico delle vendite."
      ElseIf Not Me.lExistVenditeDaScaricare Then
        cEmailSubject = "Scarico vendite: Nessuna vendita da scaricare."
      ElseIf Me.lInvalidGiacenza Then
        cEmailSubject = "Scarico vendite: Impossibile procedere con lo scarico vendite a causa di giacenze in negativo."
      ElseIf Me.lScaricoEseguito Then
        cEmailSubject = "Scarico vendite: Scarico vendite Avvenuto con SUCCESSO."
      Else
        cEmailSubject = "Scarico vendite: Scarico Vendite Possibile."
      End If

      ' The long date and time formats follow the current culture of the process.
      cEmailSubject &= " " & Me.oScarico.DataScarico.ToLongDateString & " " & Me.oScarico.DataScarico.ToLongTimeString
      ' The report file serves as the HTML body and is also passed to SendMail as the attachment.
      cEmailBody = IO.File.ReadAllText(cFileReportScarico)

      ' When the run itself had no error, a mail failure stored by SendMail stays in oException
      ' and becomes visible through Errore.
      Dim oEccezioneScarico As Exception = oException
      SendMail(cEmailMitt, cEmailDest, cEmailSmtpServer, nEmailSmtpPort, cEmailUsername, cEmailPassword, cEmailSubject, cEmailBody, cFileReportScarico)
      If oEccezioneScarico IsNot Nothing Then oException = oEccezioneScarico
    End If
  End Sub
  ''' <summary>
  ''' Invio email con o senza allegati
  ''' </summary>
  ''' <param name="cMailMitt">Mittente</param>
  ''' <param name="cMailDest">Destinatario</param>
  ''' <param name="cSmtpSrvr">Server SMTP</param>
  ''' <param name="nSmtpPort">Porta SMTP</param>
  ''' <param name="cMailUser">Utenza del server SMTP</param>
  ''' <param name="cMailPswd">Password per il server SMTP</param>
  ''' <param name="cOggetto">Oggetto della mail</param>
  ''' <param name="cMessaggio">Messaggio della mail</param>
  ''' <param name="cFileAllegato">Completo di path</param>
  ''' <returns>Ritorna True o False</returns>
  ''' <remarks>La mail viene processata in modalità sincrona</remarks>
  Public Function SendMail(ByVal cMailMitt As String, ByVal cMailDest As String, ByVal cSmtpSrvr As String, ByVal nSmtpPort As Integer, ByVal cMailUser As String, ByVal cMailPswd As String, ByVal cOggetto As String, ByVal cMessaggio As String, ByVal cFileAllegato As String) As Boolean
    ' Returns True only when the SMTP send completed; every failure, including an invalid address
    ' or a missing server, is caught below.
    Dim lRet As Boolean = False

    ' This clears oException, so Errore and Exception hold the mail outcome. SendMailReport
    ' puts back an error set earlier by CreateReportScaricoVendite.
    oException = Nothing
    Try
      ' Disposing the message at the end of the Using also disposes its attachments, releasing the
      ' handle on the report file.
      Using cMsg As New System.Net.Mail.MailMessage
      cMsg.From = New System.Net.Mail.MailAddress(cMailMitt)

      ' Several recipients may be given separated by semicolons; empty entries, such as after a
      ' trailing semicolon, are skipped.
      If cMailDest.Contains(";") Then
        For Each cDest As String In cMailDest.Split(";"c)
          If cDest.Trim <> "" Then
            cMsg.To.Add(New System.Net.Mail.MailAddress(cDest))
          End If
        Next
      Else
        cMsg.To.Add(New System.Net.Mail.MailAddress(cMailDest))
      End If

      cMsg.Subject = cOggetto
      cMsg.Body = cMessaggio
      cMsg.IsBodyHtml = True

      If cFileAllegato.Trim <> "" Then
        ' A semicolon list attaches each file in it that exists; a single path is attached only if
        ' the file exists, and missing files are skipped without error.
        If cFileAllegato.Contains(";") OrElse IO.File.Exists(cFileAllegato) Then
          If cFileAllegato.Contains(";") Then
            For Each cFile As String In cFileAllegato.Split(";"c)
              If IO.File.Exists(cFile) Then
                cMsg.Attachments.Add(New System.Net.Mail.Attachment(cFile))
              End If
            Next
          Else
            If IO.File.Exists(cFileAllegato) Then
              cMsg.Attachments.Add(New System.Net.Mail.Attachment(cFileAllegato))
            End If
          End If
        End If
      End If

      Dim Client As System.Net.Mail.SmtpClient

      ' With port 0 the client is created without a port, so the library's default port or
      ' configuration applies.
      If nSmtpPort = 0 Then
        Client = New System.Net.Mail.SmtpClient(cSmtpSrvr)
      Else
        Client = New System.Net.Mail.SmtpClient(cSmtpSrvr, nSmtpPort)
      End If

      ' Credentials are set only when both user and password are non-empty; otherwise the client
      ' keeps its default credential behaviour.
      If cMailUser <> "" AndAlso cMailPswd <> "" Then
        Client.UseDefaultCredentials = False
        Client.Credentials = New System.Net.NetworkCredential(cMailUser, cMailPswd)
      End If

      ' The client is disposed right after the synchronous send, whether or not the send succeeds.
      Using Client
        Client.Send(cMsg)
      End Using
      lRet = True
      End Using
    Catch ex As Exception
      ' The mail error is stored for Errore and Exception; SendMailReport may then overwrite it
      ' with an earlier run error.
      oException = ex
      lRet = False
    End Try

    Return lRet
  End Function
  ''' <summary>
  ''' Returns the same field as Errore.
  ''' </summary>
  Public ReadOnly Property Exception() As Exception
    Get
      Return oException
    End Get
  End Property
End Class
