Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>A new article typed into frmEditArticolo and saved with its button, as the manager's "Nuovo" opens it.</summary>
<Collection("WinForms")>
Public Class EditArticoloTests

    Private Shared Function Fill(oConn As IConnection, cDescr As String, cCodice As String) As frmEditArticolo
        Dim oIva As New clsIVA(0, oConn, True) ' the VAT rates as a fresh start loads them
        Dim f As New frmEditArticolo(0, oConn)
        f.InitUDMStandard()
        f.Show()
        Application.DoEvents()
        Dim cmb = Ui012.Find(Of ComboBox)(f, Function(c) c.Name = "cmbCATEGORIA")
        cmb.SelectedItem = cmb.Items.Cast(Of clsCategoriaArticolo).First(Function(c) c.IdCategoria = 9100)
        Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtDESCR").Text = cDescr
        Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtNOME").Text = cDescr & " 33CL"
        Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtContatore").Text = cCodice
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Deletes the articles named cDescr... with their price lists (a price list of no article stops a propagation).</summary>
    Private Shared Sub Elimina(oConn As IConnection, cDescr As String)
        For Each cSql In {"delete from LISTINO where IDLISTINO in (select IDLISTINO from LISTINI_ARTICOLI where IDARTICOLO in (select IDARTICOLO from ARTICOLI where DESCR like :pD))",
                          "delete from LISTINI_ARTICOLI where IDARTICOLO in (select IDARTICOLO from ARTICOLI where DESCR like :pD)",
                          "delete from ARTICOLI where DESCR like :pD"}
            oConn.ExecuteNonQuery(cSql, New clsParameters(":pD", cDescr & "%"))
        Next
    End Sub

    Private Shared Sub Save(f As frmEditArticolo, answer As DialogResult, messages As List(Of String))
        Dim tmr = Ui012.AnswerBoxes(answer, messages)
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnSAVE").PerformClick()
        tmr.Stop()
    End Sub

    <Fact>
    Public Sub NewArticleIsSavedAndReloads()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Elimina(oConn, "ARANCIATA")
        Dim msgs As New List(Of String)
        Using f = Fill(oConn, "ARANCIATA", "ARA33")
            Save(f, DialogResult.Yes, msgs)
            Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
            Dim oArt As New clsArticolo(f.Articolo.IdArticolo, oConn)
            Assert.Equal("ARANCIATA", oArt.Descr)
            Assert.Equal("ARANCIATA 33CL", oArt.Nome)
            Assert.Equal(9100L, oArt.Categoria.IdCategoria)
        End Using
        Elimina(oConn, "ARANCIATA")
        oConn.Close()
    End Sub

    ''' <summary>An existing code blocks the save; a missing one is asked about, and "No" keeps the form open.</summary>
    <Fact>
    Public Sub DuplicateOrRefusedEmptyCodeIsNotSaved()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from ARTICOLI where DESCR like 'CHINOTTO%'")
        For Each cCodice In {"ACQ50", ""}
            Dim msgs As New List(Of String)
            Using f = Fill(oConn, "CHINOTTO", cCodice)
                Save(f, IIf(cCodice = "", DialogResult.No, DialogResult.OK), msgs)
                Assert.NotEqual(DialogResult.OK, f.DialogResult)
                Assert.Contains(IIf(cCodice = "", "Codice Mnemonico", "Codice articolo duplicato"), String.Join("|", msgs))
            End Using
        Next
        Assert.Equal(0D, Db009.Scalar(oConn, "select count(*) from ARTICOLI where DESCR = 'CHINOTTO'"))
        oConn.Close()
    End Sub

    ''' <summary>A component dragged onto the bill of materials (frmDistintaBase, as the article editor opens it) with its
    ''' quantity is saved; the expanded bill the inventory reads gets it, and the bill is the article's from now on.</summary>
    <Fact>
    Public Sub BillOfMaterialsIsSavedAndExpanded()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from DISTINTA_BASE where IDARTICOLO_PADRE = 9101")
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.Yes, msgs)
        Try
            Using f As New frmDistintaBase(oConn, New clsArticolo(9101, oConn))
                f.Show()
                Application.DoEvents()
                Ui012.Invoke(f, "frmDistintaBase_Activated", f, EventArgs.Empty) ' loads the article's bill, as the first activation does
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnModificaDistinta").PerformClick()
                Dim oNode As New clsNodeTreeViewItem(9104, "LIMONE") With {.TypeOfItem = clsNodeTreeViewItem.DefTypeOfItem.Articolo, .Articolo = New clsArticolo(9104, oConn)}
                Dim oGrid = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvComponenti")
                Ui012.Invoke(f, "dgvComponenti_DragDrop", oGrid, New DragEventArgs(New DataObject(oNode), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                oGrid.Rows(0).Cells(oGrid.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.DataPropertyName = "QTA").Index).Value = 0.5D
                Ui012.Find(Of clsDateTimePikerValidita)(f, Function(d) d.Name = "dtFINE").TipoValore = TipoValoreData.Indefinito ' no end, as the user picks it
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnSalva").PerformClick()
                Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
            End Using
        Finally
            tmr.Stop()
        End Try
        Dim nIdDistinta = Db009.Scalar(oConn, "select IDDISTINTA from DISTINTA_BASE where IDARTICOLO_PADRE = 9101 and IDARTICOLO = 9104 and QTA = 0.5")
        Assert.NotNull(nIdDistinta)
        Assert.Equal(CDec(nIdDistinta), CDec(Db009.Scalar(oConn, "select F_IDDISTINTA_ARTICOLO(9101, SYSDATE) from DUAL")))
        Assert.Equal(0.5D, CDec(Db009.Scalar(oConn, "select QTA from DISTINTA_BASE_ESPANSA where IDDISTINTA = :pID and IDARTICOLO_PADRE = 9101 and IDARTICOLO = 9104", New clsParameters(":pID", nIdDistinta))))
        oConn.ExecuteNonQuery("delete from DISTINTA_BASE where IDARTICOLO_PADRE = 9101")
        oConn.Close()
    End Sub

    ''' <summary>Cost detail (frmDettaglioCogsArticolo, from the article editor): the sale price with the current purchase
    ''' cost and the cost's share of the net price.</summary>
    <Fact>
    Public Sub CostDetailGivesTheCostShareOfTheNetPrice()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from LISTINO where IDLISTINO = 9106",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9106, 9101, 0, 1, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9107, 9106, 0, 1, 1.22, 1, 0.22, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Using f As New frmDettaglioCogsArticolo(oConn, New clsArticolo(9101, oConn, True), 0, 0)
            f.Show()
            Dim oGrid = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvRows")
            Dim tEnd = Now.AddSeconds(10)
            Do While oGrid.Rows.Count = 0 AndAlso Now < tEnd
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Dim oRow = oGrid.Rows(0)
            Assert.Equal("2.05|1|48.78 %", String.Join("|", CDec(oRow.Cells("PREZZO_NETTO").Value), CDec(oRow.Cells("COSTO").Value), oRow.Cells("COGS").Value).Replace(",", "."))
        End Using
        oConn.ExecuteNonQuery("delete from LISTINO where IDLISTINO = 9106")
        oConn.Close()
    End Sub

    ''' <summary>Cost detail of an article with a sale price but no current cost list: the sale price is listed, at no cost.</summary>
    <Fact>
    Public Sub CostDetailWithoutACostListStillListsTheSalePrice()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn) ' its sale price only
        Using f As New frmDettaglioCogsArticolo(oConn, New clsArticolo(9101, oConn, True), 0, 0)
            f.Show()
            Dim oGrid = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvRows")
            Dim tEnd = Now.AddSeconds(5)
            Do While oGrid.Rows.Count = 0 AndAlso Now < tEnd
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal(1, oGrid.Rows.Count)
            Dim oRow = oGrid.Rows(0)
            Assert.Equal("2.05|0|0.00 %", String.Join("|", CDec(oRow.Cells("PREZZO_NETTO").Value), CDec(oRow.Cells("COSTO").Value), oRow.Cells("COGS").Value).Replace(",", "."))
        End Using
        oConn.Close()
    End Sub

    ''' <summary>Bill of materials imported ("Importa") from a product that holds the article itself: the article is not made a
    ''' component of its own bill.</summary>
    <Fact>
    Public Sub BillImportLeavesOutTheArticleItself()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from DISTINTA_BASE where IDARTICOLO_PADRE in (9101, 9104)")
        oConn.ExecuteNonQuery("insert into DISTINTA_BASE (IDDISTINTA, IDARTICOLO_PADRE, IDSERIALE_PADRE, RIGA_DISTINTA, IDARTICOLO, IDSERIALE, IDUDM, SCALA_UDM, QTA, INIZIO_VALIDITA) values (9190, 9104, 0, 1, 9101, 0, 1, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))")
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.Yes, msgs)
        Try
            Using f As New frmDistintaBase(oConn, New clsArticolo(9101, oConn))
                f.Show()
                Application.DoEvents()
                Ui012.Invoke(f, "frmDistintaBase_Activated", f, EventArgs.Empty) ' loads the article's bill, as the first activation does
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnModificaDistinta").PerformClick()
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnCOPY").PerformClick()
                Ui012.Invoke(f, "CaptureArticoloSelected", 9104L) ' the product picked in the catalogue
                Dim oGrid = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvComponenti")
                Dim nCol = oGrid.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.DataPropertyName = "IDARTICOLO").Index
                Assert.Contains("Copia lista componenti", String.Join("|", msgs))
                Assert.Equal(0, oGrid.Rows.Cast(Of DataGridViewRow).Count(Function(r) "9101".Equals(CStr(r.Cells(nCol).Value))))
            End Using
        Finally
            tmr.Stop()
        End Try
        oConn.ExecuteNonQuery("delete from DISTINTA_BASE where IDARTICOLO_PADRE in (9101, 9104)")
        oConn.Close()
    End Sub

    ''' <summary>An article's stored code is shown under the code type with the longest prefix it starts with, also when a
    ''' shorter overlapping type comes first by description.</summary>
    <Fact>
    Public Sub StoredCodeGetsTheLongestMatchingCodeType()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from CODART_CONTATORI where CODICE in ('Q9', 'Q9X')",
                          "insert into CODART_CONTATORI (CODICE, DESCR, LUNGHEZZA, CONTATORE) values ('Q9', 'A CORTO', 3, 0)",
                          "insert into CODART_CONTATORI (CODICE, DESCR, LUNGHEZZA, CONTATORE) values ('Q9X', 'B LUNGO', 3, 1)",
                          "update ARTICOLI set CODICE = 'Q9X001' where IDARTICOLO = 9101"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Try
            Using u As New usrCodArt
                u.SetUsrCodArt(oConn, New clsArticolo(9101, oConn), True, "")
                Assert.Equal("Q9X", u.TipoCodice)
                Assert.Equal("Q9X001", u.Codice)
            End Using
        Finally
            oConn.ExecuteNonQuery("delete from CODART_CONTATORI where CODICE in ('Q9', 'Q9X')")
            Db009.ArticoloDiProva(oConn)
            oConn.Close()
        End Try
    End Sub

End Class
