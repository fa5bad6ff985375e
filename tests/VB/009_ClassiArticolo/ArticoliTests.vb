' Loads articles, prices, categories, property templates and the till's work log through the
' article classes, mostly on the rows that Db009.ArticoloDiProva writes (article 9101 in category
' 9100). Each database test opens its own connection with Db009.OpenChecked and closes it at the
' end. Tests that touch shared state, such as the article cache, a barcode counter, the work log
' or the thread culture, put it back in a Finally or delete what they inserted. The validity band
' and the property number editor tests use no connection and check plain logic.
Imports System.Drawing
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

''' <summary>Articles (clsArticolo) and the category tree (clsCategoriaArticolo) as the programs load them.</summary>
<Collection("Db009")>
Public Class ArticoliTests

    <Fact>
    Public Sub ArticleLoadsWithPriceAndVariantsAndKeepsItsImage()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim oArt As New clsArticolo(9101, oConn)
        Assert.Equal("ACQUA FRIZZANTE", oArt.Descr)
        Assert.Equal(9100L, oArt.Categoria.IdCategoria)
        ' With 0 and EUR the current price's gross is 2.5, and the article has one variant.
        Assert.Equal(2.5D, oArt.GetCurrentListino(0, "EUR").Lordo)
        Assert.Equal(1, oArt.VariantiArticolo.Count)

        ' An 8x8 bitmap is enough for the save to fill IMMAGINE_SMALL.
        oArt.Image = New Bitmap(8, 8)
        Assert.True(oArt.SaveImageArticolo())
        Assert.NotNull(Db009.Scalar(oConn, "select IMMAGINE_SMALL from IMMAGINI_ARTICOLO where IDARTICOLO = 9101"))
        oConn.Close()
    End Sub

    ''' <summary>The warehouse's price by VAT and net (frmDocMag.GetListinoDaNetto): 2.05 net at VAT 1 is the 2.50 price.</summary>
    <Fact>
    Public Sub PriceIsFoundByItsVatAndNet()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim oListino As New clsListinoArticolo(0, 9101, 0, "EUR", oConn)
        Assert.Equal(9103L, oListino.GetCurrentListinoIVAeNetto(1, 2.05D).IdPrezzo)
        ' A net of 2.5 at VAT 1 matches no stored price, and the lookup returns Nothing rather
        ' than the nearest one.
        Assert.Null(oListino.GetCurrentListinoIVAeNetto(1, 2.5D))
        oConn.Close()
    End Sub

    <Fact>
    Public Sub UnknownArticleLoadsEmpty()
        Dim oConn = Db009.OpenChecked()
        ' An id with no row gives an article with an empty description and no price, not an
        ' exception.
        Dim oArt As New clsArticolo(987654321, oConn)
        Assert.Equal("", oArt.Descr)
        Assert.Null(oArt.GetCurrentListino(0, "EUR"))
        oConn.Close()
    End Sub

    <Fact>
    Public Sub CategoryKnowsItsParentsAndLevelAndKeepsItsImage()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' Category 9105 is inserted under 9100, so its level is 1, while 9100 with no parent is
        ' level 0.
        oConn.ExecuteNonQuery("insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9105, 'ACQUE', 9100, 0, 0)")
        Dim oCat As New clsCategoriaArticolo(9105, oConn)
        Assert.Equal("ACQUE", oCat.Descr)
        Assert.Equal(9100L, oCat.CategoriaPadre.IdCategoria)
        Assert.Equal(1L, clsCategoriaArticolo.GetLevel(9105, oConn))
        Assert.Equal(0L, clsCategoriaArticolo.GetLevel(9100, oConn))

        Assert.True(clsCategoriaArticolo.SaveImageCategoriaStatic(oConn, 9105, New Bitmap(8, 8)))
        Assert.NotNull(clsCategoriaArticolo.GetImageCategoriaStatic(oConn, 9105))
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ImmediateUnloadingSavedWithTheArticleIsThereWhenItLoadsAgain()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' The flags row is removed first so the save must create it, and it is removed again at
        ' the end.
        oConn.ExecuteNonQuery("delete from ARTICOLI_FLAGS_GIACENZA where IDARTICOLO = 9101")
        Dim oArt As New clsArticolo(9101, oConn)
        oArt.ScaricoImmediato = True
        oArt.SaveFlagsGiacenza()

        Assert.True(New clsArticolo(9101, oConn).ScaricoImmediato)
        oConn.ExecuteNonQuery("delete from ARTICOLI_FLAGS_GIACENZA where IDARTICOLO = 9101")
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ArticleFromTheTillCacheKeepsModelRoundingStampAndPackage()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("update ARTICOLI set IDMODELLO_ARTICOLO = 3, ARROTONDAMENTO_CENT = 5, VALORE_BOLLATO = 1, QTA_CONFEZIONE = 6 where IDARTICOLO = 9101")
        ' With the cache on, the first load reads the row and keeps that object. The second is
        ' served from the cache, and the asserts show that model, rounding, stamp flag and package
        ' quantity survive that path. The Finally turns caching off and empties it.
        clsOptimizeArticoli.OptimizeArticoli = True
        Try
            Dim oLetto As New clsArticolo(9101, oConn)
            Dim oDallaCache As New clsArticolo(9101, oConn)
            Assert.Same(oLetto, clsOptimizeArticoli.GetArticolo(9101))
            Assert.Equal(3L, oDallaCache.IdModello)
            Assert.Equal(5L, oDallaCache.ArrotondamentoCent)
            Assert.True(oDallaCache.ValoreBollato)
            Assert.Equal(6D, oDallaCache.QtaConfezione)
        Finally
            clsOptimizeArticoli.OptimizeArticoli = False
            clsOptimizeArticoli.Reset()
        End Try
        oConn.Close()
    End Sub

    <Fact>
    Public Sub NewBarCodeWithALeadingZeroPrefixHasTheEan13CheckDigit()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from BARCODE_CONTATORI where PREFISSO = '02'")
        Try
            ' 0 2 0 0 0 0 0 0 0 0 0 1: 2 x 3 + 1 x 3 = 9, so the check digit is 1
            Assert.Equal("0200000000011", clsArticolo.GetNewBarCode("02", 13, oConn))
        Finally
            oConn.ExecuteNonQuery("delete from BARCODE_CONTATORI where PREFISSO = '02'")
        End Try
        oConn.Close()
    End Sub

    ''' <summary>An article's validity in an overnight band (22:00-06:00, every day): the hours after midnight belong to the band
    ''' opened the evening before.</summary>
    <Fact>
    Public Sub OvernightValidityBandHoldsAfterMidnight()
        ' Only the times of day matter. A 22:00 start after a 06:00 end makes the band cross
        ' midnight, so 03:00 and 23:00 fall inside it and noon does not.
        Dim oVal As New clsValiditaOggetto With {.FasciaOrariaInizio = New Date(2000, 1, 1, 22, 0, 0), .FasciaOrariaFine = New Date(2000, 1, 1, 6, 0, 0)}
        Assert.True(oVal.Valido(New Date(2026, 12, 14, 3, 0, 0))) ' a Monday, in Sunday's band
        Assert.True(oVal.Valido(New Date(2026, 12, 14, 23, 0, 0)))
        Assert.False(oVal.Valido(New Date(2026, 12, 14, 12, 0, 0)))
    End Sub

    <Fact>
    Public Sub AnIntegerPropertyStoredWithAThousandsSeparatorIsEditedAsItsNumber()
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        ' Italian culture uses the dot as thousands separator, so the stored text "1.234" must
        ' come back as 1234. The original culture is restored in the Finally.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Dim oProp As New clsProprietaBase("", "", 0, New clsNomeProprietaBase("", 0, "PEZZI", New clsTipoDato(clsTipoDato.DefTipoDato.Numero, Nothing), False))
            oProp.Value = "1.234"
            Using oEdit As New usrEditValoreProprieta
                oEdit.Proprieta = oProp
                Dim txtNumero = DirectCast(oEdit.Controls.Find("txtNumero", True).First(), ClassiInterfaccia.clsTextBoxNumber)
                Assert.True(txtNumero.Visible)
                Assert.Equal(1234D, txtNumero.Number)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    ''' <summary>A data type first made without a connection (a copy, or an editor's blank one) doesn't hide the
    ''' description and format that later ones of its type read from TIPO_DATO.</summary>
    <Fact>
    Public Sub ADataTypeMadeWithoutConnectionDoesNotHideWhatTheDatabaseHolds()
        Dim oConn = Db009.OpenChecked()
        ' The copy is made first and without a connection. The two types made afterwards with a
        ' connection must still read their format and description from TIPO_DATO.
        Dim oCopia = New clsTipoDato(clsTipoDato.DefTipoDato.Valuta, Nothing).Clone()
        Assert.Equal("0.00", New clsTipoDato(clsTipoDato.DefTipoDato.Valuta, oConn).Format)
        Assert.Equal("TESTO", New clsTipoDato(clsTipoDato.DefTipoDato.Testo, oConn).Descrizione)
        oConn.Close()
    End Sub

    ''' <summary>A property template with a cell that can't be read (a row stored without its position) is not handed on,
    ''' nor kept for later, in part: the load fails, and once the row is whole the template loads with both properties.</summary>
    <Fact>
    Public Sub TemplateThatCannotBeReadIsNotKeptInPart()
        Dim oConn = Db009.OpenChecked()
        For Each cSql In {"delete from MODELLI_ARTICOLI where IDMODELLO = 9630", "delete from NOMI_MODELLI_ARTICOLI where IDMODELLO = 9630",
                          "insert into NOMI_MODELLI_ARTICOLI (IDMODELLO, DESCR) values (9630, 'T009 BEVANDE')",
                          "insert into MODELLI_ARTICOLI (IDMODELLO, IDPROPRIETA, FILA, COLONNA, NUM_FILE, NUM_COLONNE, FLOW_DIRECTION) values (9630, 9631, 1, 1, 1, 1, 0)",
                          "insert into MODELLI_ARTICOLI (IDMODELLO, IDPROPRIETA, FILA, COLONNA, NUM_FILE, NUM_COLONNE, FLOW_DIRECTION) values (9630, 9632, null, 1, 1, 1, 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' Property 9632's row has a null FILA, so loading the template throws. After FILA is set
        ' to 2, a fresh load gives both properties, which shows the failed load left no partial
        ' template behind.
        Assert.ThrowsAny(Of Exception)(Function() New clsModelloProprieta("ARTICOLI", 9630, oConn))
        oConn.ExecuteNonQuery("update MODELLI_ARTICOLI set FILA = 2 where IDMODELLO = 9630 and IDPROPRIETA = 9632")
        Assert.Equal(2, New clsModelloProprieta("ARTICOLI", 9630, oConn).NomiProprieta.Count)
        oConn.ExecuteNonQuery("delete from MODELLI_ARTICOLI where IDMODELLO = 9630")
        oConn.ExecuteNonQuery("delete from NOMI_MODELLI_ARTICOLI where IDMODELLO = 9630")
        oConn.Close()
    End Sub

    ''' <summary>The till's work log (clsEvWorking): three screens opened one inside the other and the innermost two
    ''' closed leave the outermost open.</summary>
    <Fact>
    Public Sub NestedOperationsCloseFromTheInnermostOut()
        Dim oConn = Db009.OpenChecked()
        clsEvWorking.ResetWork()
        ' The work must open before operations can be opened in it. The Finally closes it and
        ' resets the static state even when an assert fails.
        Assert.True(clsEvWorking.OpenWork(oConn, 0, 0))
        Try
            For Each cOp In {"EVBOX", "EVBOX_VENDITE", "EVBOX_FATTURAZIONE"}
                clsEvWorking.OpenOperation(oConn, cOp)
            Next
            ' Two closes end the two innermost operations, leaving EVBOX as the only detail row
            ' with FINE still null.
            clsEvWorking.CloseOperation(oConn)
            clsEvWorking.CloseOperation(oConn)
            Assert.Equal("EVBOX", Db009.Scalar(oConn, "select IDOPERAZIONE from EV_WORKING_DETAIL where IDWORK = :pW and FINE is null", New clsParameters(":pW", clsEvWorking.IdWork)))
            clsEvWorking.CloseOperation(oConn)
        Finally
            clsEvWorking.CloseWork(oConn)
            clsEvWorking.ResetWork()
            oConn.Close()
        End Try
    End Sub

End Class
