' Handles goods-receipt warehouse documents in two ways: an interactive loop that lists receipts
' and opens a receipt editor, and an automatic routine that builds and saves one receipt to offset
' negative stock. In the interactive flow a small memo window of proposed articles and quantities
' can sit at the top-left of the screen, and the list and editor forms are placed to its right.
' Each accepted list leads, unless working from head office, to an open provisional inventory
' check, an optional supplier order choice and then the editor. The automatic routine reads
' general properties to pick a stock category, then resolves each row's cause through
' GetIdCausaleFromTipoCausale and its price list through GetListinoRigaArticoloEntrataAutomatica
' before a single save. The interactive flow switches off the global image-loading flags and puts
' them back when it ends.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Imports Priradex.Data.SqlClient
Imports Priradex.Data.Oracle
Imports System.Text
Imports ClassiInterfaccia

Partial Public Module MdlDocEntrataUscita

    Private oFormWaitScaricoInventario As frmWaitMessage = Nothing


#Region " Visualizzazione lista documenti "
    ''' <summary>
    ''' Returns the IDCAUSALE of the first row found for the cause type, or 0 when no row exists or
    ''' the column is null; the caller treats 0 as "not found" and falls back to the document type's
    ''' cause.
    ''' </summary>
    Private Function GetIdCausaleFromTipoCausale(ByVal IdTipoCausale As Long, ByVal oConnection As IConnection)

        Dim IdCausale As Long = 0
        ' If several causes share the type, only the first row the database returns is used.
        Dim sSQL As String = "select IDCAUSALE from CAUSALI where IDTIPO_CAUSALE = " & IdTipoCausale.ToString

        Dim rec As IRecordSet = oConnection.ExecuteQuery(sSQL)

        If rec.EOF = False Then
            If rec.Fields("idcausale").IsNull = False Then
                IdCausale = rec.Fields("idcausale").Value
            End If
        End If
        rec.Close()
        Return IdCausale

    End Function

    ''' <summary>
    ''' Returns DefaultValue when the property row is missing, when its VALORE is null, or when the
    ''' query throws; otherwise returns the stored value as text.
    ''' </summary>
    Public Function GetProprietaGenerale(ByVal Connection As IConnection, ByVal Proprieta As String, ByVal DefaultValue As String) As String

        Dim sRetVal As String = DefaultValue
        Try
            Dim sSQL As String = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = :pPROPRIETA"
            Dim rec As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pPROPRIETA", Proprieta))
            If rec.EOF = False Then
                If rec.Fields("valore").IsNull = False Then
                    sRetVal = rec.Fields("valore").Value.ToString
                End If
            End If
            rec.Close()
        Catch ex As Exception

        End Try
        Return sRetVal

    End Function

    Public Sub VisualizzazioneListaDocumenti(ByVal Connection As IConnection, ByVal nIdTipDoc As clsDocumento.DefTipiDocumento)
        Try
            Dim sSQL As String
            sSQL = QueryListaDocumenti()
            Dim rec As IRecordSet = Connection.ExecuteQuery(sSQL, _
                        New clsParameters(":pIDTIP_DOC", nIdTipDoc))
            rec.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The statement selects documents of one type with sender and recipient names, newest
    ''' insertion first, with ties ordered by descending IDDOC; the caller must bind :pIDTIP_DOC.
    ''' </summary>
    Private Function QueryListaDocumenti() As String
        Dim sSQL As New StringBuilder

        sSQL.Append("SELECT")
        sSQL.Append(" DOCUMENTI.IDTIP_DOC,")
        sSQL.Append(" DOCUMENTI.IDDOC,")
        sSQL.Append(" DOCUMENTI.DATA_INS,")
        sSQL.Append(" RIF_DOCUMENTI.RIFERIMENTO,")
        sSQL.Append(" RIF_DOCUMENTI.DATA_DOCUMENTO,")
        sSQL.Append(" MITTENTE.DESCR AS MITTENTE,")
        sSQL.Append(" DESTINATARIO.DESCR AS DESTINATARIO")
        sSQL.Append(" FROM ")
        sSQL.Append(" V_DOCUMENTI DOCUMENTI, ANAGRAFICA MITTENTE, ANAGRAFICA DESTINATARIO, RIF_DOCUMENTI")
        sSQL.Append(" WHERE")
        sSQL.Append(" DOCUMENTI.IDTIP_DOC = :pIDTIP_DOC")
        sSQL.Append(" AND")
        sSQL.Append(" DOCUMENTI.IDMITT = MITTENTE.IDANAGRAFICA")
        sSQL.Append(" AND")
        sSQL.Append(" DOCUMENTI.IDDEST = DESTINATARIO.IDANAGRAFICA")
        sSQL.Append(" AND")
        ' The (+) marks an outer join on RIF_DOCUMENTI, so documents without a reference row still
        ' appear with null RIFERIMENTO and DATA_DOCUMENTO; sender and recipient are inner joins,
        ' so a document missing either ANAGRAFICA row is left out.
        sSQL.Append(" DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC(+)")
        sSQL.Append(" ORDER BY")
        sSQL.Append(" DOCUMENTI.DATA_INS DESC, DOCUMENTI.IDDOC DESC")
        Return sSQL.ToString()
    End Function
#End Region


    ''' <summary>
    ''' The loop keeps reopening the receipt list until that list is closed with anything but OK, or
    ''' until the user is asked for a supplier order and does not pick one. When DaSede is True, an
    ''' OK only reopens the list and no editor is shown. The optional sorted list maps article ids
    ''' to quantities for the memo window.
    ''' </summary>
    Public Sub BollaDiEntrataMerce(ByVal Connection As IConnection, ByVal ClientPc As ClassiInterfaccia.ClientPC, Optional ByVal oListArticoloPropose As System.Collections.SortedList = Nothing, Optional ByVal dDataPropostaInserimentoDaInventario As Date = Nothing, Optional ByVal DaSede As Boolean = False)


        ' The current image-loading flags are kept here so the last lines can restore them after
        ' every path, including the one where receipts are not enabled.
        Dim LoadArticoloImage As Boolean = clsLoadArticoloImage.LoadArticoloImage
        Dim LoadCategoriaArticoloImage As Boolean = clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage

        clsLoadArticoloImage.LoadArticoloImage = False
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        ' Loading of archived price lists is switched on for the duration of this flow and is not
        ' part of the final restore.
        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        Dim oFormArticoliIncogniti As Form = Nothing




        ' When the receipt type is disabled only a message is shown, but the memo cleanup and flag
        ' restore at the end still run.
        If clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, Connection) Then


            Dim bContinue As Boolean = True
            ' Any error while building the memo window is swallowed, so the receipt flow still
            ' starts, possibly with a memo that lists only some of the articles.
            Try
                If Not oListArticoloPropose Is Nothing Then
                    If oListArticoloPropose.Count > 0 Then
                        oFormArticoliIncogniti = New Form
                        oFormArticoliIncogniti.Text = "Memo Articoli"
                        oFormArticoliIncogniti.ForeColor = Color.WhiteSmoke
                        oFormArticoliIncogniti.BackColor = Color.Black
                        oFormArticoliIncogniti.FormBorderStyle = FormBorderStyle.FixedToolWindow
                        oFormArticoliIncogniti.StartPosition = FormStartPosition.Manual
                        oFormArticoliIncogniti.WindowState = FormWindowState.Normal

                        oFormArticoliIncogniti.Location = New Point(0, 0)
                        oFormArticoliIncogniti.Size = New Size(50, 50)
                        oFormArticoliIncogniti.AutoSize = True
                        oFormArticoliIncogniti.AutoSizeMode = AutoSizeMode.GrowOnly

                        oFormArticoliIncogniti.Font = New Font("Tahoma", 8, FontStyle.Bold)
                        oFormArticoliIncogniti.Show()
                        oFormArticoliIncogniti.Padding = New Padding(3)
                        oFormArticoliIncogniti.Refresh()
                        ' DoEvents lets the new window paint before the per-article queries run on
                        ' the UI thread.
                        Application.DoEvents()
                        Dim oEnum As IDictionaryEnumerator = oListArticoloPropose.GetEnumerator
                        ' Ids with no ARTICOLI row are skipped without a label; each found article
                        ' gives a label such as its description followed by " 3.5" for a value of
                        ' 3.5.
                        While oEnum.MoveNext
                            Dim item As DictionaryEntry = oEnum.Current
                            Dim sSQL As String = "select DESCR from ARTICOLI where IDARTICOLO = :pIDARTICOLO"
                            Dim rec As IRecordSet = Connection.ExecuteQuery(sSQL, _
                                                            New clsParameters(":pIDARTICOLO", CLng(item.Key)))
                            If rec.EOF = False Then
                                Dim oLbl As New Label
                                oLbl.AutoSize = True
                                oLbl.Dock = DockStyle.Top
                                oLbl.Text = rec.Fields("descr").Value.ToString & " " & CDec(item.Value).ToString
                                oLbl.Font = New Font("Tahoma", 8, FontStyle.Bold)
                                oFormArticoliIncogniti.Controls.Add(oLbl)
                                ' With Dock Top, BringToFront makes each new label dock after
                                ' those already added, so labels stack downward in the list's
                                ' ascending key order.
                                oLbl.BringToFront()
                                ' The window only grows to fit the widest label plus border and
                                ' horizontal padding; for example, a 200-pixel label with a
                                ' 2-pixel border and 3+3 padding needs a width of 208.
                                If oFormArticoliIncogniti.Width < oLbl.Width + System.Windows.Forms.SystemInformation.Border3DSize.Width + _
                                        oFormArticoliIncogniti.Padding.Horizontal Then
                                    oFormArticoliIncogniti.Width = oLbl.Width + System.Windows.Forms.SystemInformation.Border3DSize.Width + _
                                        oFormArticoliIncogniti.Padding.Horizontal
                                End If
                                ' The height is grown so the newest label's bottom edge plus
                                ' border and vertical padding stays inside the window.
                                If oFormArticoliIncogniti.Height < oLbl.Bottom + System.Windows.Forms.SystemInformation.Border3DSize.Width + _
                                    oFormArticoliIncogniti.Padding.Vertical Then
                                    oFormArticoliIncogniti.Height = oLbl.Bottom + System.Windows.Forms.SystemInformation.Border3DSize.Height + _
                                        oFormArticoliIncogniti.Padding.Vertical
                                End If
                                oFormArticoliIncogniti.Refresh()
                                Application.DoEvents()
                            End If
                            rec.Close()
                        End While
                        oFormArticoliIncogniti.Refresh()
                        Application.DoEvents()
                    End If
                End If
            Catch ex As Exception

            End Try

            Do While bContinue
                ' A new list form is built on each pass with the inventory proposal date and
                ' DaSede; the supplier order list further down instead passes True and a state
                ' filter.
                Dim ofrmListaDocumentiMagazzino As New frmListaDocumentiMagazzino(Connection, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, dDataPropostaInserimentoDaInventario, DaSede, False, Nothing)


                ofrmListaDocumentiMagazzino.PrintDocMagProvider = New mdlDocMovimentiMagazzino.clsPrintDocProvider

                Dim dDataPropostaDoc As Date

                Try
                    If Not oFormArticoliIncogniti Is Nothing AndAlso oFormArticoliIncogniti.Visible Then
                        ofrmListaDocumentiMagazzino.WindowState = FormWindowState.Normal
                        ofrmListaDocumentiMagazzino.StartPosition = FormStartPosition.Manual
                        ' The list sits one pixel right of the memo and stretches to the working
                        ' area's right and bottom edges; with a memo whose Right is 210 and Top is
                        ' 0 on a 1920x1040 working area, it gets Location (211,0) and Size
                        ' (1709,1040).
                        ofrmListaDocumentiMagazzino.Location = New Point(oFormArticoliIncogniti.Right + 1, oFormArticoliIncogniti.Top)
                        ofrmListaDocumentiMagazzino.Size = New Size(SystemInformation.WorkingArea.Width - _
                                                                    ofrmListaDocumentiMagazzino.Left, _
                                                                    SystemInformation.WorkingArea.Height - ofrmListaDocumentiMagazzino.Top)
                    End If
                Catch ex As Exception

                End Try

                ' Any result other than OK ends the loop once this pass finishes disposing the
                ' form.
                bContinue = (ofrmListaDocumentiMagazzino.ShowDialog() = DialogResult.OK)

                ' The proposed date is read before the form is disposed and later decides the
                ' editor's proposed date.
                dDataPropostaDoc = ofrmListaDocumentiMagazzino.DataPropostaInserimento

                ofrmListaDocumentiMagazzino.Close()
                ofrmListaDocumentiMagazzino.Dispose()

                If bContinue AndAlso Not DaSede Then


                    ' While a provisional inventory is open (id greater than 0) no receipt is
                    ' created; bContinue stays True, so the loop returns to the list after the
                    ' message.
                    If clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Connection) > 0 Then

                        Call ClassiInterfaccia.BoxMsgBox.Message("Inventario Provvisorio aperto. Confermare l'Inventario Definivito prima di procedere.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                    Else

                        Dim IdDocOrdineFornitore As Long = 0
                        ' A value of "0" (also the default when the property is missing) skips the
                        ' supplier order choice; any other value is matched against the numeric
                        ' values of the row-state enum.
                        Dim sStatoDaVisualizzareDocOrdineFornitore As String = ClientPc.ProprietaGenerali.GetProprieta("ENTRATA_DA_ORD2F_STATO", "0")

                        If sStatoDaVisualizzareDocOrdineFornitore = "0" Then

                            bContinue = True

                        Else

                            Call ClassiInterfaccia.BoxMsgBox.MessageInfo("Selezionare un ordine fornitore.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            ' Set to False first, so cancelling the order list or returning no
                            ' selected document skips the editor and also ends the outer loop.
                            bContinue = False

                            Dim nIdStatoAvDoc As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine
                            ' 15 is kept when no enum member matches; the match compares the
                            ' member's Long value as text, so "3" finds a member valued 3 while
                            ' "03" finds none and keeps 15.
                            nIdStatoAvDoc = 15
                            For Each nId As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In System.Enum.GetValues(GetType(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine))
                                If CLng(nId).ToString = sStatoDaVisualizzareDocOrdineFornitore Then
                                    nIdStatoAvDoc = nId
                                    Exit For
                                End If
                            Next

                            Dim oListaDocumentiFilter As New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                            oListaDocumentiFilter.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(nIdStatoAvDoc), nIdStatoAvDoc)
                            ' The order list shows supplier orders restricted to the chosen state,
                            ' and its IdDocSelected is read only after an OK.
                            Dim oFrmDocList As New frmListaDocumentiMagazzino(Connection, clsDocumento.DefTipiDocumento.Ordine_Da_Fornitore, dDataPropostaInserimentoDaInventario, DaSede, True, oListaDocumentiFilter)
                            If oFrmDocList.ShowDialog() = DialogResult.OK Then
                                If oFrmDocList.IdDocSelected > 0 Then
                                    bContinue = True
                                    IdDocOrdineFornitore = oFrmDocList.IdDocSelected
                                End If
                            End If
                            oFrmDocList.Close()
                            oFrmDocList.Dispose()


                        End If

                        If bContinue Then

                            ' The wait message covers the document and editor setup and is closed
                            ' before the editor is shown.
                            Dim oFormSaveDoc As New ClassiInterfaccia.frmWaitMessage
                            With oFormSaveDoc

                                .Title = "Caricamento"
                                .Message = "Caricamento..."
                                .Show()
                                Application.DoEvents()

                            End With

                            Dim ofrm As New frmDocMagazzino(Connection)

                            ' Id 0 gives a new document; recipient and goods recipient are
                            ' anagraphic 1, and the sender stays Nothing unless a supplier order
                            ' was chosen.
                            Dim oDoc As New clsDocumento(0, Connection)
                            oDoc.TipoDocumento = New clsTipoDocumento(CType(clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, clsDocumento.DefTipiDocumento), Connection)
                            oDoc.IdTipoListinoDefault = clsTipoListino.DefTipiListino.Listino_Acquisto

                            oDoc.Mittente = Nothing
                            oDoc.Destinatario = New clsAnagrafica(1, Connection)
                            oDoc.DestinatarioMerce = New clsAnagrafica(1, Connection)
                            oDoc.Valuta = clsValuta.GetValutaDefault(Connection)


                            If IdDocOrdineFornitore > 0 Then
                                Dim oDocOrdineF As New clsDocumento(IdDocOrdineFornitore, Connection)
                                ' The chosen order's recipient becomes this receipt's sender.
                                oDoc.Mittente = New clsAnagrafica(oDocOrdineF.Destinatario.IdAnagrafica, Connection)
                            End If

                            ofrm.Documento = oDoc
                            If IdDocOrdineFornitore > 0 Then
                                ' The rows are imported from the order only after the form has
                                ' been given its document.
                                ofrm.ImportArticoliDaAltroDocumento(IdDocOrdineFornitore, True, False)
                            End If

                            ofrm.SaverProvider = New clsSaverProviderEntrataMerce

                            ' The proposed date is cleared first, then the list's proposed date is
                            ' used if set, otherwise the inventory date if set, otherwise none.
                            ofrm.SetDataProposta(Nothing)


                            ' Comparing a Date with Nothing tests for the type's default value, so
                            ' an unset date counts as Nothing here.
                            If dDataPropostaDoc = Nothing Then
                                If dDataPropostaInserimentoDaInventario <> Nothing Then
                                    ofrm.SetDataProposta(dDataPropostaInserimentoDaInventario)
                                End If
                            Else
                                ofrm.SetDataProposta(dDataPropostaDoc)
                            End If

                            oFormSaveDoc.Close()
                            oFormSaveDoc.Dispose()

                            Application.DoEvents()

                            Try
                                If Not oFormArticoliIncogniti Is Nothing AndAlso oFormArticoliIncogniti.Visible Then
                                    ofrm.WindowState = FormWindowState.Normal
                                    ofrm.StartPosition = FormStartPosition.Manual
                                    ofrm.Location = New Point(oFormArticoliIncogniti.Right + 1, oFormArticoliIncogniti.Top)
                                    ofrm.Size = New Size(SystemInformation.WorkingArea.Width - _
                                                                                ofrm.Left, _
                                                                                SystemInformation.WorkingArea.Height - ofrm.Top)
                                End If
                            Catch ex As Exception

                            End Try

                            ' With an order chosen, import and party editing are turned off in the
                            ' editor, so the rows and sender taken from the order stay as
                            ' imported.
                            If IdDocOrdineFornitore > 0 Then
                                ofrm.EnableDisableImport(False)
                                ofrm.EnableDisableAnagrafiche(False)
                            End If
                            ofrm.ShowDialog()

                            ofrm.Close()
                            ofrm.Dispose()

                        End If

                    End If


                End If

            Loop


        Else


            Call ClassiInterfaccia.BoxMsgBox.Message("Nessun documento di entrata abilitato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

        End If

        ' The memo window lives for the whole loop and is closed only here; errors while closing
        ' it are ignored.
        Try
            If Not oFormArticoliIncogniti Is Nothing Then
                oFormArticoliIncogniti.Close()
                oFormArticoliIncogniti.Dispose()
            End If
        Catch ex As Exception

        End Try

        ' Restores the image flags saved at the start.
        clsLoadArticoloImage.LoadArticoloImage = LoadArticoloImage
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = LoadCategoriaArticoloImage


    End Sub

    ''' <summary>
    ''' Builds one negative-stock receipt with one row per entry of the sorted list (article id to
    ''' quantity). It returns True only if every article is in ARTICOLI_GIACENZA_NEGATIVA, each has
    ''' a price list and the save succeeds. The first failing article stops the loop and nothing is
    ''' saved. Any exception also gives False. An empty list still reaches SaveDocumento with no
    ''' rows.
    ''' </summary>
    Public Function BollaEntrataMerceAutomatica(ByVal Connection As IConnection, ByVal DataIns As Date, ByVal oListArticoliQtaNegative As System.Collections.SortedList) As Boolean

        Dim bResult As Boolean = True
        ' The stock category starts at 2, becomes 6 when FLG_EDIT_CATGIACENZA is ABILITATO, and is
        ' then replaced by a numeric MAGAZZINO_VENDITA value; an error while reading leaves
        ' whichever value had been reached.
        Dim nIdCatGoingDefault As Long = 2
        Try

            Dim bChangeProprietaGioacenzaArtFlagCatDefCat5 As Boolean = False
            Dim rec As IRecordSet = Connection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_CATGIACENZA' AND VALORE = 'ABILITATO'")
            If Not rec.EOF Then
                bChangeProprietaGioacenzaArtFlagCatDefCat5 = True
                nIdCatGoingDefault = 6
            End If
            rec.Close()

            If bChangeProprietaGioacenzaArtFlagCatDefCat5 Then
                rec = Connection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'MAGAZZINO_VENDITA'")
                If Not rec.EOF Then
                    If Not rec.Fields("VALORE").IsNull Then
                        If IsNumeric(rec.Fields("VALORE").Value.ToString) Then
                            ' The text is converted implicitly to Long, so a value that passes
                            ' IsNumeric but has decimals is rounded.
                            nIdCatGoingDefault = rec.Fields("VALORE").Value.ToString
                        End If
                    End If
                End If
                rec.Close()
            End If

        Catch ex As Exception

        End Try

        Try
            Dim oDoc As New clsDocumento(0, Connection)
            oDoc.Connection = Connection
            oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce_Per_Giacenza_Negativa, Connection)
            oDoc.IdTipoListinoDefault = clsTipoListino.DefTipiListino.Listino_Acquisto

            ' Sender, recipient and goods recipient are all anagraphic 1, so the price-list lookup
            ' runs for anagraphic 1.
            oDoc.Mittente = New clsAnagrafica(1, Connection)
            oDoc.Destinatario = New clsAnagrafica(1, Connection)
            oDoc.DestinatarioMerce = New clsAnagrafica(1, Connection)
            oDoc.Valuta = clsValuta.GetValutaDefault(Connection)

            ' Without DataIns the document keeps its own default insertion date.
            If DataIns <> Nothing Then
                oDoc.DataIns = DataIns
            End If

            Dim nNumRiga As Long = 0
            Dim oEnum As System.Collections.IDictionaryEnumerator = oListArticoliQtaNegative.GetEnumerator
            While oEnum.MoveNext

                Dim item As DictionaryEntry = oEnum.Current
                Dim nIdArticolo As Long = CLng(item.Key)
                ' A value that cannot convert to Decimal throws, and the outer Catch turns that
                ' into False.
                Dim nQtaArt As Decimal = CType(item.Value, Decimal)


                Dim sSQL As String = _
                        "select IDARTICOLO from ARTICOLI_GIACENZA_NEGATIVA " & _
                        "where IDARTICOLO = :pIDARTICOLO"

                Dim recArt As IRecordSet = Connection.ExecuteQuery(sSQL, _
                                            New clsParameters(":pIDARTICOLO", nIdArticolo))

                ' An article missing from ARTICOLI_GIACENZA_NEGATIVA aborts the whole document,
                ' not just its row.
                If Not recArt.EOF Then

                    Dim oArticolo As New clsArticolo(nIdArticolo, Connection)

                    Dim oListino As clsListino = GetListinoRigaArticoloEntrataAutomatica(oArticolo, oDoc)

                    If Not oListino Is Nothing Then

                        ' The quantity is negated, so a stock quantity of -4 becomes a row of 4.
                        ' The row is built with the module connection of MdlMainMagazzino rather
                        ' than the Connection argument.
                        Dim oRiga As New clsRigaDocumento(oArticolo, oDoc.Valuta, oListino.TipoListino, (nQtaArt * -1), TorviRen.MdlMainMagazzino.oConnection, oDoc.Mittente.IdAnagrafica)

                        oRiga.Listino = oListino
                        oRiga.Udm = oArticolo.Udm
                        oRiga.ScalaUdm = oArticolo.ScalaUdm

                        ' The cause comes from the article's incoming cause type, and the document
                        ' type's cause is used when none is found.
                        Dim nIdCausale As Long = GetIdCausaleFromTipoCausale(oRiga.Articolo.TipoCausaleEnt.IdTipoCausale, Connection)

                        If nIdCausale = 0 Then
                            nIdCausale = oDoc.TipoDocumento.IdCausale
                        End If

                        oRiga.Causale = New clsCausale(nIdCausale, Connection)
                        ' All three category ids get the category chosen at the start of the
                        ' routine.
                        oRiga.IdCategoriaMittente = nIdCatGoingDefault
                        oRiga.IdCategoriaDestinatario = nIdCatGoingDefault
                        oRiga.IdCategoriaDestinatarioMerce = nIdCatGoingDefault

                        If DataIns <> Nothing Then
                            oRiga.DataEnt = oDoc.DataIns
                        End If

                        ' Rows are numbered from 1 in the list's ascending key order.
                        nNumRiga += 1
                        oRiga.NumRiga = nNumRiga

                        oDoc.AddRiga(oRiga)

                    Else
                        bResult = False
                        Exit While
                    End If
                Else
                    bResult = False
                    Exit While
                End If

                recArt.Close()

            End While

            If bResult Then

                If DataIns <> Nothing Then
                    ' The manual insertion date is set again just before the save.
                    oDoc.SetDataInsManualeSalvataggio(DataIns)
                End If

                ' The save result becomes the return value, so a failed save reports False even
                ' after every row was built.
                bResult = oDoc.SaveDocumento(False, False)

            End If


        Catch ex As Exception
            bResult = False
        End Try

        Return bResult


    End Function

    ''' <summary>
    ''' First asks the article for its current price list matching the document's default list type,
    ''' currency, sender and insertion date. If none matches, it takes the first linked list with
    ''' the same type and currency that has a list current at that date, whatever its party. It
    ''' returns Nothing when both fail, and the caller treats that as a failure.
    ''' </summary>
    Private Function GetListinoRigaArticoloEntrataAutomatica(ByVal Articolo As clsArticolo, ByVal oDoc As clsDocumento) As clsListino

        Dim oRetListino As clsListino = Nothing
        Dim IdAnagraficaMittente As Object = oDoc.Mittente.IdAnagrafica
        Dim IdAnagraficaDestinatario As Object = oDoc.Destinatario.IdAnagrafica
        Dim nIdAnagrafica As Long = oDoc.Mittente.IdAnagrafica

        ' Price lists are loaded before both lookups; the fallback loop goes through
        ' ListiniArticolo.
        Articolo.LoadListiniArticolo(True)
        oRetListino = Nothing
        nIdAnagrafica = IdAnagraficaMittente
        oRetListino = Articolo.GetCurrentListino(oDoc.IdTipoListinoDefault, oDoc.Valuta.IdValuta, nIdAnagrafica, oDoc.DataIns)
        If oRetListino Is Nothing Then
            Dim Lista As New Collection
            For Each oListinoLinkArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                If oListinoLinkArticolo.TipoListino.IdTipoListino = oDoc.IdTipoListinoDefault And oListinoLinkArticolo.Valuta.IdValuta = oDoc.Valuta.IdValuta Then
                    Dim listino As clsListino = oListinoLinkArticolo.GetCurrentListino(oDoc.DataIns)
                    If Not listino Is Nothing Then
                        oRetListino = listino
                        Exit For
                    End If
                End If
            Next
        End If
        Return oRetListino

    End Function

End Module
