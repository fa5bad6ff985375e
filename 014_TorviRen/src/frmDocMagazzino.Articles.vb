' Manages the product rows of a warehouse document form: it builds the grid columns, reloads saved
' rows, fills the article combo, bulk-imports the articles linked to a registry, and picks the
' price list for an article. Everything works on the shared grid dgvROWS. InitGridRows creates a
' trailing row with GetNewRow(-1, ...), and AddRow inserts each later row in front of it, so
' InitGridRows must run before any AddRow. Other code finds an article row through the hidden
' ARTICOLO cell, which holds a clsArticolo. Document type 38 uses the recipient's registry where
' other types use the sender's, and it forces movement type "E".
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

Partial Public Class frmDocMagazzino
    Inherits frmBase

#Region " Declares "

#End Region

#Region " Properties "
#End Region

#Region " Methods "

#Region " Gestione Articoli "

    ''' <summary>
    ''' Imports every active article (IDSTATO 0) that is linked to the registry and matches the
    ''' movement type. Results are ordered by category and then by description, so all articles of
    ''' one category arrive together. Because of that order, a single remembered category ID is
    ''' enough to decide when to add a header row. Articles already in the grid are skipped.
    ''' </summary>
    Private Sub ImportArticoliMittente()
        ' The wait form is shown and DoEvents is called so the form paints before the blocking
        ' query runs. It is closed and disposed after the Try block, so this also happens when an
        ' error is caught.
        Dim frmWait As New frmWaitMessage
        frmWait.Title = "Caricamento..."
        frmWait.Message = "Caricamento di tutti gli articoli codificati per il Mittente..."
        frmWait.MinimumSize = New Size(800, 100)
        frmWait.Show()
        Application.DoEvents()
        Try
            Dim sSQL As String = ""
            Dim oRs As IRecordSet = Nothing
            Dim oParameters As New clsParameters
            sSQL = "select "
            sSQL += " CA.IDCATEGORIA,"
            sSQL += " CA.DESCR AS CATEGORIA,"
            sSQL += " A.IDARTICOLO,"
            sSQL += " A.DESCR AS ARTICOLO"
            sSQL += " from"
            sSQL += " ARTICOLI A, ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC, CATEGORIA_ARTICOLI CA, ARTICOLI_ANAGRAFICA AA"
            sSQL += " where "
            sSQL += " A.IDCATEGORIA = CA.IDCATEGORIA"
            sSQL += " and"
            sSQL += " A.IDSTATO = 0"
            sSQL += " and "
            sSQL += " A.IDARTICOLO = AA.IDARTICOLO"
            sSQL += " and"
            sSQL += " ATC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            sSQL += " and"
            sSQL += " TC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            sSQL += " and"
            sSQL += " ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE"
            sSQL += " and"
            sSQL += " A.IDARTICOLO = ATC.IDARTICOLO"
            sSQL += " and"
            sSQL += " AA.IDANAGRAFICA = :pIDANAGRAFICA"
            sSQL += " order by CA.DESCR, A.DESCR"
            ' Type 38 filters by the recipient's registry and forces incoming articles. Every
            ' other type uses the sender and the movement type of the document's causal. The SQL
            ' uses :pTIPO_MOVIMENTO twice, once for ATC and once for TC, but it is added to the
            ' parameters only once.
            If Me.Documento.TipoDocumento.IdTipoDocumento = 38 Then
                oParameters.Add(":pIDANAGRAFICA", usrDestinatario.Anagrafica.IdAnagrafica)
                oParameters.Add(":pTIPO_MOVIMENTO", "E") ' forzo gli articoli in entrata
            Else
                oParameters.Add(":pIDANAGRAFICA", usrMittente.Anagrafica.IdAnagrafica)
                oParameters.Add(":pTIPO_MOVIMENTO", Me.Documento.TipoDocumento.TipoCausale.TipoMovimento.Tipo)
            End If
            ' Starts at -1 so the first record opens a header row, as long as no category has ID
            ' -1.
            Dim oIdCategoria As Int64 = -1
            oRs = Connection.ExecuteQuery(sSQL, oParameters)
            Dim iNumRowCaricati As Int64 = 0
            ' RecordCount is the total used only in the progress text. iNumRowCaricati counts only
            ' the articles actually added. For example, with 10 records and 3 articles already in
            ' the grid, the message ends at "7 di 10".
            Dim iNumRowParziale As Int64 = System.Convert.ToInt64(oRs.RecordCount)
            While Not oRs.EOF
                ' A skipped article also skips the category check. A header therefore appears only
                ' once a new article of that category is added, so a category whose articles are
                ' all present gets no new header.
                If Not ExistArticoloInGrid(oRs.Fields("idarticolo").Value) Then
                    Dim oArticolo As New clsArticolo(oRs.Fields("idarticolo").Value, Connection)
                    iNumRowCaricati += 1
                    frmWait.Message = "Caricamento articoli Mittente... " + iNumRowCaricati.ToString + " di " + iNumRowParziale.ToString + vbNewLine + oArticolo.Descr
                    Dim oCategoria As clsCategoriaArticolo = oArticolo.Categoria
                    Dim NewRow1 As DataGridViewRow = Nothing
                    ' caricata la nuova categoria
                    If oIdCategoria <> oRs.Fields("idcategoria").Value Then
                        ' The -2 variant carries only the category and builds the header row. The
                        ' call below, with 0 and the article, builds the article row.
                        NewRow1 = GetNewRow(-2, Nothing, oCategoria, 0, Nothing, Nothing)
                        If Not NewRow1 Is Nothing Then
                            AddRow(NewRow1)
                        End If
                        oIdCategoria = oRs.Fields("idcategoria").Value
                    End If
                    NewRow1 = GetNewRow(0, oArticolo, oCategoria, 0, Nothing, Nothing)
                    If Not NewRow1 Is Nothing Then
                        AddRow(NewRow1)
                    End If
                End If
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch exApp As System.Exception
            BoxMsgBox.Message(exApp.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        frmWait.Close()
        frmWait.Dispose()
    End Sub

    ''' <summary>
    ''' Does a linear scan and returns the first row whose ARTICOLO cell holds a clsArticolo with
    ''' this ID. Header rows and the trailing row have no article, so the cast or member access
    ''' throws there, and the empty Catch skips them. Returns Nothing when no row matches. The
    ''' function declares no return type, so callers receive an Object.
    ''' </summary>
    Private Function GetRowByArticolo(IdArticolo As Int64)
        For Each oRow As DataGridViewRow In Me.dgvROWS.Rows
            Try
                If CType(oRow.Cells("ARTICOLO").Value, clsArticolo).IdArticolo = IdArticolo Then
                    Return oRow
                End If
            Catch exApp As System.Exception

            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Tests for a duplicate article with the same scan. A RowIndex other than -1 leaves that row
    ''' out, so a row being edited is not counted against itself. The loop stops at the first match.
    ''' A row that throws leaves bExist at its last value, which can only be False at that point.
    ''' </summary>
    Private Function ExistArticoloInGrid(IdArticolo As Int64, Optional RowIndex As Integer = -1)
        Dim bExist As Boolean = False
        For Each oRow As DataGridViewRow In Me.dgvROWS.Rows
            If RowIndex = -1 OrElse (RowIndex <> oRow.Index) Then
                Try
                    bExist = CType(oRow.Cells("ARTICOLO").Value, clsArticolo).IdArticolo = IdArticolo
                    If bExist Then
                        Exit For
                    End If
                Catch exApp As System.Exception

                End Try
            End If
        Next
        Return bExist
    End Function

    ''' <summary>
    ''' Refills the article combo, ordered by description. The query matches the import query but
    ''' adds the barcode and has no category order. When chkArticoliMittente is checked and the
    ''' relevant registry is valid, results are limited to that registry's articles.
    ''' </summary>
    Private Sub InitArticoli()
        Me.cmbARTICOLO.Items.Clear()
        Me.CloseSearchArticolo()
        Dim sSQL As String = ""
        Dim oRs As IRecordSet = Nothing
        Try
            Dim oParameters As New clsParameters
            sSQL = "select "
            sSQL += " CA.IDCATEGORIA,"
            sSQL += " CA.DESCR AS CATEGORIA,"
            sSQL += " A.IDARTICOLO,"
            ' NVL turns a null barcode into a single space, so every combo item gets a value in
            ' that field.
            sSQL += " NVL(A.BAR_CODE,' ') AS BAR_CODE,"
            sSQL += " A.DESCR AS ARTICOLO"
            sSQL += " from"
            sSQL += " ARTICOLI A, ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC, CATEGORIA_ARTICOLI CA"
            ' This condition must stay equivalent to the one that adds the AA join below.
            ' Otherwise AA would be in FROM with no join, which multiplies the rows, or the join
            ' would reference a table that is not in FROM.
            If (Me.Documento.TipoDocumento.IdTipoDocumento <> 38 AndAlso chkArticoliMittente.Checked AndAlso usrMittente.AnagraficaIsValid(False)) OrElse (Me.Documento.TipoDocumento.IdTipoDocumento = 38 AndAlso chkArticoliMittente.Checked AndAlso usrDestinatario.AnagraficaIsValid(False)) Then
                sSQL += ", ARTICOLI_ANAGRAFICA AA"
            End If
            sSQL += " where "
            sSQL += " A.IDCATEGORIA = CA.IDCATEGORIA"
            sSQL += " and"
            sSQL += " A.IDSTATO = 0"
            sSQL += " and"
            sSQL += " ATC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            sSQL += " and"
            sSQL += " TC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            sSQL += " and"
            sSQL += " ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE"
            sSQL += " and"
            sSQL += " A.IDARTICOLO = ATC.IDARTICOLO"
            ' Same rule as the import: type 38 forces incoming articles, and other types use the
            ' causal's movement type.
            If Me.Documento.TipoDocumento.IdTipoDocumento = 38 Then
                oParameters.Add(":pTIPO_MOVIMENTO", "E") ' forzo gli articoli in entrata
            Else
                oParameters.Add(":pTIPO_MOVIMENTO", Me.Documento.TipoDocumento.TipoCausale.TipoMovimento.Tipo)
            End If
            If Me.Documento.TipoDocumento.IdTipoDocumento = 38 AndAlso chkArticoliMittente.Checked AndAlso usrDestinatario.AnagraficaIsValid(False) Then
                sSQL += " and "
                sSQL += " A.IDARTICOLO = AA.IDARTICOLO"
                sSQL += " and"
                sSQL += " AA.IDANAGRAFICA = :pIDANAGRAFICA"
                oParameters.Add(":pIDANAGRAFICA", usrDestinatario.Anagrafica.IdAnagrafica)
            ElseIf Me.Documento.TipoDocumento.IdTipoDocumento <> 38 AndAlso chkArticoliMittente.Checked AndAlso usrMittente.AnagraficaIsValid(False) Then
                sSQL += " and "
                sSQL += " A.IDARTICOLO = AA.IDARTICOLO"
                sSQL += " and"
                sSQL += " AA.IDANAGRAFICA = :pIDANAGRAFICA"
                oParameters.Add(":pIDANAGRAFICA", usrMittente.Anagrafica.IdAnagrafica)
            End If
            sSQL += " order by A.DESCR"
            oRs = Connection.ExecuteQuery(sSQL, oParameters)
            While oRs.EOF = False
                ' Each item carries the article ID, its description and its barcode.
                Dim oItem As New clsItemComboStandardBARCODE(oRs.Fields("idarticolo").Value, oRs.Fields("articolo").Value.ToString, oRs.Fields("bar_code").Value)
                Me.cmbARTICOLO.Items.Add(oItem)
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch exApp As System.Exception
            BoxMsgBox.Message(exApp.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every step of the article's unit-of-measure scale, ordered by scala_udm, and selects
    ''' the step equal to the article's own scale. Errors are ignored, which can leave the combo
    ''' empty or only partly filled with nothing selected.
    ''' </summary>
    Private Sub InitComboUDMArticolo(Articolo As clsArticolo)
        Me.cmbUDM.Items.Clear()
        Try
            Dim sSQL As String = "select idudm, scala_udm, descr, sigla from scala_udm where idudm = :pIDUDM order by scala_udm"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDUDM", Articolo.ScalaUdm.IdUdm))
            While oRs.EOF = False
                Dim UomDest As New clsScalaUDM(CLng(oRs.Fields("idudm").Value), CLng(oRs.Fields("scala_udm").Value), oRs.Fields("descr").Value.ToString, oRs.Fields("sigla").Value.ToString)
                Me.cmbUDM.Items.Add(UomDest)
                If Articolo.ScalaUdm.ScalaUdm = UomDest.ScalaUdm Then
                    cmbUDM.SelectedItem = UomDest
                End If
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch exApp As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. Any edit in progress is closed first, then all rows and
    ''' columns are removed. Other methods find the hidden columns by name, such as ARTICOLO and
    ''' CATEGORIA, so those names must not change.
    ''' </summary>
    Private Sub InitGridRows()
        Me.CloseEdit()
        Me.dgvROWS.Rows.Clear()
        Me.dgvROWS.Columns.Clear()
        ' Row height is tied to the article combo's height plus 2 pixels.
        Me.dgvROWS.RowTemplate.Height = cmbARTICOLO.Height + 2
        Dim ColIdVend As New DataGridViewTextBoxColumn
        ColIdVend.Name = "IDVEND"
        ColIdVend.Visible = False
        Me.dgvROWS.Columns.Add(ColIdVend)
        Dim ColIdVendPrec As New DataGridViewTextBoxColumn
        ColIdVendPrec.Name = "IDVEND_PREC"
        ColIdVendPrec.Visible = False
        Me.dgvROWS.Columns.Add(ColIdVendPrec)
        Dim ColArticolo As New DataGridViewTextBoxColumn
        ColArticolo.Name = "ARTICOLO"
        ColArticolo.Visible = False
        Me.dgvROWS.Columns.Add(ColArticolo)
        Dim ColCategoria As New DataGridViewTextBoxColumn
        ColCategoria.Name = "CATEGORIA"
        ColCategoria.Visible = False
        Me.dgvROWS.Columns.Add(ColCategoria)
        Dim ColScalaUDM As New DataGridViewTextBoxColumn
        ColScalaUDM.Name = "SCALA_UDM"
        ColScalaUDM.Visible = False
        Me.dgvROWS.Columns.Add(ColScalaUDM)
        Dim ColListino As New DataGridViewTextBoxColumn
        ColListino.Name = "LISTINO"
        ColListino.Visible = False
        Me.dgvROWS.Columns.Add(ColListino)
        Dim ColCarico As New DataGridViewTextBoxColumn
        ColCarico.Name = "CARICO"
        ColCarico.Visible = False
        Me.dgvROWS.Columns.Add(ColCarico)
        Dim ColScarico As New DataGridViewTextBoxColumn
        ColScarico.Name = "SCARICO"
        ColScarico.Visible = False
        Me.dgvROWS.Columns.Add(ColScarico)
        Dim ColArticoloDescr As New DataGridViewTextBoxColumn
        ColArticoloDescr.Name = "ARTICOLO_DESCR"
        ColArticoloDescr.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColArticoloDescr.Visible = True
        ColArticoloDescr.HeaderText = "Prodotto"
        ColArticoloDescr.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.dgvROWS.Columns.Add(ColArticoloDescr)
        Dim ColUMSigla As New DataGridViewTextBoxColumn
        ColUMSigla.Name = "SIGLA_UDM"
        ColUMSigla.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColUMSigla.Visible = True
        ColUMSigla.HeaderText = "U.M."
        ColUMSigla.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ColUMSigla.Width = 150
        Me.dgvROWS.Columns.Add(ColUMSigla)
        Dim ColQuantita As New DataGridViewTextBoxColumn
        ColQuantita.Name = "QTA"
        ' Quantities show thousands separators and six decimals.
        ColQuantita.CellTemplate.Style.Format = "#,##0.000000"
        ColQuantita.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ColQuantita.Visible = True
        ColQuantita.HeaderText = "Q.ta'"
        ColQuantita.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ColQuantita.Width = 120
        Me.dgvROWS.Columns.Add(ColQuantita)
        Dim ColPrezzo As New DataGridViewTextBoxColumn
        ColPrezzo.Name = "PREZZO"
        ' The decimal count comes from Arrotondamento. With 2, "0".PadRight(2, "0"c) gives "00"
        ' and the format becomes "#,##0.00". PadRight never shortens, so 0 or 1 both give one
        ' decimal.
        ColPrezzo.CellTemplate.Style.Format = "#,##0." + "0".PadRight(Convert.ToInt32(oTipoListinoAcquisto.Arrotondamento), "0"c)
        ColPrezzo.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ColPrezzo.Visible = True
        ColPrezzo.HeaderText = "Val. Unitario"
        ColPrezzo.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvROWS.Columns.Add(ColPrezzo)
        Dim ColImporto As New DataGridViewTextBoxColumn
        ColImporto.Name = "IMPORTO"
        ColImporto.CellTemplate.Style.Format = "#,##0." + "0".PadRight(Convert.ToInt32(oTipoListinoAcquisto.Arrotondamento), "0"c)
        ColImporto.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ColImporto.Visible = True
        ColImporto.HeaderText = "Importo"
        ColImporto.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvROWS.Columns.Add(ColImporto)
        ' The trailing row is added directly, not through AddRow, so it becomes the last row that
        ' AddRow later inserts in front of.
        Dim NewRow1 As DataGridViewRow = GetNewRow(-1, Nothing, Nothing, 0, Nothing, Nothing)
        If Not NewRow1 Is Nothing Then
            Me.dgvROWS.Rows.Add(NewRow1)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid, then adds one row for each active V_VENDITE record of the current
    ''' document, using the recordset overload of GetNewRow. A query error is shown, and the grid
    ''' keeps whatever was loaded before it.
    ''' </summary>
    Private Sub LoadGridRows()
        InitGridRows()
        Try
            Dim oRs As IRecordSet = Connection.ExecuteQuery("select * from V_VENDITE where IDDOC = :pIDDOC and IDSTATO = 0", New clsParameters(":pIDDOC", Documento.IdDoc))
            While oRs.EOF = False
                Dim NewRow As DataGridViewRow = GetNewRow(oRs)
                If Not NewRow Is Nothing Then
                    AddRow(NewRow)
                End If
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch exApp As System.Exception
            BoxMsgBox.Message(exApp.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' When GetLastRowIfExist returns a row, the new row is inserted at Count - 1, so the last row
    ''' stays last. For example, with two data rows and the trailing row, the new row goes to index
    ''' 2 and the trailing row moves to 3. Otherwise the row is appended. The state of the delete
    ''' menu is refreshed after each add.
    ''' </summary>
    Private Sub AddRow(Row As DataGridViewRow)
        If GetLastRowIfExist() Is Nothing Then
            Me.dgvROWS.Rows.Add(Row)
        Else
            Me.dgvROWS.Rows.Insert(Me.dgvROWS.Rows.Count - 1, Row)
        End If
        SetEnableDisableMenuDelete()
    End Sub

    ''' <summary>
    ''' Finds a price list through a cascade of steps. First it tries the current list for the
    ''' document's default list type, currency and sender at DataIns. Next, for document type 30, it
    ''' tries the generic list when the outgoing causal has Carico "N" and Scarico "C". Then it
    ''' tries the article's own lists of that type and currency, possibly chosen by the user. Last,
    ''' when lEditPrezzi is set, it builds an empty list with the default VAT.
    ''' </summary>
    Private Function GetListinoRigaArticolo(Articolo As clsArticolo) As clsListino
        Dim IdAnagraficaMittente As Object = usrMittente.Anagrafica.IdAnagrafica
        Dim IdAnagraficaDestinatario As Object = usrDestinatario.Anagrafica.IdAnagrafica
        ' Loads the article's lists before GetCurrentListino and the ListiniArticolo loops below
        ' read them.
        Articolo.LoadListiniArticolo(True)
        Dim oAnagrafica As Int64
        oAnagrafica = CType(IdAnagraficaMittente, Int64)
        Dim oListino As clsListino = Nothing
        oListino = Articolo.GetCurrentListino(Documento.IdTipoListinoDefault, Me.Documento.Valuta.IdValuta, oAnagrafica, Documento.DataIns)
        If oListino Is Nothing Then
            ' cerco la logica inversa (storno merce)
            If Not Articolo Is Nothing AndAlso Not Articolo.TipoCausaleUsc Is Nothing AndAlso Not Articolo.TipoCausaleUsc.Carico Is Nothing AndAlso Articolo.TipoCausaleUsc.Carico.Tipo = "N" AndAlso Not Articolo.TipoCausaleUsc.Scarico Is Nothing AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" AndAlso Documento.TipoDocumento.IdTipoDocumento = 30 Then
                ' caricamento del destinatario generico
                oListino = Articolo.GetCurrentListino(0, Me.Documento.Valuta.IdValuta, 0, Documento.DataIns)
            End If
        End If
        ' --------------------------------------------
        ' controllo i listini dei Fornitori
        ' --------------------------------------------
        If oListino Is Nothing Then
            ' Collects menu options. Each option's value is the IdPrezzo as a string, so the
            ' user's choice can be matched back to a list.
            Dim oMenu As New Collection
            For Each ListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                If ListinoArticolo.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault And ListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                    Dim ListinoCorrente As clsListino = ListinoArticolo.GetCurrentListino(Documento.DataIns)
                    If Not ListinoCorrente Is Nothing Then
                        Dim DescrizioneAnagraficaListino As String = GetDescrizioneAnagrafica(ListinoArticolo.IdAnagrafica)
                        Dim oItem As New frmBoxMenu.BoxMsgBoxOptionMenu(DescrizioneAnagraficaListino & " " & ListinoCorrente.Lordo & " " & ListinoArticolo.Valuta.Simbolo, ListinoCorrente.IdPrezzo.ToString)
                        oMenu.Add(oItem)
                    End If
                End If
            Next
            ' When no list is currently valid, all lists of the type are offered, past and future
            ' included. Each label shows the start date and the end date as dd-MM-yyyy HH.mm.ss.
            ' An end of Date.MinValue is shown as "fino alla prossima modifica".
            If oMenu.Count = 0 Then
                For Each ListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                    If ListinoArticolo.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault And ListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                        For Each Listino As clsListino In ListinoArticolo.Listini
                            Dim DescrizioneAnagraficaListino As String = GetDescrizioneAnagrafica(ListinoArticolo.IdAnagrafica)
                            Dim oItem As New frmBoxMenu.BoxMsgBoxOptionMenu(DescrizioneAnagraficaListino & " in vigora da " & Listino.InizioIdPrezzo.Day.ToString("00") & "-" & Listino.InizioIdPrezzo.Month.ToString("00") & "-" & Listino.InizioIdPrezzo.Year.ToString("0000") & " " & Listino.InizioIdPrezzo.Hour.ToString("00") & "." & Listino.InizioIdPrezzo.Minute.ToString("00") & "." & Listino.InizioIdPrezzo.Second.ToString("00") & vbNewLine & IIf(Listino.FineIdPrezzo = Date.MinValue OrElse Listino.FineIdPrezzo = Date.MinValue, "fino alla prossima modifica", "fino a " & Listino.FineIdPrezzo.Day.ToString("00") & "-" & Listino.FineIdPrezzo.Month.ToString("00") & "-" & Listino.FineIdPrezzo.Year.ToString("0000") & " " & Listino.FineIdPrezzo.Hour.ToString("00") & "." & Listino.FineIdPrezzo.Minute.ToString("00") & "." & Listino.FineIdPrezzo.Second.ToString("00")) & vbNewLine & Listino.Lordo & " " & ListinoArticolo.Valuta.Simbolo, Listino.IdPrezzo.ToString)
                            oMenu.Add(oItem)
                        Next
                    End If
                Next
            End If
            ' Outside the type 22 choice, and for type 22 with a single option, only currently
            ' valid lists are taken, the first match winning. If the menu came from the historical
            ' lists, oListino stays Nothing here.
            If oMenu.Count > 0 Then
                If Documento.TipoDocumento.IdTipoDocumento = 22 Then
                    ' faccio scegliere
                    If oMenu.Count > 1 Then
                        Dim oItem As New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT")
                        oMenu.Add(oItem)
                        Dim oSelected As String = (New frmBoxMenu With {.TopMost = True}).MsgBoxMenu(False, Articolo.Descr, "Selezionare il listino da utilizzare:", oMenu, False, Nothing, Nothing)
                        If oSelected <> "EXIT" Then
                            ' The chosen ID is looked up first among the current lists, then among
                            ' all lists, because the options may have come from either set.
                            For Each ListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                                If ListinoArticolo.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault And ListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                                    Dim ListinoCorrente As clsListino = ListinoArticolo.GetCurrentListino(Documento.DataIns)
                                    If Not ListinoCorrente Is Nothing Then
                                        If ListinoCorrente.IdPrezzo.ToString = oSelected Then
                                            oListino = ListinoCorrente
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            If oListino Is Nothing Then
                                For Each ListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                                    If ListinoArticolo.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault And ListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                                        For Each Listino As clsListino In ListinoArticolo.Listini
                                            If Listino.IdPrezzo.ToString = oSelected Then
                                                oListino = Listino
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' Leaves the outer loop as soon as the inner loop finds the
                                    ' selected list.
                                    If Not oListino Is Nothing Then
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Else
                        For Each ListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                            If ListinoArticolo.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault And ListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                                Dim ListinoCorrente As clsListino = ListinoArticolo.GetCurrentListino(Documento.DataIns)
                                If Not ListinoCorrente Is Nothing Then
                                    oListino = ListinoCorrente
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Else
                    For Each ListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                        If ListinoArticolo.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault And ListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                            Dim ListinoCorrente As clsListino = ListinoArticolo.GetCurrentListino(Documento.DataIns)
                            If Not ListinoCorrente Is Nothing Then
                                oListino = ListinoCorrente
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        End If
        ' --------------------------------------------
        ' se non esistono imposto quello che trovo --> Iva di default
        ' --------------------------------------------
        If oListino Is Nothing AndAlso lEditPrezzi Then
            ' The VAT comes from the article's generic list (type 0, registry 0). If there is
            ' none, the function returns Nothing.
            Dim oIvaDefault As clsIVA = GetDefaultIvaArticolo(Articolo)
            If Not oIvaDefault Is Nothing Then
                ' Builds a list with ID 0 that carries the VAT, then sets the document's default
                ' list type and its currency. When lEditPrezzi is False, this step is skipped and
                ' Nothing is returned.
                oListino = New clsListino(0, oIvaDefault.IdIva, Connection)
                oListino.TipoListino = New clsTipoListino(Documento.IdTipoListinoDefault, Connection)
                oListino.Valuta = New clsValuta(Documento.Valuta.IdValuta, Connection)
            End If
        End If
        Return oListino
    End Function

    ''' <summary>
    ''' Returns the registry's description. It returns an empty string when no record exists, when
    ''' the description is null, or when the query fails.
    ''' </summary>
    Private Function GetDescrizioneAnagrafica(IdAnagrafica As Int64) As String
        Dim sDescrizione As String = ""
        Try
            Dim sSQL As String = "select descr from anagrafica where idanagrafica = :pIDANAGRAFICA"
            Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(sSQL, New clsParameters(":pIDANAGRAFICA", IdAnagrafica))
            If oRs.EOF = False AndAlso oRs.Fields("descr").IsNull = False Then
                sDescrizione = oRs.Fields("descr").Value.ToString
            End If
            oRs.Close()
        Catch exApp As System.Exception

        End Try
        Return sDescrizione
    End Function

    ''' <summary>
    ''' Loads the article's lists and returns the VAT of its current generic list, meaning type 0
    ''' and registry 0, for the document currency at DataIns. It returns Nothing when no such list
    ''' exists.
    ''' </summary>
    Private Function GetDefaultIvaArticolo(Articolo As clsArticolo) As clsIVA
        Dim oIVA As clsIVA = Nothing
        Articolo.LoadListiniArticolo(True)
        Dim oListino As clsListino = Articolo.GetCurrentListino(0, Me.Documento.Valuta.IdValuta, 0, Documento.DataIns)
        If Not oListino Is Nothing Then
            oIVA = oListino.Iva
        End If
        Return oIVA
    End Function

#End Region

#End Region

End Class
