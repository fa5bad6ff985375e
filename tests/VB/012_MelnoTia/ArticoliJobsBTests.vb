' Exercises the article editor frmEditArticolo and the screens it opens, on a test article 9502
' rebuilt by Articolo, which deletes the rows of every linked table and inserts category 9501 and
' the article. Nested modal screens are driven either by Ui012.Drive or by the WhenShown timer,
' which acts once on each visible form of a listed type. Message boxes are answered by
' Ui012.AnswerBoxes, whose collected texts become the failure message when a save is refused.
' Because Articolo empties the article's linked tables before inserting, rows a test leaves in
' them are cleared on the next run.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>Jobs of the article editor (frmEditArticolo): stock, branches, other contents, gallery, image, discount codes, on
''' article 9502.</summary>
<Collection("WinForms")>
Public Class ArticoliJobsBTests

    ''' <summary>Category 9501 holding article 9502 (stock managed when lGiacenza), with nothing linked to it.</summary>
    Private Shared Function Articolo(lGiacenza As Boolean) As IConnection
        Dim oConn As IConnection = Db009.OpenChecked()
        ' Prices are deleted first, through the article's price lists, because the subquery needs
        ' the LISTINI_ARTICOLI rows that the loop below removes.
        oConn.ExecuteNonQuery("delete from LISTINO where IDLISTINO in (select IDLISTINO from LISTINI_ARTICOLI where IDARTICOLO = 9502)")
        ' Linked tables are emptied for the article before ARTICOLI itself, which comes last so
        ' that no linked row is left pointing at a deleted article.
        For Each cSql In {"LISTINI_ARTICOLI", "ARTICOLI_TIPO_CAUSALE", "ARTICOLI_FLAGS_GIACENZA", "PROPRIETA_ARTICOLI", "MOVIMENTI", "GIACENZE", "ARTICOLI_FILIALI", "GALLERIA_ARTICOLI", "CONTENUTI_ARTICOLI", "CONTENUTI_ARTCAT_ORDINE", "IMMAGINI_ARTICOLO",
                          "CODICI_SCONTO_ARTICOLI", "CODICI_SCONTO_ARTICOLI_ARK", "ARTICOLI"}
            oConn.ExecuteNonQuery("delete from " & cSql & " where IDARTICOLO = 9502")
        Next
        oConn.ExecuteNonQuery("delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9501")
        oConn.ExecuteNonQuery("insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9501, 'SNACK', 0, 0, 0)")
        ' IDTIPO_GIACENZA is bound as 1 when lGiacenza is set and 0 otherwise; only the stock
        ' tests pass True.
        oConn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9502, 'PATATINE', 'PATATINE 50G', 'PAT50', 1, 0, 9501, :pGIAC, 0, 0, 0, 0, 0)", New clsParameters(":pGIAC", IIf(lGiacenza, 1, 0)))
        ' The connection is returned open; the calling test closes it.
        Return oConn
    End Function

    ''' <summary>Acts once on each dialog of the named types as it shows (the editor opens them modally).</summary>
    Private Shared Function WhenShown(acts As Dictionary(Of String, Action(Of Form))) As Timer
        ' Forms already acted on are remembered, so a dialog still open at the next tick is not
        ' driven twice.
        Dim done As New List(Of Form)
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 If Ui012.InsideDoEvents() Then Exit Sub ' a form still filling is not driven yet
                                 ' ToList copies the matching forms first, because an action can
                                 ' open or close forms and change Application.OpenForms during
                                 ' enumeration.
                                 For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso acts.ContainsKey(x.GetType.Name) AndAlso Not done.Contains(x)).ToList
                                     done.Add(f)
                                     acts(f.GetType.Name)(f)
                                 Next
                             End Sub
        ' Started before the editor opens its modal dialogs; the caller must stop it.
        tmr.Start()
        Return tmr
    End Function

    Private Shared Sub Click(f As Control, cName As String)
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = cName).PerformClick()
    End Sub

    ''' <summary>Stock: the editor shows what is in stock after a load and an unload, and its button lists both movements
    ''' (amounts as the Italian culture the program runs in writes them).</summary>
    <Fact>
    Public Sub StockShowsTheBalanceAndTheMovements()
        Dim oConn = Articolo(True)
        oConn.ExecuteNonQuery("insert into MOVIMENTI (IDMOV, IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA, IDUDM, SCALA_UDM, QTA, TIPO) values (0, 9502, 1, 2, 1, 0, 10, 'E')")
        oConn.ExecuteNonQuery("insert into MOVIMENTI (IDMOV, IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA, IDUDM, SCALA_UDM, QTA, TIPO) values (0, 9502, 1, 2, 1, 0, 4, 'U')")
        Dim cRows As New List(Of String)
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        ' The thread culture is switched to it-IT for the amounts and restored in Finally, even if
        ' a check fails.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Dim tmr = WhenShown(New Dictionary(Of String, Action(Of Form)) From {
            {"frmGiacenze", Sub(g)
                                ' Sub-items 2 and 3 hold the movement's kind and quantity, giving
                                ' ENTRATA 10 for the E row and USCITA 4 for the U row.
                                cRows = (From i As ListViewItem In Ui012.Find(Of ListView)(g).Items Select i.SubItems(2).Text & " " & i.SubItems(3).Text).ToList
                                ' The dialog is closed from its own button so the editor's modal
                                ' call returns.
                                Click(g, "btnExit")
                            End Sub}})
        Try
            Using f As New frmEditArticolo(9502, oConn)
                f.Show()
                Application.DoEvents()
                ' Ten entered minus four taken out leaves 6, read from the editor's number box.
                Assert.Equal(6D, Ui012.Find(Of ClassiInterfaccia.clsTextBoxNumber)(f, Function(t) t.Name = "txtGiacenza").Number)
                Click(f, "btnGiacenza")
            End Using
        Finally
            tmr.Stop()
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
        Assert.Equal({"ENTRATA 10", "USCITA 4"}, cRows.ToArray)
        oConn.ExecuteNonQuery("delete from MOVIMENTI where IDARTICOLO = 9502")
        oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9502")
        oConn.Close()
    End Sub

    ''' <summary>Stock: a movement made in the afternoon is listed at its time on the 24-hour clock.</summary>
    <Fact>
    Public Sub StockListsAnAfternoonMovementAtItsTime()
        Dim oConn = Articolo(True)
        ' 15:30 today is an afternoon time, so a 12-hour format would write 03 and fail the check.
        Dim dMov = Today.AddHours(15).AddMinutes(30)
        oConn.ExecuteNonQuery("insert into MOVIMENTI (IDMOV, IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA, IDUDM, SCALA_UDM, QTA, TIPO, DATA_INS) values (0, 9502, 1, 2, 1, 0, 10, 'E', :pD)", New clsParameters(":pD", dMov))
        Try
            Using f As New frmGiacenze(oConn, New clsArticolo(9502, oConn))
                ' The form is never shown; its constructor has already filled the list. The date
                ' part comes from dMov and the time must read 15.30.00.
                Assert.Equal(dMov.ToString("dd-MM-yyyy") & " 15.30.00", Ui012.Find(Of ListView)(f).Items(0).SubItems(1).Text)
            End Using
        Finally
            oConn.ExecuteNonQuery("delete from MOVIMENTI where IDARTICOLO = 9502")
            oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9502")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Branches: a right click on "Vendibile" picks the branches selling the article; the save keeps the one ticked.</summary>
    <Fact>
    Public Sub BranchesPickedAreSaved()
        Dim oConn = Articolo(False)
        oConn.ExecuteNonQuery("delete from ANAGRAFICA where IDANAGRAFICA in (9504, 9505)")
        oConn.ExecuteNonQuery("delete from CATEGORIA_ANAGRAFICA where IDCATEGORIA = 9503")
        oConn.ExecuteNonQuery("insert into CATEGORIA_ANAGRAFICA (IDCATEGORIA, DESCR, TIPO_ANAGRAFICA, IDMODELLO) values (9503, 'FILIALI', 'AZ', 0)")
        oConn.ExecuteNonQuery("insert into ANAGRAFICA (IDANAGRAFICA, DESCR, IDCATEGORIA, IDANAGRAFICA_SUPERIORE, IDSTATO) values (9504, 'FILIALE NORD', 9503, 1, 0)")
        oConn.ExecuteNonQuery("insert into ANAGRAFICA (IDANAGRAFICA, DESCR, IDCATEGORIA, IDANAGRAFICA_SUPERIORE, IDSTATO) values (9505, 'FILIALE SUD', 9503, 1, 0)")
        Dim msgs As New List(Of String)
        ' Boxes during the save are answered No; their texts go to msgs.
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.No, msgs)
        Dim tmr = WhenShown(New Dictionary(Of String, Action(Of Form)) From {
            {"frmSelectFilialiArticolo", Sub(s)
                                             Dim chk = Ui012.Find(Of CheckedListBox)(s)
                                             ' The branch is ticked by its item Id, 9505, found
                                             ' with FindIndex among the items, not by its place in
                                             ' the list.
                                             chk.SetItemChecked(chk.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).ToList.FindIndex(Function(i) CLng(i.Id) = 9505), True)
                                             Click(s, "btnOK")
                                         End Sub}})
        Try
            Using f As New frmEditArticolo(9502, oConn)
                f.Show()
                Application.DoEvents()
                ' A right-button MouseDown on the Vendibile box is raised through its handler,
                ' which opens the branch picker handled above.
                Ui012.Invoke(f, "chkVendibile_MouseDown", f, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                Click(f, "btnSAVE")
                Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
            End Using
            ' Exactly one branch row, and that one 9505: FILIALE NORD, left unticked, must not be
            ' saved.
            Assert.Equal(1D, CDec(Db009.Scalar(oConn, "select count(*) from ARTICOLI_FILIALI where IDARTICOLO = 9502")))
            Assert.Equal(9505D, CDec(Db009.Scalar(oConn, "select IDANAGRAFICA from ARTICOLI_FILIALI where IDARTICOLO = 9502")))
        Finally
            tmr.Stop()
            tmrBox.Stop()
            oConn.ExecuteNonQuery("delete from ARTICOLI_FILIALI where IDARTICOLO = 9502")
            oConn.ExecuteNonQuery("delete from ANAGRAFICA where IDANAGRAFICA in (9504, 9505)")
            oConn.ExecuteNonQuery("delete from CATEGORIA_ANAGRAFICA where IDCATEGORIA = 9503")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Gallery: an image dropped into the gallery (from the editor's menu) is stored with the article and reads back.</summary>
    <Fact>
    Public Sub GalleryImageIsSavedWithTheArticle()
        Dim oConn = Articolo(False)
        Dim msgs As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.No, msgs)
        ' The editor's menu is answered with the button tagged GALLERIA, which opens the gallery
        ' handled next.
        Dim tmr = WhenShown(New Dictionary(Of String, Action(Of Form)) From {
            {"frmBoxMenu", Sub(m) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) "GALLERIA".Equals(b.Tag)).PerformClick()},
            {"frmGalleriaArticolo", Sub(g)
                                        Dim pnl = Ui012.Find(Of Panel)(g, Function(p) p.Name = "pnlImages")
                                        Dim bmp As New Drawing.Bitmap(16, 16)
                                        Drawing.Graphics.FromImage(bmp).Clear(Drawing.Color.Red)
                                        ' A 16 by 16 bitmap is dropped on pnlImages through the
                                        ' gallery's private drop handler, carried in the Bitmap
                                        ' format.
                                        Ui012.Invoke(g, "CaptureDragDrop", pnl, New DragEventArgs(New DataObject(DataFormats.Bitmap, bmp), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                                        Click(g, "btnChiudi")
                                    End Sub}})
        Try
            Using f As New frmEditArticolo(9502, oConn)
                f.Show()
                Application.DoEvents()
                ' btnGalleria opens the menu and the menu the gallery; WhenShown handles both
                ' while the click waits.
                Click(f, "btnGalleria")
                Click(f, "btnSAVE")
                Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
        End Try
        ' The dropped image is saved as the first gallery entry, INDICE 1, with image data
        ' present.
        Assert.Equal(1D, CDec(Db009.Scalar(oConn, "select count(*) from GALLERIA_ARTICOLI where IDARTICOLO = 9502 and INDICE = 1 and IMMAGINE is not null")))
        Using g As New frmGalleriaArticolo(oConn, 9502, Nothing) ' reads the stored JPEG back
            Assert.Equal(1, g.ListImageGallery.Count)
        End Using
        oConn.ExecuteNonQuery("delete from GALLERIA_ARTICOLI where IDARTICOLO = 9502")
        oConn.Close()
    End Sub

    ''' <summary>Image: a picture loaded with "Carica..." is saved with the article, shows again when the article is reopened
    ''' and stays through the next save.</summary>
    <Fact>
    Public Sub ImageShowsAgainAndStaysAfterTheNextSave()
        Dim oConn = Articolo(False)
        Dim cFile = IO.Path.Combine(IO.Path.GetTempPath, "immagine9502.jpg")
        Using bmp As New Drawing.Bitmap(32, 32)
            Drawing.Graphics.FromImage(bmp).Clear(Drawing.Color.Orange)
            ' A real JPEG file on disk, for the file dialog to hand back.
            bmp.Save(cFile, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim msgs As New List(Of String)
        ' One pass loads the image and saves; two more reopen the article and save it unchanged.
        ' The image must be there each time and still stored only once at the end.
        For Each cStep In {"CARICA", "RIAPRI", "RIAPRI"}
            Using f As New frmEditArticolo(9502, oConn)
                f.Show()
                Application.DoEvents()
                Dim pct = Ui012.Find(Of PictureBox)(f, Function(p) p.Name = "pctARTICOLO")
                ' Only in the first pass is the file dialog answered with cFile through Drive,
                ' while the browse button runs.
                If cStep = "CARICA" Then Ui012.Drive(New Dictionary(Of String, Func(Of Form, Boolean)) From {{"DialogForm", Ui012.AnswerFileDialog(Function() cFile)}},
                                                     Sub() Click(f, "btnBrowseImageFile"), DialogResult.No)
                Assert.True(pct.Image IsNot Nothing, cStep)
                Dim tmr = Ui012.AnswerBoxes(DialogResult.Yes, msgs)
                Click(f, "btnSAVE")
                tmr.Stop()
                Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
            End Using
        Next
        ' A single row with a small image after three saves: the resaves neither dropped it nor
        ' duplicated it.
        Assert.Equal(1D, CDec(Db009.Scalar(oConn, "select count(*) from IMMAGINI_ARTICOLO where IDARTICOLO = 9502 and IMMAGINE_SMALL is not null")))
        IO.File.Delete(cFile)
        oConn.Close()
    End Sub

    ''' <summary>Discount codes (the editor's button): a code set "Disabilitato" for the article is taken off it on save, its
    ''' link archived with the time it ended.</summary>
    <Fact>
    Public Sub DiscountSwitchedOffIsArchived()
        Dim oConn = Articolo(False)
        ' Code 9508 is linked to the article with PERC_MAX -1; after the save the archived link
        ' must keep that -1.
        For Each cSql In {"delete from CODICI_SCONTO where IDSCONTO = 9508",
                          "insert into CODICI_SCONTO (IDSCONTO, DESCR, PERC, FLAG_RIGHE, QTA_MIN, QTA_SCONTATA, INIZIO_VALIDITA) values (9508, 'SCONTO SNACK', 10, 0, 0, 0, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                          "insert into CODICI_SCONTO_ARTICOLI (IDSCONTO, IDARTICOLO, PERC_MAX, INIZIO_VALIDITA) values (9508, 9502, -1, TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim h As New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmCodiciScontoArticolo", Function(s)
                                            Dim oGrid = Ui012.Find(Of DataGridView)(s, Function(g) g.Name = "dgvCodiciScontoArticolo")
                                            ' The code's row is selected first, then the
                                            ' Disabilitato mode is picked through the form's own
                                            ' constant.
                                            oGrid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CLng(r.Cells("IDSCONTO").Value) = 9508).Selected = True
                                            Ui012.Find(Of ComboBox)(s, Function(c) c.Name = "cmbModSconto").SelectedItem = frmCodiciScontoArticolo.DescModDisabilitato
                                            Click(s, "btnOK")
                                            Return True
                                        End Function}}
        Dim msgs As New List(Of String)
        Using f As New frmEditArticolo(9502, oConn)
            f.Show()
            Application.DoEvents()
            Ui012.Drive(h, Sub()
                               Click(f, "btnCodiciSconto")
                               Click(f, "btnSAVE")
                           End Sub, DialogResult.No, msgs)
            Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
        End Using
        ' After the save no link is left for the article, and the archive holds the old link with
        ' FINE_VALIDITA set.
        Assert.Equal(0D, CDec(Db009.Scalar(oConn, "select count(*) from CODICI_SCONTO_ARTICOLI where IDARTICOLO = 9502")))
        Assert.Equal(1D, CDec(Db009.Scalar(oConn, "select count(*) from CODICI_SCONTO_ARTICOLI_ARK where IDARTICOLO = 9502 and IDSCONTO = 9508 and PERC_MAX = -1 and FINE_VALIDITA is not null")))
        oConn.ExecuteNonQuery("delete from CODICI_SCONTO where IDSCONTO = 9508")
        oConn.Close()
    End Sub

    ''' <summary>Discount codes of the article (frmCodiciScontoArticolo): a code switched from "Default" to the custom mode and
    ''' confirmed as shown (custom, 0%) is handed back as custom 0, not with the default's marker.</summary>
    <Fact>
    Public Sub DiscountSwitchedToCustomIsHandedBackAsShown()
        Dim oConn = Articolo(False)
        For Each cSql In {"delete from CODICI_SCONTO where IDSCONTO = 9508",
                          "insert into CODICI_SCONTO (IDSCONTO, DESCR, PERC, FLAG_RIGHE, QTA_MIN, QTA_SCONTATA, INIZIO_VALIDITA) values (9508, 'SCONTO SNACK', 10, 0, 0, 0, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                          "insert into CODICI_SCONTO_ARTICOLI (IDSCONTO, IDARTICOLO, PERC_MAX, INIZIO_VALIDITA) values (9508, 9502, -1, TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Using s As New frmCodiciScontoArticolo(New clsArticolo(9502, oConn))
            s.Show()
            Application.DoEvents()
            Dim oGrid = Ui012.Find(Of DataGridView)(s, Function(g) g.Name = "dgvCodiciScontoArticolo")
            oGrid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CLng(r.Cells("IDSCONTO").Value) = 9508).Selected = True
            ' The custom mode is picked without typing a percentage, so the 0% shown is confirmed
            ' as it is.
            Ui012.Find(Of ComboBox)(s, Function(c) c.Name = "cmbModSconto").SelectedItem = frmCodiciScontoArticolo.DescModPersonalizzato
            Click(s, "btnOK")
            ' PercMax must be 0, the value shown, and not the -1 the link was stored with.
            Assert.Equal(0D, CType(s.EditedScontiArticolo(9508L), clsCodiceScontoArticolo).PercMax)
        End Using
        oConn.ExecuteNonQuery("delete from CODICI_SCONTO_ARTICOLI where IDARTICOLO = 9502")
        oConn.ExecuteNonQuery("delete from CODICI_SCONTO where IDSCONTO = 9508")
        oConn.Close()
    End Sub

    ''' <summary>Other contents: a file dropped into a content category, with its type picked, is stored with its bytes and listed for the article.</summary>
    <Fact>
    Public Sub ContentFileIsStoredInItsCategory()
        Dim oConn = Articolo(False)
        oConn.ExecuteNonQuery("delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9506")
        oConn.ExecuteNonQuery("delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9507")
        oConn.ExecuteNonQuery("insert into CATCONT_ARTICOLI (IDCAT_CONTENUTO, DESCR) values (9506, 'SCHEDE')")
        oConn.ExecuteNonQuery("insert into TIPCONT_ARTICOLI (IDTIP_CONTENUTO, DESCR) values (9507, 'SCHEDA TECNICA')")
        Dim cFile = IO.Path.Combine(IO.Path.GetTempPath, "scheda9502.txt")
        IO.File.WriteAllText(cFile, "sale, olio")
        Dim msgs As New List(Of String)
        ' Any box shown during the drop would be answered OK and its text collected; the
        ' Assert.Empty below requires that none appeared.
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        ' The type menu is answered with the button whose Tag is the string 9507, the content type
        ' inserted above.
        Dim tmr = WhenShown(New Dictionary(Of String, Action(Of Form)) From {
            {"frmBoxMenu", Sub(m) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) "9507".Equals(b.Tag)).PerformClick()}})
        Try
            Using f As New frmAltriContenutiArticolo(oConn, 9502)
                f.Show()
                Application.DoEvents()
                Dim pnl = Ui012.Find(Of FlowLayoutPanel)(f, Function(p) p.Name = "pnlCategorie")
                Dim oCat = pnl.Controls.OfType(Of frmAltriContenutiArticolo.clsItemContenuto).Single(Function(c) c.Categoria.IdCategoriaContenuto = 9506)
                ' Double-clicking the category tile opens the category, so the drop on
                ' pnlCategorie then lands inside it.
                Ui012.Invoke(f, "CaptureMouseDoubleClick", oCat, EventArgs.Empty)
                Ui012.Invoke(f, "CaptureDragDrop", pnl, New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {cFile}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
            IO.File.Delete(cFile)
        End Try
        Assert.Empty(msgs)
        Dim oList = clsContenutoArticolo.LoadContenutiArticolo(9502, oConn)
        ' One content, in category 9506 with type 9507, recorded as text/plain.
        Assert.Equal("9506 9507 text/plain", String.Join("|", oList.Select(Function(c) c.CategoriaContenuto.IdCategoriaContenuto & " " & c.TipoContenuto.IdTipoContenuto & " " & c.ContentType.ContentType)))
        ' The stored bytes are read back and decoded as UTF-8; the text is plain ASCII, so it
        ' matches whatever ASCII-compatible encoding wrote it.
        Assert.Equal("sale, olio", Text.Encoding.UTF8.GetString(clsContenutoArticolo.LeggiContenuto(oList(0).IdContenuto, oConn)))
        oConn.ExecuteNonQuery("delete from CONTENUTI_ARTICOLI where IDARTICOLO = 9502")
        oConn.ExecuteNonQuery("delete from CONTENUTI_ARTCAT_ORDINE where IDARTICOLO = 9502")
        oConn.ExecuteNonQuery("delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9506")
        oConn.ExecuteNonQuery("delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9507")
        oConn.Close()
    End Sub

    ''' <summary>Other contents: a file dropped on a category's tile in the category list, as the empty list's hint says, is
    ''' stored in that category.</summary>
    <Fact>
    Public Sub ContentFileDroppedOnACategoryTileIsStoredInIt()
        Dim oConn = Articolo(False)
        oConn.ExecuteNonQuery("delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9506")
        oConn.ExecuteNonQuery("delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9507")
        oConn.ExecuteNonQuery("insert into CATCONT_ARTICOLI (IDCAT_CONTENUTO, DESCR) values (9506, 'SCHEDE')")
        oConn.ExecuteNonQuery("insert into TIPCONT_ARTICOLI (IDTIP_CONTENUTO, DESCR) values (9507, 'SCHEDA TECNICA')")
        Dim cFile = IO.Path.Combine(IO.Path.GetTempPath, "scheda9502.txt")
        IO.File.WriteAllText(cFile, "sale, olio")
        Dim tmr = WhenShown(New Dictionary(Of String, Action(Of Form)) From {
            {"frmBoxMenu", Sub(m) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) "9507".Equals(b.Tag)).PerformClick()}})
        Try
            Using f As New frmAltriContenutiArticolo(oConn, 9502)
                f.Show()
                Application.DoEvents()
                Dim pnl = Ui012.Find(Of FlowLayoutPanel)(f, Function(p) p.Name = "pnlCategorie")
                Dim oCat = pnl.Controls.OfType(Of frmAltriContenutiArticolo.clsItemContenuto).Single(Function(c) c.Categoria.IdCategoriaContenuto = 9506)
                ' the tile takes no drop of its own: the list under it receives it at the tile's point
                Dim pt = oCat.PointToScreen(New Drawing.Point(oCat.Width \ 2, oCat.Height \ 2))
                ' The drop point is the tile's centre, half its width and height by integer
                ' division, converted to screen coordinates, the kind DragEventArgs carries.
                Ui012.Invoke(f, "CaptureDragDrop", pnl, New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {cFile}), 0, pt.X, pt.Y, DragDropEffects.Copy, DragDropEffects.Copy))
            End Using
        Finally
            tmr.Stop()
            IO.File.Delete(cFile)
        End Try
        Assert.Equal("9506 9507", String.Join("|", clsContenutoArticolo.LoadContenutiArticolo(9502, oConn).Select(Function(c) c.CategoriaContenuto.IdCategoriaContenuto & " " & c.TipoContenuto.IdTipoContenuto)))
        For Each cSql In {"delete from CONTENUTI_ARTICOLI where IDARTICOLO = 9502", "delete from CONTENUTI_ARTCAT_ORDINE where IDARTICOLO = 9502",
                          "delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9506", "delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9507"}
            oConn.ExecuteNonQuery(cSql)
        Next
        oConn.Close()
    End Sub

    ''' <summary>Gallery: with the middle one of three images deleted, the last one moved up with "Su" takes the first place.</summary>
    <Fact>
    Public Sub GalleryImageMovedUpAfterADeleteTakesTheFreedPlace()
        Dim oConn = Articolo(False)
        ' Three separate bitmaps, kept so that Assert.Same can tell them apart by reference.
        Dim oImg = (From c In {Drawing.Color.Red, Drawing.Color.Green, Drawing.Color.Blue} Select New Drawing.Bitmap(8, 8)).ToList
        ' Keys are Long, 1 to 3, the gallery positions; the lookups below use 1L and 2L, since the
        ' SortedList compares keys of the same type.
        Dim oList As New SortedList From {{1L, oImg(0)}, {2L, oImg(1)}, {3L, oImg(2)}}
        Using g As New frmGalleriaArticolo(oConn, 9502, oList)
            g.Show()
            Application.DoEvents()
            ' The tiles are taken in Indice order before any change, so oItems(1) stays the middle
            ' image and oItems(2) the last, even after the delete.
            Dim oItems = Ui012.Find(Of Panel)(g, Function(p) p.Name = "pnlImages").Controls.OfType(Of clsImageGalleryItem).OrderBy(Function(i) i.Indice).ToList
            g.ItemSelected = oItems(1)
            Click(g, "btnDEL")
            g.ItemSelected = oItems(2)
            ' Trace: deleting the middle image leaves the first and the last; moving the last up
            ' puts it first, so position 1 holds oImg(2) and position 2 holds oImg(0).
            Click(g, "btnUP")
            Click(g, "btnChiudi")
            Assert.Equal(2, g.ListImageGallery.Count)
            Assert.Same(oImg(2), g.ListImageGallery(1L))
            Assert.Same(oImg(0), g.ListImageGallery(2L))
        End Using
        oConn.Close()
    End Sub

    ''' <summary>Other contents: Delete pressed on the category list (no category open) keeps the categories; deleting the
    ''' middle one of three contents of a category numbers the other two 1 and 2.</summary>
    <Fact>
    Public Sub DeletedContentLeavesNoGapInTheOrder()
        Dim oConn = Articolo(False)
        oConn.ExecuteNonQuery("delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9506")
        oConn.ExecuteNonQuery("delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9507")
        oConn.ExecuteNonQuery("insert into CATCONT_ARTICOLI (IDCAT_CONTENUTO, DESCR) values (9506, 'SCHEDE')")
        oConn.ExecuteNonQuery("insert into TIPCONT_ARTICOLI (IDTIP_CONTENUTO, DESCR) values (9507, 'SCHEDA TECNICA')")
        ' One order row for the category and three contents, 9511 to 9513, with ORDINE 1, 2 and 3.
        oConn.ExecuteNonQuery("insert into CONTENUTI_ARTCAT_ORDINE (IDARTICOLO, IDCAT_CONTENUTO, ORDINE_CATEGORIA) values (9502, 9506, 1)")
        For i = 1 To 3
            Dim oPar As New clsParameters(":pID", 9510 + i)
            oPar.Add(":pORD", i)
            oConn.ExecuteNonQuery("insert into CONTENUTI_ARTICOLI (IDCONTENUTO, IDARTICOLO, IDCAT_CONTENUTO, ORDINE, IDTIP_CONTENUTO, IDMODELLO, DATA_INS, CONTENT_TYPE) values (:pID, 9502, 9506, :pORD, 9507, 0, SYSDATE, 'text/plain')", oPar)
        Next
        Try
            Using f As New frmAltriContenutiArticolo(oConn, 9502)
                f.Show()
                Application.DoEvents()
                Dim pnl = Ui012.Find(Of FlowLayoutPanel)(f, Function(p) p.Name = "pnlCategorie")
                ' Delete with nothing selected on the category list; the category must still be
                ' there for the Single below.
                Click(f, "btnElimina")
                Dim oCat = pnl.Controls.OfType(Of frmAltriContenutiArticolo.clsItemContenuto).Single(Function(c) c.Categoria.IdCategoriaContenuto = 9506)
                oCat.Selezionato = True
                ' Delete with the category tile selected, still on the category list, must also
                ' keep it; the tile is then looked up again, since the list may have been rebuilt.
                Click(f, "btnElimina")
                oCat = pnl.Controls.OfType(Of frmAltriContenutiArticolo.clsItemContenuto).Single(Function(c) c.Categoria.IdCategoriaContenuto = 9506)
                ' Double-clicking the tile opens the category, which lists its three contents.
                Ui012.Invoke(f, "CaptureMouseDoubleClick", oCat, EventArgs.Empty)
                pnl.Controls.OfType(Of frmAltriContenutiArticolo.clsItemContenuto).Single(Function(c) c.Contenuto.IdContenuto = 9512).Selezionato = True
                ' Deleting 9512, with ORDINE 2, must move 9513 from 3 down to 2, giving 9511 1 and
                ' 9513 2.
                Click(f, "btnElimina")
            End Using
            Dim oList = clsContenutoArticolo.LoadContenutiArticolo(9502, oConn)
            Assert.Equal("9511 1|9513 2", String.Join("|", oList.OrderBy(Function(c) c.IdContenuto).Select(Function(c) c.IdContenuto & " " & c.Ordine)))
        Finally
            oConn.ExecuteNonQuery("delete from CONTENUTI_ARTICOLI where IDARTICOLO = 9502")
            oConn.ExecuteNonQuery("delete from CONTENUTI_ARTCAT_ORDINE where IDARTICOLO = 9502")
            oConn.ExecuteNonQuery("delete from CATCONT_ARTICOLI where IDCAT_CONTENUTO = 9506")
            oConn.ExecuteNonQuery("delete from TIPCONT_ARTICOLI where IDTIP_CONTENUTO = 9507")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Properties laid out as a table (a template whose cells have no row and column): the editor shows the value
    ''' stored for the article, and a value typed in it is saved with the article.</summary>
    <Fact>
    Public Sub TablePropertyShowsAndSavesTheArticleValue()
        Dim oConn = Articolo(False)
        ' Template 9620 places property 9621 with its row, column and their counts all 0, the
        ' table layout. The article is bound to the template, and the value ACME is stored for it.
        For Each cSql In {"delete from MODELLI_ARTICOLI where IDMODELLO = 9620", "delete from NOMI_MODELLI_ARTICOLI where IDMODELLO = 9620", "delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA = 9621",
                          "insert into NOMI_PROPRIETA_ARTICOLI (IDPROPRIETA, DESCR, IDTIPO_DATO, INTERVALLO, FLAG_RIPROPONI, IDSTATO_RIGA) values (9621, 'MARCA', 10, 0, 0, 0)",
                          "insert into NOMI_MODELLI_ARTICOLI (IDMODELLO, DESCR) values (9620, 'SNACK')",
                          "insert into MODELLI_ARTICOLI (IDMODELLO, IDPROPRIETA, FILA, COLONNA, NUM_FILE, NUM_COLONNE, FLOW_DIRECTION) values (9620, 9621, 0, 0, 0, 0, 0)",
                          "update ARTICOLI set IDMODELLO_ARTICOLO = 9620 where IDARTICOLO = 9502",
                          "insert into PROPRIETA_ARTICOLI (IDARTICOLO, IDPROPRIETA, VALORE) values (9502, 9621, 'ACME')"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        Try
            Using f As New frmEditArticolo(9502, oConn)
                f.Show()
                Application.DoEvents()
                ' Among the grid's cells exactly one holds a property editor with its edit control
                ' visible; Single fails if there are none or several.
                Dim oEdit = Ui012.Find(Of ClassiInterfaccia.clsGrid)(f).Controls.OfType(Of ClassiInterfaccia.clsCell).Select(Function(c) TryCast(c.CellValue, usrEditValoreProprieta)).Single(Function(u) u IsNot Nothing AndAlso u.ControlEditVisible)
                Dim txt = Ui012.Find(Of TextBox)(oEdit, Function(t) t.Name = "txtString")
                Assert.Equal("ACME", txt.Text)
                txt.Text = "ZETA"
                ' Boxes during the save are answered No and collected for the failure message.
                Dim tmr = Ui012.AnswerBoxes(DialogResult.No, msgs)
                Click(f, "btnSAVE")
                tmr.Stop()
                Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
            End Using
            ' The typed value has replaced the stored one in PROPRIETA_ARTICOLI.
            Assert.Equal("ZETA", Db009.Scalar(oConn, "select VALORE from PROPRIETA_ARTICOLI where IDARTICOLO = 9502 and IDPROPRIETA = 9621"))
        Finally
            For Each cSql In {"delete from PROPRIETA_ARTICOLI where IDARTICOLO = 9502", "delete from MODELLI_ARTICOLI where IDMODELLO = 9620",
                              "delete from NOMI_MODELLI_ARTICOLI where IDMODELLO = 9620", "delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA = 9621"}
                oConn.ExecuteNonQuery(cSql)
            Next
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Table of a content model (frmEditModelliXmlXsl's table editor): after the user has deleted every row, the add
    ''' column button still adds the column.</summary>
    <Fact>
    Public Sub ModelTableWithNoRowsTakesANewColumn()
        ' A table with one column and no rows, as it is after the user has deleted every row.
        Dim oTable As New DataTable("valori")
        oTable.Columns.Add("col_1", GetType(String))
        Using f As New Form
            ' The editor is hosted in a plain form that it fills, so it can be shown without
            ' frmEditModelliXmlXsl.
            Dim oEditor As New frmEditModelliXmlXsl.clsEditorTabellaXml(oTable) With {.Dock = DockStyle.Fill}
            f.Controls.Add(oEditor)
            f.Show()
            Application.DoEvents()
            Ui012.Invoke(oEditor, "CaptureClickAdd", oEditor, EventArgs.Empty)
            ' The new column follows the existing one's naming, col_2 after col_1.
            Assert.Equal({"col_1", "col_2"}, (From c As DataColumn In oEditor.Table.Columns Select c.ColumnName).ToArray)
        End Using
    End Sub

End Class
