' Fills the rows of a warehouse document form, either by copying lines from another document or by
' listing warehouse articles, and sets the form up for the document type. btnImport_Click offers
' source types through a menu and opens a document list, optionally filtered by party. It fills an
' empty mittente or destinatario from the chosen document through GetValueFromDocMITT_DEST, then
' hands the id to ImportArticoliDaAltroDocumento. InitDocumento reads the edit flags (lEditPrezzi,
' lUscitaDaOrdine and others) that later imports rely on, and may preload every warehouse article
' through ImportArticoliMagazzino. Both importers skip articles already in the grid and add a
' category header row through GetNewRow and AddRow whenever the category changes.
#Region "Imports"
Imports Priradex.Data
Imports libPrintDocuments

Imports daReport

Imports ClassiInterfaccia
Imports ClassiInterfaccia.BoxMsgBox

Imports ClassiArticolo.ClassiArticoli

#End Region
Partial Public Class frmDocMagazzino
    Inherits frmBase

    ''' <summary>
    ''' Lets the user pick a source document and copy its lines into this one. Only BollaDiCarico
    ''' and OrdineCaricoASupplier documents get menu options, so for other types the menu is not
    ''' shown and nothing is imported.
    ''' </summary>
    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        CloseEdit()

        Try
            Dim colMenuResult As New Collection
            Dim nIdDocToImport As Long = 0
            Dim cResult As String = ""
            ' Each option's tag is the name of a DefTipiDocumento member, so the chosen tag can be
            ' turned back into the enum value below.
            If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico Then
                colMenuResult.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Importa da Ordine Fornitore", clsDocumento.DefTipiDocumento.OrdineCaricoASupplier.ToString), Nothing, Nothing, Nothing)
                colMenuResult.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Copia da altra bolla", clsDocumento.DefTipiDocumento.BollaDiCarico.ToString), Nothing, Nothing, Nothing)
            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineCaricoASupplier Then
                colMenuResult.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Copia da Ordine Fornitore", clsDocumento.DefTipiDocumento.OrdineCaricoASupplier.ToString), Nothing, Nothing, Nothing)
            End If

            ' A non-empty menu always gets an "Abbandona" option tagged "ABORT", which leaves
            ' nIdDocToImport at 0 and skips the import.
            If colMenuResult.Count > 0 Then
                colMenuResult.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT"), Nothing, Nothing, Nothing)

                cResult = MessageMenuFreeResult("Importa da...", "Selezionare da dove importare i dati", colMenuResult)

                If Not cResult = "ABORT" Then
                    Dim lFound As Boolean = False
                    Dim _TipoDocumentoFilter As clsDocumento.DefTipiDocumento

                    ' Matches the returned string against enum member names; for example
                    ' "BollaDiCarico" gives DefTipiDocumento.BollaDiCarico. A string that matches
                    ' no member leaves lFound False, and no list is opened.
                    For Each tIdTipoDocumento As clsDocumento.DefTipiDocumento In System.Enum.GetValues(GetType(clsDocumento.DefTipiDocumento))
                        If tIdTipoDocumento.ToString = cResult Then
                            _TipoDocumentoFilter = tIdTipoDocumento
                            lFound = True
                            Exit For
                        End If
                    Next

                    Dim SelFilter As New frmListaDocumentiMagazzino.clsListaDocumentiFilter

                    If lFound Then
                        ' Descr is the description of the source document type and is used only in
                        ' the filter question.
                        Dim Descr As String = New clsTipoDocumento(_TipoDocumentoFilter, Connection).Descr
                        ' Copying from another bolla offers to restrict the list to bolle with the
                        ' same mittente as this document. No filter is set unless the user answers
                        ' Yes.
                        If _TipoDocumentoFilter = clsDocumento.DefTipiDocumento.BollaDiCarico AndAlso usrMittente.AnagraficaIsValid Then
                            If BoxMsgBox.Message("Visualizzare solo " & vbCrLf & Descr & vbCrLf & usrMittente.Anagrafica.Descr & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                SelFilter.IdMittenteFilter = usrMittente.Anagrafica.IdAnagrafica
                            End If
                        ElseIf _TipoDocumentoFilter = clsDocumento.DefTipiDocumento.OrdineCaricoASupplier Then
                            ' When a bolla imports from a supplier order, this bolla's mittente is
                            ' matched against the order's destinatario. When an order copies from
                            ' another order, its own destinatario is used instead.
                            If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico Then
                                If usrMittente.AnagraficaIsValid AndAlso BoxMsgBox.Message("Visualizzare solo " & vbCrLf & Descr & vbCrLf & usrMittente.Anagrafica.Descr & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    SelFilter.IdDestinatarioFilter = usrMittente.Anagrafica.IdAnagrafica
                                End If
                            Else
                                If usrDestinatario.AnagraficaIsValid AndAlso BoxMsgBox.Message("Visualizzare solo " & vbCrLf & Descr & vbCrLf & usrDestinatario.Anagrafica.Descr & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    SelFilter.IdDestinatarioFilter = usrDestinatario.Anagrafica.IdAnagrafica
                                End If
                            End If
                        ElseIf _TipoDocumentoFilter = clsDocumento.DefTipiDocumento.RapportoAssistenzaTecnicaASupplier Then
                            If usrDestinatario.AnagraficaIsValid AndAlso BoxMsgBox.Message("Visualizzare solo " & vbCrLf & Descr & vbCrLf & usrDestinatario.Anagrafica.Descr & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                SelFilter.IdDestinatarioFilter = usrDestinatario.Anagrafica.IdAnagrafica
                            End If
                        ElseIf _TipoDocumentoFilter = clsDocumento.DefTipiDocumento.ReportAcquistoTecnico Then
                            If usrDestinatario.AnagraficaIsValid AndAlso BoxMsgBox.Message("Visualizzare solo " & vbCrLf & Descr & vbCrLf & usrDestinatario.Anagrafica.Descr & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                SelFilter.IdDestinatarioFilter = usrDestinatario.Anagrafica.IdAnagrafica
                            End If
                        End If
                    End If
                    If lFound AndAlso Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico Then

                    End If
                    If lFound Then
                        ' The list dialog is limited to the chosen source type and to the filter
                        ' built above. IdDocSelected is read only when the dialog returns OK.
                        Dim frmLD As New frmListaDocumentiMagazzino(Connection, _TipoDocumentoFilter, New Date, False, True, SelFilter)
                        frmLD.WindowState = FormWindowState.Normal
                        frmLD.StartPosition = FormStartPosition.CenterScreen
                        If frmLD.ShowDialog = Windows.Forms.DialogResult.OK Then
                            'Carico Articoli da bolla selezionata 
                            nIdDocToImport = frmLD.IdDocSelected

                        End If
                        ' The dialog is closed and disposed after its selection has been read, on
                        ' both OK and cancel.
                        frmLD.Close()
                        frmLD.Dispose()
                    End If

                End If
            End If


            ' A value of 0 means no option was chosen, the list was cancelled or no document type
            ' matched.
            If nIdDocToImport > 0 Then
                'Se sto nella bolla di entrata ed è attiva la proprietà FLG_USCITA_SU_ORDINE
                'e ho già selezionato mittente e destinatario prendo i dati da considerare per importare le bolle di uscita
                'direttamente dall'ordine di acquisto checkando quindi
                'D.IDMITT = IDDEST (del documento origine) 
                'D.IDDEST = UtenteAttivo
                'altrimento faccio il matching come nell'uscita
                If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineCaricoASupplier Then
                    ' The mittente is filled from the source document's IDMITT only when it is
                    ' still empty, so a party the user already chose is kept. A result of 0 leaves
                    ' the control unchanged.
                    If Not usrMittente.AnagraficaIsValid Then
                        Dim IdValue As Long = GetValueFromDocMITT_DEST(nIdDocToImport, "IDMITT")
                        If IdValue > 0 Then
                            usrMittente.Anagrafica = New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdValue, Connection)
                        End If
                    End If
                ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.ReportAcquistoTecnico Then
                    ' For ReportAcquistoTecnico the empty destinatario is filled from the source
                    ' document's IDDEST instead.
                    If Not usrDestinatario.AnagraficaIsValid Then
                        Dim IdValue As Long = GetValueFromDocMITT_DEST(nIdDocToImport, "IDDEST")
                        If IdValue > 0 Then
                            usrDestinatario.Anagrafica = New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdValue, Connection)
                        End If
                    End If
                End If
                ' The party is set before this call because the price choice inside it depends on
                ' usrMittente and usrDestinatario. Passing False keeps the extra bolla source
                ' filter, and quantities are copied by default.
                ImportArticoliDaAltroDocumento(nIdDocToImport, False)
            End If
        Catch ex As Exception
            ' Any error during selection or import is shown to the user rather than thrown.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        End Try

    End Sub

    ''' <summary>
    ''' Reads one party id column of a document from V_DOCUMENTI.
    ''' </summary>
    Private Function GetValueFromDocMITT_DEST(ByVal IdDoc As Long, ByVal cField As String) As Long
        Dim nIdAnagrafica As Long = 0

        Try
            ' cField is concatenated in as a column name, so it must be a column of V_DOCUMENTI,
            ' as "IDMITT" and "IDDEST" are; only the document id is bound as a parameter.
            Dim cSQL As String = "select " & cField & " FROM V_DOCUMENTI WHERE IDDOC = :pIDDOC"
            Dim rsMitt As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", IdDoc))
            If Not rsMitt.EOF Then
                If Not rsMitt.Fields(cField).IsNull Then
                    nIdAnagrafica = rsMitt.Fields(cField).Value
                End If
            End If
            rsMitt.Close()
        Catch ex As Exception

        End Try

        ' Returns 0 when the document has no row, the column is null, or the query throws.
        Return nIdAnagrafica
    End Function

    ''' <summary>
    ''' Both import buttons are switched together.
    ''' </summary>
    Public Sub EnableDisableImport(ByVal lEnabled As Boolean)
        btnImport.Enabled = lEnabled
        btnImportArticoliMagazzino.Enabled = lEnabled
    End Sub

    ''' <summary>
    ''' Turns both party controls on or off together.
    ''' </summary>
    Public Sub EnableDisableAnagrafiche(ByVal lEnabled As Boolean)
        usrMittente.Enabled = lEnabled
        usrDestinatario.Enabled = lEnabled

    End Sub

    'Carico articoli da selezione di DOc origine
    Public Sub ImportArticoliDaAltroDocumento(ByVal nIdDocToImport As Long, ByVal lConsideraSoloIdDoc As Boolean, Optional ByVal lImportQta As Boolean = True)
        ' The wait form is shown without blocking, and DoEvents lets it paint before the query and
        ' the row loop hold the UI thread.
        Dim frmWaitMessage = New frmWaitMessage
        frmWaitMessage.Title = "Caricamento..."
        frmWaitMessage.Message = "Caricamento da altro documento..."
        frmWaitMessage.MinimumSize = New Size(800, 100)
        frmWaitMessage.Show()
        System.Windows.Forms.Application.DoEvents()
        Try

            Dim cSQL As String = ""
            Dim rs As IRecordSet = Nothing
            Dim oPars As New clsParameters

            cSQL = "select "
            cSQL &= " D.IDMITT,"
            cSQL &= " D.IDTIP_DOC,"
            cSQL &= " CA.IDCATEGORIA,"
            cSQL &= " CA.DESCR AS CATEGORIA,"
            cSQL &= " A.IDARTICOLO,"
            cSQL &= " A.DESCR AS ARTICOLO,"
            cSQL &= " V.IDVEND,"
            ' For a bolla, QTA is what is still left to load. Rows from a source of type 22 keep
            ' V.QTA; other rows subtract quantities already loaded by bolle of type 22 that point
            ' back to this row through IDVEND_PREC.
            If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico Then
                'Sul caricamento automatico della quantità: se sono in Carico la qta di carico (600) è la sommatoria delle qta scaricate (200+200+200)
                'Ovvero carico 600 e ho scaricato 200+200+200, rimangono 200 ancora da caricare (0*)
                cSQL &= " DECODE(D.IDTIP_DOC,22,V.QTA,"
                ' Example: an order row of 600 with linked bolla rows of 200+200 gives 600-400 =
                ' 200. With no linked rows NVL turns the null sum into 0, giving 600. If linked
                ' rows add up to 700, GREATEST clamps the result to 0.
                cSQL &= " GREATEST(V.QTA-"
                cSQL &= " NVL("
                cSQL &= " (SELECT SUM(RIGHE_BOLLE.QTA) FROM V_VENDITE RIGHE_BOLLE, V_DOCUMENTI BOLLE"
                cSQL &= "  WHERE"
                cSQL &= "  BOLLE.IDTIP_DOC = 22"
                cSQL &= "  AND"
                cSQL &= "  BOLLE.IDSTATO = 0"
                cSQL &= "  AND"
                cSQL &= "  RIGHE_BOLLE.IDSTATO = 0"
                cSQL &= "  AND"
                cSQL &= "  RIGHE_BOLLE.IDVEND_PREC = V.IDVEND"
                cSQL &= "  AND"
                cSQL &= "  RIGHE_BOLLE.IDDOC = BOLLE.IDDOC)"
                cSQL &= " ,0),0)) AS QTA,"
            Else
                cSQL &= " V.QTA,"
            End If

            cSQL &= " V.IDUDM,"
            cSQL &= " V.SCALA_UDM,"
            cSQL &= " V.IDPREZZO,"

            cSQL &= " L.QTA_UNI,"
            cSQL &= " L.ARROTONDAMENTO,"
            cSQL &= " L.IMPORTO,"
            cSQL &= " L.IMPONIBILE"


            cSQL &= " from"
            ' Tables are joined in the WHERE clause; an article comes back only if it has a price
            ' row in LISTINO and a causale whose movement type equals :pTIPO_MOVIMENTO.
            cSQL &= " ARTICOLI A, ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC, CATEGORIA_ARTICOLI CA, DOCUMENTI D, VENDITE V, LISTINO L"
            cSQL &= " where "
            cSQL &= " D.IDDOC = :pIDDOC"
            cSQL &= " AND"
            cSQL &= " V.IDDOC = :pIDDOC"
            cSQL &= " AND"
            ' Both the source document and its rows must have IDSTATO 0, and the article must as
            ' well; rows failing any of these are not returned.
            cSQL &= " D.IDSTATO = 0"
            cSQL &= " AND"
            cSQL &= " V.IDSTATO = 0"
            cSQL &= " AND"
            cSQL &= " V.IDARTICOLO = A.IDARTICOLO"
            cSQL &= " AND"
            cSQL &= " A.IDCATEGORIA = CA.IDCATEGORIA"
            cSQL &= " and"
            cSQL &= " A.IDSTATO = 0"
            cSQL &= " and"
            cSQL &= " V.IDPREZZO = L.IDPREZZO"
            cSQL &= " and"
            cSQL &= " ATC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            cSQL &= " and"
            cSQL &= " TC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            cSQL &= " and"
            cSQL &= " ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE"
            cSQL &= " and"
            cSQL &= " A.IDARTICOLO = ATC.IDARTICOLO"
            ' With lConsideraSoloIdDoc False, a bolla only takes rows from a source of type 22 or
            ' rows whose IDSTATO_AVANZAMENTO is 15. With True, every matching row of the document
            ' is taken.
            If lConsideraSoloIdDoc = False Then
                If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico Then
                    cSQL &= " AND"
                    cSQL &= " (D.IDTIP_DOC = 22 OR V.IDSTATO_AVANZAMENTO = 15)"
                End If
            End If
            ' Rows come in source-row order first, so the same category can come back after
            ' another one and then gets a new header row.
            cSQL &= " order by V.IDVEND, CA.DESCR, A.DESCR"

            oPars.Add(":pIDDOC", nIdDocToImport)
            ' Orders always use movement type "E"; every other type uses the movement type of its
            ' own causale.
            If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineCaricoASupplier Then
                oPars.Add(":pTIPO_MOVIMENTO", "E")
            Else
                oPars.Add(":pTIPO_MOVIMENTO", Documento.TipoDocumento.TipoCausale.TipoMovimento.Tipo)
            End If

            Dim lastIdCategoria As Long = -1
            rs = Connection.ExecuteQuery(cSQL, oPars)

            Dim nCount As Long = 0
            ' nTotRecord counts every returned row, while nCount only counts articles not already
            ' in the grid, so the progress text can finish below the total.
            Dim nTotRecord As Long = Convert.ToInt64(rs.RecordCount)

            Do While Not rs.EOF

                ' An article already present in the grid is skipped entirely, so importing the
                ' same document twice adds no duplicates.
                If Not ExistArticoloInGrid(CLng(rs.Fields("idarticolo").Value), -1) Then
                    Dim oArticolo As New clsArticolo(CLng(rs.Fields("idarticolo").Value), Connection)

                    nCount += 1
                    frmWaitMessage.Message = "Caricamento... " & nCount.ToString & " di " & nTotRecord.ToString & vbCrLf & oArticolo.Descr

                    'Carico il gruppo di categoria se non esiste nella griglia
                    Dim oCategoria As clsCategoriaArticolo = oArticolo.Categoria

                    Dim tr As DataGridViewRow = Nothing

                    ' A header row is added when the category differs from the last one handled;
                    ' skipped articles do not update lastIdCategoria.
                    If lastIdCategoria <> rs.Fields("idcategoria").Value Then
                        tr = GetNewRow(-2, Nothing, oCategoria, 0, Nothing, Nothing)
                        If tr IsNot Nothing Then
                            AddRow(tr)
                        End If
                        lastIdCategoria = rs.Fields("idcategoria").Value
                    End If


                    Dim lIdPrezzoArticoloFromDocOrigen As Long = rs.Fields("idprezzo").Value
                    Dim oListinoFromDocOrigen As New clsListino(lIdPrezzoArticoloFromDocOrigen, Connection)
                    Dim oListinoToDocToAssign As clsListino = Nothing

                    ' Without a valid mittente no price is chosen, and the article row is not
                    ' added even though its category header may already have been.
                    If usrMittente.AnagraficaIsValid Then

                        ' When this document's destinatario is the source document's mittente, the
                        ' source price is reused as it stands.
                        If usrDestinatario.Anagrafica IsNot Nothing AndAlso usrDestinatario.Anagrafica.IdAnagrafica = rs.Fields("IDMITT").Value Then
                            oListinoToDocToAssign = oListinoFromDocOrigen
                        Else
                            'cerco con l'anagrafica scelta come prezzo di ingresso da Lista Prezzi
                            oListinoToDocToAssign = oArticolo.GetCurrentListino(Documento.IdTipoListinoDefault, Documento.Valuta.IdValuta, usrMittente.Anagrafica.IdAnagrafica, Documento.DataIns)

                            ' With price editing enabled by InitDocumento, a missing price is
                            ' replaced by a new listino built from the article's default VAT and
                            ' the source row's unit quantity, gross, net and rounding values. No
                            ' listino is built if the article has no default VAT.
                            If oListinoToDocToAssign Is Nothing AndAlso lEditPrezzi Then
                                'Ho il flag per modificare i prezzi ABILITATO
                                Dim oIvaArt As clsIVA = GetDefaultIvaArticolo(oArticolo)
                                If oIvaArt IsNot Nothing Then
                                    oListinoToDocToAssign = New clsListino(0, oIvaArt.IdIva, Connection)
                                    oListinoToDocToAssign.TipoListino = New clsTipoListino(Documento.IdTipoListinoDefault, Connection)
                                    oListinoToDocToAssign.Valuta = New clsValuta(Documento.Valuta.IdValuta, Connection)
                                    oListinoToDocToAssign.QtaUni = rs.Fields("QTA_UNI").Value
                                    oListinoToDocToAssign.Lordo = rs.Fields("IMPORTO").Value
                                    oListinoToDocToAssign.Netto = rs.Fields("IMPONIBILE").Value
                                    oListinoToDocToAssign.Arrotondamento = rs.Fields("ARROTONDAMENTO").Value
                                End If
                            End If
                            ' As a last resort the source document's own price is used.
                            If oListinoToDocToAssign Is Nothing AndAlso oListinoFromDocOrigen IsNot Nothing Then
                                oListinoToDocToAssign = oListinoFromDocOrigen
                            End If
                        End If
                    End If

                    If oListinoToDocToAssign IsNot Nothing Then
                        ' The unit of measure and its scale are copied from the source row.
                        Dim nIdUDM As Long = rs.Fields("idudm").Value
                        Dim nIdScalaUDM As Long = rs.Fields("scala_udm").Value
                        Dim oScUdm As New clsScalaUDM(nIdUDM, nIdScalaUDM, Connection)
                        tr = GetNewRow(0, oArticolo, oCategoria, 0, oListinoToDocToAssign, oScUdm)
                        If tr IsNot Nothing Then
                            If lImportQta Then
                                ' With lImportQta False the QTA cell keeps whatever GetNewRow put
                                ' in it.
                                tr.Cells(dgvROWS.Columns("QTA").Index).Value = rs.Fields("QTA").Value
                            End If
                            If tr.Cells(dgvROWS.Columns("LISTINO").Index).Value IsNot Nothing Then
                                ' IMPORTO is the gross price times the source quantity, even when
                                ' that quantity was not copied; for example Lordo 2.50 and QTA 4
                                ' give 10.00.
                                tr.Cells(dgvROWS.Columns("IMPORTO").Index).Value = CType(tr.Cells(dgvROWS.Columns("LISTINO").Index).Value, clsListino).Lordo * rs.Fields("QTA").Value
                            End If
                            ' Rows copied into a bolla from a supplier order keep the source row
                            ' id in IDVEND_PREC; the subquery above sums these links to work out
                            ' the quantity still left to load.
                            If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico _
                                    AndAlso Long.Parse(clsDocumento.DefTipiDocumento.OrdineCaricoASupplier) = rs.Fields("IDTIP_DOC").Value Then
                                tr.Cells(dgvROWS.Columns("IDVEND_PREC").Index).Value = rs.Fields("IDVEND").Value
                            End If

                            AddRow(tr)
                        End If
                    End If

                End If


                ' The recordset advances even for skipped rows, so every row is visited once.
                rs.MoveNext()
            Loop
            rs.Close()
        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        ' The wait form is closed after the Try block, so it goes away whether the import succeeds
        ' or fails.
        frmWaitMessage.Close()
        frmWaitMessage.Dispose()
    End Sub

#Region "GRID"
    Private Sub SetEnableDisableMenuDelete()
        ' Deleting one row needs a selected row; deleting all needs more than one row in dgvROWS.
        btnDelRIGA.Enabled = SelectedRow IsNot Nothing
        If dgvROWS.Rows.Count > 1 Then
            btnDelALL.Enabled = True
        Else
            btnDelALL.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form for the current Documento: title, party controls, edit flags and rows. It
    ''' does nothing when no document is set.
    ''' </summary>
    Private Sub InitDocumento()
        If Documento Is Nothing Then
            Exit Sub
        End If

        If Documento.TipoDocumento IsNot Nothing Then
            Me.TextForm = Documento.TipoDocumento.Descr
        End If

        usrMittente.Enabled = False
        usrDestinatario.Enabled = False

        ' The parties are loaded from the document while both controls are disabled, and then
        ' enabled again.
        usrMittente.Anagrafica = Documento.Mittente
        usrDestinatario.Anagrafica = Documento.Destinatario

        usrMittente.Enabled = True
        usrDestinatario.Enabled = True


        ' Each document type enables a different party: InventarioScarico, ReportAcquistoTecnico
        ' and OrdineCaricoASupplier edit only the destinatario, BollaDiCarico only the mittente,
        ' and the two assistance reports neither. Other types keep both enabled.
        If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.InventarioScarico OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.ReportAcquistoTecnico Then
            usrMittente.Enabled = False
            usrDestinatario.Enabled = True
            txtNUM_DOC.Enabled = True
            dtDATA_DOCUMENTO.Enabled = True
        ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.RapportoAssistenzaTecnicaASupplier _
            OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.ReportAssistenzaTecnicaToBC Then
            usrMittente.Enabled = False
            usrDestinatario.Enabled = False
            txtNUM_DOC.Enabled = True
            dtDATA_DOCUMENTO.Enabled = True
        ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.BollaDiCarico Then
            usrMittente.Enabled = True
            usrDestinatario.Enabled = False
            txtNUM_DOC.Enabled = True
            dtDATA_DOCUMENTO.Enabled = True
        ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineCaricoASupplier Then
            usrMittente.Enabled = False
            usrDestinatario.Enabled = True
            txtNUM_DOC.Enabled = True
            dtDATA_DOCUMENTO.Enabled = True
        End If

        ' A missing party opens the party panel and focuses the mittente. When both are present,
        ' the grid is enabled only if both are valid.
        If Documento.Mittente Is Nothing OrElse Documento.Destinatario Is Nothing Then
            ExpandAnagrafiche()
            usrMittente.Focus()
        Else
            dgvROWS.Enabled = (usrMittente.AnagraficaIsValid AndAlso usrDestinatario.AnagraficaIsValid)
        End If

        Try
            Dim cSQL As String = ""
            ' A default list type of 0 selects the sales price edit flag; any other value selects
            ' the purchase one.
            If Documento.IdTipoListinoDefault = 0 Then
                cSQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_VENDITA'"
            Else
                cSQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_ACQUISTO'"
            End If
            Dim rs As IRecordSet = Connection.ExecuteQuery(cSQL)
            ' A missing row or null value enables editing. Otherwise only the exact text
            ' "ABILITATO" enables it, so any other value disables it.
            If rs.EOF OrElse rs.Fields("VALORE").IsNull Then
                lEditPrezzi = True
            Else
                lEditPrezzi = rs.Fields("VALORE").Value.ToString = "ABILITATO"
            End If
            rs.Close()

            cSQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ARTICOLI'"
            rs = Connection.ExecuteQuery(cSQL)
            If rs.EOF OrElse rs.Fields("VALORE").IsNull Then
                lEditArticoli = True
            Else
                lEditArticoli = rs.Fields("VALORE").Value.ToString = "ABILITATO"
            End If
            rs.Close()

            cSQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
            rs = Connection.ExecuteQuery(cSQL)
            If rs.EOF OrElse rs.Fields("VALORE").IsNull Then
                lEditAnagrafica = True
            Else
                lEditAnagrafica = rs.Fields("VALORE").Value.ToString = "ABILITATO"
            End If
            rs.Close()

            ' Unlike the edit flags, FLG_USCITA_SU_ORDINE defaults to False when it is missing or
            ' null.
            cSQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_USCITA_SU_ORDINE'"
            rs = Connection.ExecuteQuery(cSQL)
            If rs.EOF OrElse rs.Fields("VALORE").IsNull Then
                lUscitaDaOrdine = False
            Else
                lUscitaDaOrdine = rs.Fields("VALORE").Value.ToString = "ABILITATO"
            End If
            rs.Close()

            If Not lEditAnagrafica Then

            End If
        Catch ex As Exception

        End Try


        ' Existing rows are loaded first, so the warehouse preload below skips articles the
        ' document already has.
        LoadGridRows()
        If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.RapportoAssistenzaTecnicaASupplier _
            OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.ReportAssistenzaTecnicaToBC _
            OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.ReportAcquistoTecnico _
            OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.InventarioScarico Then

            ' The preload only happens for new documents, with IdDoc 0, of the four listed types;
            ' the mittente article import is turned off for them.
            If Documento.IdDoc = 0 Then

                btnImportArticoliMagazzino.Enabled = True
                btnImportArticoliMittente.Enabled = False
                chkArticoliMittente.Enabled = False

                ' With exit from order enabled, rows come from an order import instead, so the
                ' warehouse button is turned off and the grid follows the party controls.
                If lUscitaDaOrdine Then
                    btnImportArticoliMagazzino.Enabled = False
                    'enable/disable grid gestito dalle anagrafiche
                    dgvROWS.Enabled = (usrMittente.AnagraficaIsValid AndAlso usrDestinatario.AnagraficaIsValid)
                Else
                    'carico i prodotti da magazzino 
                    ImportArticoliMagazzino()

                    ' For ReportAcquistoTecnico the preset destinatario is cleared and the user is
                    ' sent to pick one, which keeps the grid disabled until both parties are
                    ' valid.
                    If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.ReportAcquistoTecnico Then
                        usrDestinatario.Anagrafica = Nothing
                        ExpandAnagrafiche()
                        usrDestinatario.Focus()
                        'enable/disable grid gestito dalle anagrafiche
                        dgvROWS.Enabled = (usrMittente.AnagraficaIsValid AndAlso usrDestinatario.AnagraficaIsValid)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds every active article with a causale of this document's movement type, grouped under
    ''' category header rows, with no price, scale or quantity set.
    ''' </summary>
    Private Sub ImportArticoliMagazzino()
        Dim frmWaitMessage = New frmWaitMessage
        frmWaitMessage.Title = "Caricamento..."
        frmWaitMessage.Message = "Caricamento di tutti gli articoli codificati a magazzino..."
        frmWaitMessage.MinimumSize = New Size(800, 100)
        frmWaitMessage.Show()
        System.Windows.Forms.Application.DoEvents()
        Try

            Dim cSQL As String = ""
            Dim rs As IRecordSet = Nothing
            Dim oPars As New clsParameters

            cSQL = "select "
            cSQL &= " CA.IDCATEGORIA,"
            cSQL &= " CA.DESCR AS CATEGORIA,"
            cSQL &= " A.IDARTICOLO,"
            cSQL &= " A.DESCR AS ARTICOLO,"
            cSQL &= " TC.CARICO,"
            cSQL &= " TC.SCARICO"
            cSQL &= " from"
            cSQL &= " ARTICOLI A, ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC, CATEGORIA_ARTICOLI CA"
            cSQL &= " where "
            cSQL &= " A.IDCATEGORIA = CA.IDCATEGORIA"
            cSQL &= " and"
            cSQL &= " A.IDSTATO = 0"
            cSQL &= " and"
            cSQL &= " ATC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            cSQL &= " and"
            cSQL &= " TC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            cSQL &= " and"
            cSQL &= " ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE"
            cSQL &= " and"
            cSQL &= " A.IDARTICOLO = ATC.IDARTICOLO"
            ' Sorting by category description keeps each category's articles together, so each
            ' category normally gets one header.
            cSQL &= " order by CA.DESCR, A.DESCR"

            ' The movement type always comes from the document's own causale here, with no special
            ' case for orders.
            oPars.Add(":pTIPO_MOVIMENTO", Documento.TipoDocumento.TipoCausale.TipoMovimento.Tipo)

            Dim lastIdCategoria As Long = -1
            rs = Connection.ExecuteQuery(cSQL, oPars)

            Dim nCount As Long = 0
            Dim nTotRecord As Long = Convert.ToInt64(rs.RecordCount)

            Do While Not rs.EOF

                ' Articles already in the grid are skipped and not counted in the progress text.
                If Not ExistArticoloInGrid(CLng(rs.Fields("idarticolo").Value), -1) Then
                    Dim oArticolo As New clsArticolo(CLng(rs.Fields("idarticolo").Value), Connection)

                    nCount += 1
                    frmWaitMessage.Message = "Caricamento articoli a magazzino... " & nCount.ToString & " di " & nTotRecord.ToString & vbCrLf & oArticolo.Descr

                    'Carico il gruppo di categoria se non esiste nella griglia
                    Dim oCategoria As clsCategoriaArticolo = oArticolo.Categoria

                    Dim tr As DataGridViewRow = Nothing

                    ' A header is added when the category changes from the last article handled,
                    ' and lastIdCategoria starts at -1 so the first article always gets one.
                    If lastIdCategoria <> rs.Fields("idcategoria").Value Then
                        tr = GetNewRow(-2, Nothing, oCategoria, 0, Nothing, Nothing)
                        If tr IsNot Nothing Then
                            AddRow(tr)
                        End If
                        lastIdCategoria = rs.Fields("idcategoria").Value
                    End If


                    ' Article rows are created with a zero price and without a listino or unit
                    ' scale.
                    tr = GetNewRow(0, oArticolo, oCategoria, 0, Nothing, Nothing)
                    If tr IsNot Nothing Then
                        AddRow(tr)
                    End If


                End If


                rs.MoveNext()
            Loop
            rs.Close()
        Catch ex As Exception

        End Try
        ' Errors in this preload are ignored without a message, and the wait form is closed either
        ' way.
        frmWaitMessage.Close()
        frmWaitMessage.Dispose()
    End Sub

#End Region

End Class
