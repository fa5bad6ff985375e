' Exercises jobs of the article manager end to end on the database: two tabular prints reached
' from frmMainArticoli's print menu, the variants of a category, a new category, combinations of
' property values, an article's validity and the variant quantities on sale. Modal screens are
' driven by Ui012.Drive with a dictionary of handlers keyed by the form type's name. A handler
' that returns False is treated as not ready yet, and the ones here return True once they have
' acted. Each test deletes its rows, inserts what it needs, acts, and reads the result back with
' Db009.Scalar or from the screen.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>Jobs of the article manager: tabular prints, variants per category, property combinations, validity.</summary>
<Collection("WinForms")>
Public Class ArticoliJobsATests

    ''' <summary>Runs the print of frmMainArticoli's print menu named cItem, driving its screens with h.</summary>
    Private Shared Sub FromPrintMenu(oConn As IConnection, cItem As String, h As Dictionary(Of String, Func(Of Form, Boolean)))
        ' The main form is shown and its messages pumped so the tool strip is built before the
        ' print item is looked up by key.
        Using f As New frmMainArticoli(oConn)
            f.Show()
            Application.DoEvents()
            ' The print button is reached through its ToolStrip, because tool strip items are not
            ' controls; Items(key) then returns it by name.
            Dim oPrint As ToolStripDropDownButton = Ui012.Find(Of ToolStrip)(f, Function(t) t.Items.ContainsKey("ToolStripDropDownButtonPrint")).Items("ToolStripDropDownButtonPrint")
            ' The click runs inside Drive so the search and print screens it opens modally meet
            ' the handlers in h, with DialogResult.No handed to Drive as its answer.
            Ui012.Drive(h, Sub() oPrint.DropDownItems(cItem).PerformClick(), DialogResult.No)
        End Using
    End Sub

    ''' <summary>Tabular print "Articoli e listini" (frmMainArticoli's print menu opens the search of V_ARTICOLI_LISTINI with
    ''' its print provider; its Print button): the grid printed to a PDF holding the article with its price and cost.</summary>
    <Fact>
    Public Sub PriceListTableIsPrintedToPdf()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' Removes what an earlier run may have left, then builds price list 9610 for article 9101
        ' with one price row: IMPONIBILE 1 plus VAL_IVA 0.22 gives the IMPORTO 1.22 that the PDF
        ' must show.
        For Each cSql In {"delete from LISTINO where IDLISTINO = 9610", "delete from LISTINI_ARTICOLI where IDLISTINO = 9610", "delete from ARTICOLI_ANAGRAFICA where IDARTICOLO = 9101", ' the purchase cost from the article's supplier (the company, 1), which the view needs
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9610, 9101, 1, 1, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9611, 9610, 0, 1, 1.22, 1, 0.22, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim cPdf As String = ""
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmRicercaArticolo", Function(f)
                                       Dim g = Ui012.Find(Of DataGridView)(f, Function(x) x.Name = "dgvRow")
                                       If Not g.Rows.Cast(Of DataGridViewRow).Any(Function(r) "ACQ50".Equals(r.Cells("CODICE").Value)) Then Return False ' still loading
                                       For Each c As DataGridViewColumn In g.Columns ' the columns a user keeps (its column menu), so that each fits a line
                                           c.Visible = {"DESCRIZIONE", "PREZZO_LORDO", "COSTO_LORDO"}.Contains(c.Name)
                                       Next
                                       f.BeginInvoke(Sub() ' out of the timer's tick, which the print's own dialogs need
                                                         Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnPrint").PerformClick()
                                                         ' Setting DialogResult on the modal search closes it
                                                         ' once the print button's work has returned.
                                                         f.DialogResult = DialogResult.Abort
                                                     End Sub)
                                       Return True
                                   End Function},
            {"Form", Function(f)
                         ' The paper size dialog is a plain Form, so the handler keyed Form also
                         ' meets other plain forms and tells this one apart by its caption.
                         If f.Text <> "Formato" Then Return False
                         f.Controls.OfType(Of Button).First(Function(b) b.Text = "A4").PerformClick()
                         Return True
                     End Function},
            {"MainForm", Function(f)
                             ' The result window's label holds the PDF path on its first line;
                             ' only that line, trimmed, is opened.
                             Dim r As New iTextSharp.text.pdf.PdfReader(Ui012.Find(Of Label)(f).Text.Split(ControlChars.Lf)(0).Trim)
                             For p = 1 To r.NumberOfPages
                                 ' Each page's content stream is decoded as Windows-1252 and
                                 ' appended, so the assertions below can search the printed text
                                 ' as one string.
                                 cPdf &= Text.Encoding.GetEncoding(1252).GetString(r.GetPageContent(p))
                             Next
                             r.Close()
                             f.Close()
                             Return True
                         End Function}}
        Try
            FromPrintMenu(oConn, "btnPrintV_ARTICOLI_LISTINI", h)
        Finally
            ' Cleanup runs in Finally, so the price list is removed even when the print or a
            ' handler throws.
            oConn.ExecuteNonQuery("delete from LISTINO where IDLISTINO = 9610")
            oConn.ExecuteNonQuery("delete from LISTINI_ARTICOLI where IDLISTINO = 9610")
            oConn.Close()
        End Try
        Assert.Contains("ACQUA FRIZZANTE", cPdf)
        ' Either decimal separator is accepted, so the match holds whichever culture formatted 2.5
        ' and 1.22 in the PDF.
        Assert.Matches("2[.,]5", cPdf)
        Assert.Matches("1[.,]22", cPdf)
    End Sub

    ''' <summary>Tabular print "Articoli in vendita e Giacenze" on a new database (the view as db/ ships it): a sellable
    ''' article with its sale price and its stock in the sale warehouse.</summary>
    <Fact>
    Public Sub SaleAndStockTableListsTheArticleWithPriceAndStock()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' The article gets a row with TIPO_MOVIMENTO U and a stock row of quantity 7 for
        ' anagrafica 1, the quantity the grid must show next to the 2.5 price.
        For Each cSql In {"delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101", "delete from GIACENZE where IDARTICOLO = 9101",
                          "insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'U', 2)",
                          "insert into GIACENZE (IDGIACENZA, IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA, QTA, IDMOV_ENT, IDMOV_USC, IDSTATO) values (9620, 9101, 1, 2, 7, 0, 0, 1)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim oValues As Object() = Nothing
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmRicercaArticolo", Function(f)
                                       Dim oRow = Ui012.Find(Of DataGridView)(f, Function(x) x.Name = "dgvRow").Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) "ACQ50".Equals(r.Cells("CODICE").Value))
                                       If oRow Is Nothing Then Return False ' still loading
                                       ' The three cells are copied out before the form is closed,
                                       ' since the grid goes away with it.
                                       oValues = {oRow.Cells("PREZZO_SCONTATO").Value, oRow.Cells("QTA").Value, oRow.Cells("MAGAZZINO").Value}
                                       f.Close()
                                       Return True
                                   End Function}}
        Try
            FromPrintMenu(oConn, "btnV_RICERCA_ARTICOLI_VENDITA", h)
        Finally
            oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9101")
            oConn.ExecuteNonQuery("delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101")
            oConn.Close()
        End Try
        ' oValues stays Nothing if the handler never found the article's row.
        Assert.NotNull(oValues)
        ' Both values go through CDbl, so the check does not depend on the numeric type the grid
        ' cells hold.
        Assert.Equal({2.5, 7.0}, {CDbl(oValues(0)), CDbl(oValues(1))})
        Assert.Equal("MAGAZZINO", oValues(2))
    End Sub

    ''' <summary>Tabular print "Articoli in vendita e Giacenze" after its view lost two columns of the saved layout and gained
    ''' one: the search drops both from the layout and still lists the article.</summary>
    <Fact>
    Public Sub SaleTableDropsTwoColumnsTheViewLost()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' Builds a saved layout under TIPO_RICERCA -1 from the view's current columns, read from
        ' Oracle's USER_TAB_COLUMNS. SIGLA is left out so the view has a column the layout lacks.
        ' PROPRIETA_1 and PROPRIETA_2 are added as the two columns the view has lost.
        For Each cSql In {"delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101", "delete from LAYOUT_RICERCA_ARTICOLO where TIPO_RICERCA = -1",
                          "insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'U', 2)",
                          "insert into LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) select -1, COLUMN_ID, COLUMN_NAME, COLUMN_NAME, 1, 80 from USER_TAB_COLUMNS where TABLE_NAME = 'V_RICERCA_ARTICOLI_VENDITA' and COLUMN_NAME <> 'SIGLA'",
                          "insert into LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) values (-1, 200, 'PROPRIETA_1', 'Proprieta 1', 1, 80)",
                          "insert into LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) values (-1, 201, 'PROPRIETA_2', 'Proprieta 2', 1, 80)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim lListed As Boolean = False
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmRicercaArticolo", Function(f)
                                       If Not Ui012.Find(Of DataGridView)(f, Function(x) x.Name = "dgvRow").Rows.Cast(Of DataGridViewRow).Any(Function(r) "ACQ50".Equals(r.Cells("CODICE").Value)) Then Return False ' still loading
                                       lListed = True
                                       f.Close()
                                       Return True
                                   End Function}}
        Try
            FromPrintMenu(oConn, "btnV_RICERCA_ARTICOLI_VENDITA", h)
            ' Asserted inside the Try so the layout and the article's row are removed even when a
            ' check fails.
            Assert.True(lListed)
            ' Zero PROPRIETA rows left means the search deleted the layout rows of both lost
            ' columns.
            Assert.Equal(0D, Db009.Scalar(oConn, "select count(*) from LAYOUT_RICERCA_ARTICOLO where TIPO_RICERCA = -1 and NOME_COLONNA like 'PROPRIETA%'"))
        Finally
            oConn.ExecuteNonQuery("delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101")
            oConn.ExecuteNonQuery("delete from LAYOUT_RICERCA_ARTICOLO where TIPO_RICERCA = -1")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Variants per category (the list's IEditVariantiCategoria, as frmMainArticoli hands it in): an article dropped
    ''' on the category's variants is saved on exit.</summary>
    <Fact>
    Public Sub CategoryVariantIsSavedOnExit()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from ARTICOLI_VARIANTI where IDCATEGORIA = 9601", "delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9601",
                          "insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9601, 'CONTORNI', 0, 0, 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmVariantiArticolo", Function(f)
                                        ' A list view node of type Articolo for article 9104 plays
                                        ' the part of an article dragged from the list; its
                                        ' thumbnail loads the article from the database.
                                        Dim oNode As New clsNodeListViewItem(9104, "LIMONE", 0, "I0") With {.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo, .Articolo = New clsArticoloTumbNail(New clsArticolo(9104, oConn))}
                                        ' The private drop handler of lstMINUS is called with a
                                        ' copy drop carrying the node, then the exit handler,
                                        ' which is expected to save.
                                        Ui012.Invoke(f, "lstMINUS_DragDrop", f, New DragEventArgs(New DataObject(oNode), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                                        Ui012.Invoke(f, "btnEXIT_Click", f, EventArgs.Empty)
                                        Return True
                                    End Function}}
        Using f As New frmMainArticoli(oConn)
            ' frmMainArticoli is not shown; only its list control is needed to reach
            ' EditVariantiCategoria for category 9601.
            Ui012.Drive(h, Sub() Ui012.Find(Of usrListaArticoli)(f).InterfaceEditVariantiCategoria.EditVariantiCategoria(9601), DialogResult.OK)
        End Using
        ' The variant is stored for the category as a whole, with IDARTICOLO 0 and the dropped
        ' article as IDVARIANTE.
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from ARTICOLI_VARIANTI where IDCATEGORIA = 9601 and IDARTICOLO = 0 and IDVARIANTE = 9104"))
        oConn.ExecuteNonQuery("delete from ARTICOLI_VARIANTI where IDCATEGORIA = 9601")
        oConn.ExecuteNonQuery("delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9601")
        oConn.Close()
    End Sub

    ''' <summary>"Nuova" category (the list's button): a main category typed into frmNewCategoria is saved and shows in the
    ''' category tree.</summary>
    <Fact>
    Public Sub NewCategoryShowsInTheTree()
        Dim oConn As IConnection = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from CATEGORIA_ARTICOLI where DESCR = 'PIATTI CALDI'")
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmBoxMenu", Function(m)
                               ' The menu asking where the category goes is answered with the
                               ' button tagged PARENT_CATEGORIA_ROOT, making it a main category.
                               Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) "PARENT_CATEGORIA_ROOT".Equals(b.Tag)).PerformClick()
                               Return True
                           End Function},
            {"frmNewCategoria", Function(n)
                                    Ui012.Find(Of TextBox)(n, Function(t) t.Name = "txtDESCR").Text = "PIATTI CALDI"
                                    Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(n, Function(b) b.Name = "btnOK").PerformClick()
                                    Return True
                                End Function}}
        Using f As New frmMainArticoli(oConn)
            f.Show()
            Application.DoEvents()
            Dim oLista = Ui012.Find(Of usrListaArticoli)(f)
            Ui012.Drive(h, Sub() Ui012.Invoke(oLista, "NuovaCategoria"), DialogResult.OK) ' the button's job (FLG_EDIT_ARTICOLI aside)
            Dim oTree = Ui012.Find(Of TreeView)(oLista, Function(t) t.Name = "TreeViewCategorie")
            ' Only the tree's top-level nodes are searched, so a category saved under another
            ' parent would fail the check.
            Assert.Contains("PIATTI CALDI", From n As TreeNode In oTree.Nodes Select n.Text)
        End Using
        oConn.ExecuteNonQuery("delete from CATEGORIA_ARTICOLI where DESCR = 'PIATTI CALDI'")
        oConn.Close()
    End Sub

    ''' <summary>Property combinations (frmCombinazioniProprietaArticolo, as the multiple copy opens it): the ticked values give
    ''' every combination; one unticked in the review is left out.</summary>
    <Fact>
    Public Sub CombinationsOfTickedValues()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA in (9601, 9602)", "delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA in (9601, 9602)",
                          "insert into NOMI_PROPRIETA_ARTICOLI (IDPROPRIETA, DESCR, INTERVALLO, IDSTATO_RIGA) values (9601, 'COLORE', 0, 0)",
                          "insert into NOMI_PROPRIETA_ARTICOLI (IDPROPRIETA, DESCR, INTERVALLO, IDSTATO_RIGA) values (9602, 'TAGLIA', 0, 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9603, 9601, 'ROSSO', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9604, 9601, 'BLU', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9605, 9601, 'VERDE', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9606, 9602, 'S', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9607, 9602, 'M', 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim oNomi As New List(Of clsNomeProprietaBase) From {New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", 9601, oConn), New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", 9602, oConn)}
        Using f As New frmCombinazioniProprietaArticolo(oConn, oNomi, 9101)
            f.Show()
            Application.DoEvents()
            ' Each property has its own panel inside pnlMainLists holding one CheckedListBox;
            ' Single throws if a panel holds none or several.
            For Each lst In Ui012.Find(Of Panel)(f, Function(p) p.Name = "pnlMainLists").Controls.OfType(Of Panel).Select(Function(p) p.Controls.OfType(Of CheckedListBox).Single)
                For i = 0 To lst.Items.Count - 1
                    ' Every value but VERDE is ticked: two colours times two sizes gives the four
                    ' rows expected in the review.
                    lst.SetItemChecked(i, lst.Items(i).ToString <> "VERDE")
                Next
            Next
            Dim btnOK = Ui012.Find(Of Control)(f, Function(b) b.Name = "btnOK")
            ' The first OK moves to the review grid instead of closing; the second, below,
            ' confirms it and sets DialogResult.
            Ui012.Invoke(f, "btnOK_Click", btnOK, EventArgs.Empty) ' to the review
            Dim g = Ui012.Find(Of DataGridView)(f, Function(x) x.Name = "dgvResult")
            Assert.Equal(4, g.Rows.Count)
            ' The first three cells are skipped; the rest hold the property values, joined in
            ' column order, here BLU/M.
            Dim cFirst = String.Join("/", From c As DataGridViewCell In g.Rows(0).Cells Skip 3 Select c.Value)
            ' Clicking the cell in column 1 of row 0 switches Genera off for BLU/M, so only three
            ' of the four combinations come back.
            Ui012.Invoke(f, "CaptureDgvCelClick", g, New DataGridViewCellEventArgs(1, 0)) ' "Genera" off for the first
            Ui012.Invoke(f, "btnOK_Click", btnOK, EventArgs.Empty)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            ' Each combination's values are ordered by property id, colour (9601) before size
            ' (9602), and the joined strings sorted, so the check does not depend on the
            ' dictionary's order.
            Dim cCombos = (From c In f.CombinazioniApply.Values Select String.Join("/", c.OrderBy(Function(x) x.NomeProprieta.IdProprieta).Select(Function(x) x.SingleValue))).OrderBy(Function(s) s).ToList
            Assert.Equal("BLU/M", cFirst)
            Assert.Equal({"BLU/S", "ROSSO/M", "ROSSO/S"}, cCombos)
        End Using
        oConn.ExecuteNonQuery("delete from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA in (9601, 9602)")
        oConn.ExecuteNonQuery("delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA in (9601, 9602)")
        oConn.Close()
    End Sub

    ''' <summary>Property combinations with the first property left unticked: in the review each value stays under its own
    ''' property's column, the unticked one's column empty.</summary>
    <Fact>
    Public Sub CombinationValuesStayUnderTheirProperty()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA in (9601, 9602)", "delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA in (9601, 9602)",
                          "insert into NOMI_PROPRIETA_ARTICOLI (IDPROPRIETA, DESCR, INTERVALLO, IDSTATO_RIGA) values (9601, 'COLORE', 0, 0)",
                          "insert into NOMI_PROPRIETA_ARTICOLI (IDPROPRIETA, DESCR, INTERVALLO, IDSTATO_RIGA) values (9602, 'TAGLIA', 0, 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9603, 9601, 'ROSSO', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9606, 9602, 'S', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9607, 9602, 'M', 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim oNomi As New List(Of clsNomeProprietaBase) From {New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", 9601, oConn), New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", 9602, oConn)}
        Using f As New frmCombinazioniProprietaArticolo(oConn, oNomi, 9101)
            f.Show()
            Application.DoEvents()
            For Each lst In Ui012.Find(Of Panel)(f, Function(p) p.Name = "pnlMainLists").Controls.OfType(Of Panel).Select(Function(p) p.Controls.OfType(Of CheckedListBox).Single)
                For i = 0 To lst.Items.Count - 1
                    ' With ROSSO unticked no colour is ticked at all, so the combinations come
                    ' from the sizes alone.
                    lst.SetItemChecked(i, lst.Items(i).ToString <> "ROSSO") ' only the sizes
                Next
            Next
            Ui012.Invoke(f, "btnOK_Click", Ui012.Find(Of Control)(f, Function(b) b.Name = "btnOK"), EventArgs.Empty) ' to the review
            Dim g = Ui012.Find(Of DataGridView)(f, Function(x) x.Name = "dgvResult")
            ' With the colour column empty each row joins as an empty string, a slash and the
            ' size, giving /M and /S; a size shifted into the colour column would read M/ instead.
            Dim cRows = (From r As DataGridViewRow In g.Rows Select String.Join("/", From c As DataGridViewCell In r.Cells Skip 3 Select c.Value)).ToList
            Assert.Equal({"/M", "/S"}, cRows.ToArray)
        End Using
        oConn.ExecuteNonQuery("delete from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA in (9601, 9602)")
        oConn.ExecuteNonQuery("delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA in (9601, 9602)")
        oConn.Close()
    End Sub

    ''' <summary>Validity of an article (frmValiditaOggetto from the editor's button): Sunday unticked, saved with the article.</summary>
    <Fact>
    Public Sub ArticleValidityIsSaved()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101", ' its stock is loaded and unloaded, as its save requires
                          "insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'E', 1)",
                          "insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'U', 2)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmValiditaOggetto", Function(f)
                                       ' Item 6 of the week list is Sunday, as the assertions on
                                       ' Domenica and Lunedi below bear out; it is the only day
                                       ' unticked.
                                       Ui012.Find(Of ListView)(f, Function(l) l.Name = "ListViewWeek").Items(6).Checked = False
                                       Ui012.Invoke(f, "btnOK_Click", f, EventArgs.Empty)
                                       Return True
                                   End Function}}
        Using f As New frmEditArticolo(9101, oConn)
            f.Show()
            Application.DoEvents()
            ' Both the validity dialog and the save run inside Drive, which handles
            ' frmValiditaOggetto and is handed Yes as its answer, collecting box texts in msgs.
            Ui012.Drive(h, Sub()
                         Ui012.Invoke(f, "btnValiditaArticolo_Click", f, EventArgs.Empty)
                         Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnSAVE").PerformClick()
                     End Sub, DialogResult.Yes, msgs)
            ' The collected box texts become the failure message, showing why a save was refused.
            Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
        End Using
        ' A fresh clsArticolo reloads from the database, so the checks see what was saved and not
        ' the editor's copy.
        Dim oVal = New clsArticolo(9101, oConn).ValiditaArticolo
        Assert.False(oVal.Domenica)
        Assert.True(oVal.Lunedi)
        Assert.False(oVal.Valido(New Date(2026, 12, 13, 12, 0, 0))) ' a Sunday
        oConn.ExecuteNonQuery("delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101")
        oConn.Close()
    End Sub

    ''' <summary>Variants on sale per category (frmModArticoliVariantiVendita): saving keeps a stored quantity with decimals.</summary>
    <Fact>
    Public Sub VariantQuantitiesKeepTheirDecimalsOnSave()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from MOD_ARTICOLO_VARIANTI_VENDITA where IDCATEGORIA = 9100")
        ' QTA_MINIMA 1.5 has a fraction; a save that rounded it to a whole number would store 1 or
        ' 2 and fail the check below.
        oConn.ExecuteNonQuery("insert into MOD_ARTICOLO_VARIANTI_VENDITA (IDCATEGORIA, IDARTICOLO, QTA_MINIMA, QTA_MASSIMA) values (9100, 0, 1.5, 3)")
        Using f As New frmModArticoliVariantiVendita(oConn, 9100, 0)
            f.Show()
            Application.DoEvents()
            ' The save handler is called directly on the shown form, with the stored row loaded
            ' and left unchanged.
            Ui012.Invoke(f, "btnSAVE_Click", f, EventArgs.Empty)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal(1.5D, CDec(Db009.Scalar(oConn, "select QTA_MINIMA from MOD_ARTICOLO_VARIANTI_VENDITA where IDCATEGORIA = 9100")))
        oConn.ExecuteNonQuery("delete from MOD_ARTICOLO_VARIANTI_VENDITA where IDCATEGORIA = 9100")
        oConn.Close()
    End Sub

End Class
