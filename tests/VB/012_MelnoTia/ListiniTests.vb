Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>
''' The price grid (frmGridLiistini, as the article editor opens it for one article) and the usual
''' suppliers per branch (frmEditFornitoriAbituali), driven through their own edit and save steps.
''' </summary>
<Collection("WinForms")>
Public Class ListiniTests

    Private Shared Function Rows(f As frmGridLiistini) As List(Of DataGridViewRow)
        Return Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvRow").Rows.Cast(Of DataGridViewRow).ToList
    End Function

    <Fact>
    Public Sub ClosingAPriceAndEnteringTheNextOneIsSaved()
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT") ' amounts typed with a decimal comma
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            Using f As New frmGridLiistini(oConn, 0, -1, -1, 9101)
                f.Show()
                Application.DoEvents()
                Dim oPrezzo = Rows(f).Single(Function(r) r.Cells("IDPREZZO").Value = 9103)
                Assert.Equal(2.5D, CDec(oPrezzo.Cells("IMPORTO").Value))
                Dim nAnagrafica = oPrezzo.Cells("IDANAGRAFICA").Value
                ' the current price ends now ("Fino ad ora"), which opens a row for the next one
                Ui012.Invoke(f, "OpenEdit", oPrezzo)
                CType(Ui012.Field(f, "dtTermin"), clsDateTimePikerValidita).TipoValore = TipoValoreData.Immediato
                Assert.True(Ui012.Invoke(f, "SetEdit"), String.Join("|", msgs))
                Dim oNuovo = Rows(f).Single(Function(r) r.Cells("IDPREZZO").Value = -1 AndAlso Equals(r.Cells("IDANAGRAFICA").Value, nAnagrafica)) ' the head office's, not a branch's
                Ui012.Invoke(f, "OpenEdit", oNuovo)
                CType(Ui012.Field(f, "oTxtPrezzo"), TextBox).Text = "3,00"
                Assert.True(Ui012.Invoke(f, "SetEdit"))
                Assert.True(Ui012.Invoke(f, "CheckDati"))
                Assert.True(Ui012.Invoke(f, "SaveListini"), String.Join("|", msgs))
            End Using
        Finally
            tmr.Stop()
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
        Assert.NotNull(Db009.Scalar(oConn, "select FINE_IDPREZZO from LISTINO where IDPREZZO = 9103"))
        ' the next price, in the same price list, from the second after: 3.00 of which 2.46 net at 22% VAT
        Assert.Equal("3|2.46", Db009.Scalar(oConn, "select IMPORTO || '|' || IMPONIBILE from LISTINO where IDLISTINO = 9102 and FINE_IDPREZZO is null and INIZIO_IDPREZZO > (select FINE_IDPREZZO from LISTINO where IDPREZZO = 9103)"))
        oConn.Close()
    End Sub

    <Fact>
    Public Sub OverlappingPricesAreRejected()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, QTA_MIN, QTA_UNI, INIZIO_IDPREZZO) values (9106, 9102, 0, 1, 2.8, 2.3, 0.5, 2, 0, 1, TO_DATE('01-06-2021','DD-MM-YYYY'))")
        Using f As New frmGridLiistini(oConn, 0, -1, -1, 9101)
            f.Show()
            Application.DoEvents()
            Assert.False(Ui012.Invoke(f, "CheckDati"))
            Assert.All(Rows(f).Where(Function(r) r.Cells("IDPREZZO").Value > 9100), Sub(r) Assert.Equal(1, CInt(r.Cells("ERROR").Value)))
        End Using
        oConn.ExecuteNonQuery("delete from LISTINO where IDPREZZO = 9106")
        oConn.Close()
    End Sub

    ''' <summary>Price detail (frmEditListinoArticolo, from the article editor's button): with the archive view off, as it
    ''' starts, the current price is listed and a closed one is not; "Visualizza Storico" adds the closed one.</summary>
    <Fact>
    Public Sub PriceDetailShowsClosedPricesOnlyWithTheArchiveView()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA_VOLATILI where PROPRIETA like 'EDIT_LISTINO_%'")
        oConn.ExecuteNonQuery("insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO, FINE_IDPREZZO) values (9108, 9102, 0, 1, 2.2, 1.8, 0.4, 2, 0, 0, 0, 1, TO_DATE('01-01-2019','DD-MM-YYYY'), TO_DATE('31-12-2019','DD-MM-YYYY'))")
        Dim cShown As New List(Of String)
        Dim Shown = Function(d As Form) String.Join("|", Ui012.Find(Of Panel)(d, Function(p) p.Name = "pnlRows").Controls.OfType(Of usrEditRigaIdPrezzo).Where(Function(r) r.Visible).Select(Function(r) r.Stato.ToString).OrderBy(Function(s) s))
        Dim lArchive = clsLoadArticoloListinoArchive.LoadArticoloListinoArchive
        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True ' as the manager's start sets it
        Try
            Using f As New frmEditArticolo(9101, oConn)
                f.Show()
                Application.DoEvents()
                Ui012.Drive(New Dictionary(Of String, Func(Of Form, Boolean)) From {
                    {"frmEditListinoArticolo", Function(d)
                                                   cShown.Add(Shown(d))
                                                   Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(d, Function(b) b.Name = "btnViewStorage").PerformClick()
                                                   cShown.Add(Shown(d))
                                                   d.Close()
                                                   Return True
                                               End Function}},
                    Sub() Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnDettagliPrezzo").PerformClick(), DialogResult.No)
            End Using
        Finally
            clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = lArchive
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA_VOLATILI where PROPRIETA like 'EDIT_LISTINO_%'")
            oConn.ExecuteNonQuery("delete from LISTINO where IDPREZZO = 9108")
        End Try
        Assert.Equal({"Modificabile", "Modificabile|Storico"}, cShown)
        oConn.Close()
    End Sub

    ''' <summary>Price detail's "Rinnovo" of a price that ends on a date, for all rows (nothing selected) and then for the
    ''' selected row only: each successor starts the second after that end.</summary>
    <Fact>
    Public Sub RenewedPriceStartsAfterTheEndOfTheRenewedOne()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA_VOLATILI where PROPRIETA like 'EDIT_LISTINO_%'")
        oConn.ExecuteNonQuery("update LISTINO set FINE_IDPREZZO = TO_DATE('31-12-2030','DD-MM-YYYY') where IDPREZZO = 9103")
        Dim tmr = Ui012.AnswerBoxes(DialogResult.Yes) ' "Rinnovare solo la riga selezionata ?"
        Dim cStarts As New List(Of Date)
        Try
            Using f As New frmEditListinoArticolo(oConn, New clsArticolo(9101, oConn), Now)
                f.Show()
                Application.DoEvents()
                Dim oRows = Function() Ui012.Find(Of Panel)(f, Function(p) p.Name = "pnlRows").Controls.OfType(Of usrEditRigaIdPrezzo).ToList
                Dim oSource = oRows().Single(Function(r) r.Listino.IdPrezzo = 9103)
                f.ItemListinoSelected = Nothing
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnRINNOVO").PerformClick()
                f.ItemListinoSelected = oSource
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnRINNOVO").PerformClick()
                cStarts = oRows().Where(Function(r) r.Stato = usrEditRigaIdPrezzo.DefStatoIdPrezzo.Proposto).Select(Function(r) r.Listino.InizioIdPrezzo).ToList
            End Using
        Finally
            tmr.Stop()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA_VOLATILI where PROPRIETA like 'EDIT_LISTINO_%'")
        End Try
        Assert.Equal({#12/31/2030 12:00:01 AM#, #12/31/2030 12:00:01 AM#}, cStarts)
        oConn.Close()
    End Sub

    ''' <summary>The price-list types are listed, sale (0) and purchase (1) first.</summary>
    <Fact>
    Public Sub PriceListTypesAreListedBaseTypesFirst()
        Dim oConn As IConnection = Db009.OpenChecked()
        Using f As New frmEditTipoListino(oConn)
            Dim oIds = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvTipoListino").Rows.Cast(Of DataGridViewRow).Select(Function(r) CLng(r.Cells(1).Value))
            Assert.Equal({0L, 1L}, oIds.Take(2))
        End Using
        oConn.Close()
    End Sub

    ''' <summary>Price-list types (frmEditTipoListino): a new type derived from the sale type (0) at 10% off, confirmed when
    ''' the screen says the parent's prices will be inserted, gets them: 9101's 2.50 as 2.25, 1.84 net of its 22% VAT.</summary>
    <Fact>
    Public Sub NewDerivedTypeGetsItsParentsPrices()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim cTipi = "select IDTIPO_LISTINO from TIPO_LISTINO where DESCR = 'SOCI'"
        For Each cSql In {"delete from LISTINO where IDLISTINO in (select IDLISTINO from LISTINI_ARTICOLI where IDTIPO_LISTINO in (" & cTipi & "))",
                          "delete from LISTINI_ARTICOLI where IDTIPO_LISTINO in (" & cTipi & ")", "delete from TIPO_LISTINO where DESCR = 'SOCI'"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.Yes, msgs)
        Try
            Using f As New frmEditTipoListino(oConn)
                Ui012.Invoke(f, "btnNEW_Click", f, EventArgs.Empty)
                Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtDescr").Text = "SOCI"
                Dim cmb = Ui012.Find(Of ComboBox)(f, Function(c) c.Name = "cmbParent")
                cmb.SelectedItem = cmb.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Id = 0)
                Ui012.Find(Of NumericUpDown)(f, Function(n) n.Name = "numPerc").Value = 10
                Ui012.Invoke(f, "btnSAVE_Click", f, EventArgs.Empty)
            End Using
        Finally
            tmr.Stop()
        End Try
        Assert.Contains(msgs, Function(m) m.Contains("Verranno Inseriti"))
        Dim Prezzo = Function(c As String) Db009.Scalar(oConn, "select l." & c & " from LISTINO l, LISTINI_ARTICOLI la where la.IDLISTINO = l.IDLISTINO and la.IDARTICOLO = 9101 and la.IDTIPO_LISTINO in (" & cTipi & ")")
        Assert.Equal({2.25D, 1.84D}, {CDec(Prezzo("IMPORTO")), CDec(Prezzo("IMPONIBILE"))})
        oConn.Close()
    End Sub

    <Fact>
    Public Sub UsualSupplierOfABranchIsSaved()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from FORNITORI_ABITUALI_FILIALI where IDARTICOLO = 9101", "delete from FILIALI where IDANAGRAFICA = 9200",
                          "delete from ANAGRAFICA where IDANAGRAFICA in (9200, 9201)", "delete from LISTINI_ARTICOLI where IDLISTINO = 9202",
                          "insert into ANAGRAFICA (IDANAGRAFICA, DESCR, IDVALUTA) values (9200, 'FILIALE NORD', 'EUR')",
                          "insert into ANAGRAFICA (IDANAGRAFICA, DESCR, IDVALUTA) values (9201, 'BIBITE SRL', 'EUR')",
                          "insert into FILIALI (IDANAGRAFICA, ENABLED) values (9200, 1)",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9202, 9101, 9201, 1, 0, 'EUR')"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Using f As New frmEditFornitoriAbituali(oConn)
            Dim oGrid = Ui012.Find(Of DataGridView)(f)
            Dim oRow = CType(Ui012.Field(f, "oTable"), DataTable).Rows.Cast(Of DataRow).Single(Function(r) r("IDARTICOLO") = 9101 AndAlso r("IDFILIALE") = 9200)
            oRow("IDFORNITORE") = 9201
            Assert.True(f.Save())
        End Using
        Assert.Equal(9201D, Db009.Scalar(oConn, "select IDFORNITORE from FORNITORI_ABITUALI_FILIALI where IDFILIALE = 9200 and IDARTICOLO = 9101"))
        oConn.ExecuteNonQuery("delete from FILIALI where IDANAGRAFICA = 9200")
        oConn.Close()
    End Sub

    ''' <summary>Usual suppliers' column filter (frmEditFornitoriAbitualiFilter): a search of two words is taken (no error) and
    ''' the values holding both stay listed (Mono's BindingSource drops the view's filter, so the others are not checked).</summary>
    <Fact>
    Public Sub SupplierFilterSearchOfTwoWords()
        Dim oTable As New DataTable
        oTable.Columns.Add("FORNITORE", GetType(String))
        For Each cName In {"ROSSI BIBITE", "BIANCHI SRL", "ROSSETTI BIRRE"}
            oTable.Rows.Add(cName)
        Next
        Using f As New frmEditFornitoriAbitualiFilter()
            f.InitGrid(oTable, "FORNITORE", New Dictionary(Of String, List(Of String)))
            Ui012.Invoke(f, "SetDataView", "ross bi")
            Dim oView = CType(CType(Ui012.Field(f, "oData"), BindingSource).List, DataView)
            Dim cListed = (From r As DataRowView In oView Select CStr(r("FORNITORE"))).ToList
            Assert.Contains("ROSSI BIBITE", cListed)
            Assert.Contains("ROSSETTI BIRRE", cListed)
        End Using
    End Sub

    ''' <summary>Price-list types (frmTipoListino): saving the time bands of a type closes only its active bands; a band
    ''' closed earlier keeps the end of validity it has.</summary>
    <Fact>
    Public Sub SavingTheBandsKeepsTheEndOfClosedBands()
        Dim oConn As IConnection = Db009.OpenChecked()
        For Each cSql In {"delete from LISTINO_FASCE where IDTIPO_LISTINO = 9701", "delete from TIPO_LISTINO where IDTIPO_LISTINO = 9701",
                          "insert into TIPO_LISTINO (IDTIPO_LISTINO, DESCR) values (9701, 'SERALE')",
                          "insert into LISTINO_FASCE (IDTIPO_LISTINO, IDGIORNO, INIZIO_FASCIA, FINE_FASCIA, INIZIO_VALIDITA, FINE_VALIDITA) values (9701, 1, TO_DATE('01-01-2000 18.00','DD-MM-YYYY HH24.MI'), TO_DATE('01-01-2000 22.00','DD-MM-YYYY HH24.MI'), TO_DATE('01-01-2019','DD-MM-YYYY'), TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            Using f As New frmTipoListino(oConn)
                f.Show()
                Application.DoEvents()
                f.IdTipoListinoSelected = 9701
                Ui012.Invoke(f, "btnSave_Click", f, EventArgs.Empty)
                Application.DoEvents()
            End Using
        Finally
            tmr.Stop()
        End Try
        Assert.Contains("Salvataggio terminato con successo!", msgs)
        Assert.Equal("01-01-2020", Db009.Scalar(oConn, "select TO_CHAR(FINE_VALIDITA, 'DD-MM-YYYY') from LISTINO_FASCE where IDTIPO_LISTINO = 9701"))
        oConn.ExecuteNonQuery("delete from LISTINO_FASCE where IDTIPO_LISTINO = 9701")
        oConn.ExecuteNonQuery("delete from TIPO_LISTINO where IDTIPO_LISTINO = 9701")
        oConn.Close()
    End Sub

    ''' <summary>Price-list types (frmTipoListino): "rename" with no type chosen opens no editing, so the sale type (0)
    ''' cannot be renamed by mistake.</summary>
    <Fact>
    Public Sub RenameWithNoTypeChosenEditsNothing()
        Dim oConn As IConnection = Db009.OpenChecked()
        Using f As New frmTipoListino(oConn)
            f.Show()
            Application.DoEvents()
            Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvTIPO_LISTINO").ClearSelection()
            Ui012.Invoke(f, "btnRenameListino_Click", f, EventArgs.Empty)
            Assert.False(Ui012.Find(Of Panel)(f, Function(p) p.Name = "pnlEditListino").Visible)
        End Using
        oConn.Close()
    End Sub

    ''' <summary>The price grid keeps the key of each row waiting for a price and of each head-office price; removing a row
    ''' drops that row's key, not the key of the row that moves up into its place.</summary>
    <Fact>
    Public Sub RemovingARowDropsItsOwnKey()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Using f As New frmGridLiistini(oConn, 0, -1, -1, 9101)
            f.Show()
            Application.DoEvents()
            Dim oGrid = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvRow")
            Dim oPrezzo = Rows(f).Single(Function(r) r.Cells("IDPREZZO").Value = 9103)
            Dim oAttesa = Rows(f).Single(Function(r) r.Cells("IDPREZZO").Value = -1 AndAlso r.Index = oPrezzo.Index + 1) ' a branch's, with no price
            Dim cKeyAttesa = oAttesa.Cells("IDANAGRAFICA").Value.ToString & "_9101"
            Assert.True(CType(Ui012.Field(f, "oKeys"), SortedList).ContainsKey(cKeyAttesa))
            oGrid.Rows.Remove(oPrezzo)
            Assert.True(CType(Ui012.Field(f, "oKeys"), SortedList).ContainsKey(cKeyAttesa))
            Assert.False(CType(Ui012.Field(f, "oKeysDefault"), SortedList).ContainsKey("0_9101"))
        End Using
        oConn.Close()
    End Sub

    ''' <summary>The price grid shows an active price (state 0) with its "Abilitato" box ticked.</summary>
    <Fact>
    Public Sub AnActivePriceShowsEnabled()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Using f As New frmGridLiistini(oConn, 0, -1, -1, 9101)
            f.Show()
            Application.DoEvents()
            Dim oPrezzo = Rows(f).Single(Function(r) r.Cells("IDPREZZO").Value = 9103)
            Assert.Equal(CheckState.Checked, CType(oPrezzo.Cells("ABILITATO").Value, CheckState))
        End Using
        oConn.Close()
    End Sub

End Class
