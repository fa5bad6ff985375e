' Builds documents through clsDocumento on a schema-checked connection, usually starting from the
' empty receipt NuovoScontrino prepares and the fixture article 9101 priced at 2.50. The tests
' then check totals, saving and reloading, cancelling, repricing a discounted row, clearing a
' forced VAT rate, document numbering and a grouped promotion. Each test opens and closes its own
' connection. The only extra price row a test inserts is deleted in a Finally block, while
' documents saved by SaveDocumento are left in the database.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>Documents (clsDocumento) as the till and the warehouse make them.</summary>
<Collection("Db009")>
Public Class DocumentiTests

    ''' <summary>
    ''' Sets type DocumentoScontrinoNORMALE, sender registry 1, recipient registry 2 (also used as
    ''' goods recipient) and the default currency, and adds no rows. Some tests change the type or
    ''' the goods recipient after it returns.
    ''' </summary>
    Private Shared Function NuovoScontrino(oConn As IConnection) As clsDocumento
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        Return oDoc
    End Function

    ''' <summary>
    ''' Worked numbers: 2 units at 2.50 give 5.00, and 0.45 VAT per unit gives 0.90.
    ''' </summary>
    <Fact>
    Public Sub ReceiptWithRowsAddsUpSavesReloadsAndIsAnnulled()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim oDoc = NuovoScontrino(oConn)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 2, 0)
        Assert.Equal(5D, oDoc.ImportoScontato)
        Assert.Equal(0.9D, oDoc.TotaleIVA)

        Assert.True(oDoc.SaveDocumento())
        Assert.True(oDoc.IdDoc > 0)
        ' Loading by id rebuilds the document from the database, so the row count and total show
        ' the rows were saved, not only held in memory.
        Dim oLetto As New clsDocumento(oDoc.IdDoc, oConn)
        Assert.Equal(1, oLetto.Righe.Count)
        Assert.Equal(5D, oLetto.ImportoScontato)

        Assert.True(oLetto.AnnullaDocumento())
        ' After AnnullaDocumento the document row must have IDSTATO 1.
        Assert.Equal(1D, Db009.Scalar(oConn, "select IDSTATO from DOCUMENTI where IDDOC = :pIDDOC", New clsParameters(":pIDDOC", oDoc.IdDoc)))
        oConn.Close()
    End Sub

    ''' <summary>
    ''' Without AddRiga, every total and MaxRiga must come out as zero rather than failing on an
    ''' empty row list.
    ''' </summary>
    <Fact>
    Public Sub ReceiptWithoutRowsHasNoTotals()
        Dim oConn = Db009.OpenChecked()
        Dim oDoc = NuovoScontrino(oConn)
        Assert.Equal(0, oDoc.NumeroRighe)
        Assert.Equal(0D, oDoc.ImportoScontato)
        Assert.Equal(0D, oDoc.TotaleIVA)
        Assert.Equal(0L, oDoc.MaxRiga)
        oConn.Close()
    End Sub

    ''' <summary>The insert takes a customer order without a goods recipient: it is saved again and read back.</summary>
    <Fact>
    Public Sub AnOrderWithoutGoodsRecipientIsSavedAgainAndReadBack()
        Dim oConn = Db009.OpenChecked()
        Dim oDoc = NuovoScontrino(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoORDINE_CLIENTE, oConn)
        oDoc.DestinatarioMerce = Nothing
        ' Both saves run in one transaction. The second call is made on the same object, which now
        ' holds the IdDoc from the first, and must also return True.
        oConn.BeginTransaction()
        Dim lInserito = oDoc.SaveDocumento(True)
        Dim lAggiornato = oDoc.SaveDocumento(True)
        oConn.EndTransaction()
        Assert.True(lInserito, "insert")
        Assert.True(lAggiornato, "update")
        Dim oLetto As New clsDocumento(oDoc.IdDoc, oConn)
        ' After reloading, the goods recipient is still Nothing while the recipient is registry 2,
        ' as NuovoScontrino set it.
        Assert.Null(oLetto.DestinatarioMerce)
        Assert.Equal(2L, oLetto.Destinatario.IdAnagrafica)
        oConn.Close()
    End Sub

    ''' <summary>A row with a 10% discount gets a new price: the discount is 10% of the new amount.</summary>
    <Fact>
    Public Sub ANewPriceOnADiscountedRowKeepsItsPercentage()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' 2 × 2.50 = 5.00, and a 10% discount leaves 4.50.
        Dim oRiga = NuovoScontrino(oConn).AddRiga(New clsArticolo(9101, oConn), 2, 0)
        oRiga.PercSconto1 = 10
        Assert.Equal(4.5D, oRiga.ImportoScontato)
        ' A second price of 3.00 (2.46 + 0.54) under the fixture's price list 9102. The Finally
        ' block removes it so that later tests still price 9101 at 2.50.
        oConn.ExecuteNonQuery("insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9106, 9102, 0, 1, 3, 2.46, 0.54, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))")
        Try
            ' 2 × 3.00 = 6.00, and keeping the 10% discount gives 5.40.
            Assert.True(oRiga.ChangePrezzoRiga(3D))
            Assert.Equal(6D, oRiga.Importo)
            Assert.Equal(5.4D, oRiga.ImportoScontato)
        Finally
            oConn.ExecuteNonQuery("delete from LISTINO where IDPREZZO = 9106")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A forced VAT rate taken off again no longer applies to the rows added next.</summary>
    <Fact>
    Public Sub AForcedVatRateTakenOffLeavesNewRowsAtTheirOwnRate()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim oDoc = NuovoScontrino(oConn)
        ' The rate is set and then cleared before any row exists. A total of 0.90 = 2 × 0.45 shows
        ' the row took the VAT from its own price row.
        oDoc.AliquotaIvaApplicata = New clsIVA(2, oConn, False)
        oDoc.AliquotaIvaApplicata = Nothing
        oDoc.AddRiga(New clsArticolo(9101, oConn), 2, 0)
        Assert.Equal(0.9D, oDoc.TotaleIVA)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ManualNumberEqualToTheNextOneIsNotGivenAgain()
        Dim oConn = Db009.OpenChecked()
        ' Clears the counter of type 9190 and the references of documents 9191 and 9192, so every
        ' run starts from the counter value set next.
        oConn.ExecuteNonQuery("delete from PROGRESSIVI_DOCUMENTI where IDTIP_DOC = 9190")
        oConn.ExecuteNonQuery("delete from CONTATORI_DOCUMENTI where IDDOC in (9191, 9192)")
        ' the type's counter stands at 10: a document numbered 11 by hand, then the next one numbered by itself
        clsProgressivoDocumento.SetProgressivoDocumento(oConn, False, 9190, 10)
        Dim nAnno As Long = 0, nNumero As Long = 0, cRif As String = ""
        ' The by-hand number 11 equals the next number the counter would give, so the automatic
        ' call that follows must go past it to 12 instead of handing out 11 again.
        Assert.True(clsProgressivoDocumento.InsertRifDocumentoManuale(oConn, False, 9190, 9191, nAnno, 11, cRif, 0))
        Assert.True(clsProgressivoDocumento.InsertRifDocumento(oConn, 9190, 9192, nAnno, nNumero, cRif))
        Assert.Equal(12L, nNumero)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub PercentOnTheDearestUnitsGoesToTheUnitsTheBestCombinationChose()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim oValuta = clsValuta.GetValutaDefault(oConn)
        Dim oTipo As New clsTipoListino(0, oConn)
        ' three waters at 2.50 and two lemons at 5.00; 50% on three of them, the dearest
        Dim oAcqua As New clsRigaDocumento(New clsArticolo(9101, oConn), oValuta, oTipo, 3, oConn)
        ' Uses the same net, VAT and gross split as the fixture price row: 2.05 + 0.45 = 2.50 for
        ' water and 4.10 + 0.90 = 5.00 for lemon.
        oAcqua.Listino = New clsListino(2.05D, 1, 2.5D, 0.45D, oConn)
        Dim oLimone As New clsRigaDocumento(New clsArticolo(9104, oConn), oValuta, oTipo, 2, oConn)
        oLimone.Listino = New clsListino(4.1D, 1, 5D, 0.9D, oConn)
        Dim oGruppo As New clsGruppoPromo(1, 3, clsGruppoPromo.DefCheckQtaMin.QtaMinimaTraTuttiIProdotti,
                                          clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa, 1, 50, 0, 0)
        oGruppo.Articoli.Add(9101)
        oGruppo.Articoli.Add(9104)
        oGruppo.CheckAddArticolo(oAcqua)
        oGruppo.CheckAddArticolo(oLimone)
        ' Units sorted by price are 5.00, 5.00, 2.50, 2.50, 2.50, so the three dearest sum to 5.00
        ' + 5.00 + 2.50 = 12.50. The test checks the group with VerificaGruppo before
        ' AssegnaArticoliDaScontare picks those units.
        Assert.True(oGruppo.VerificaGruppo())
        oGruppo.AssegnaArticoliDaScontare()
        ' one water and both lemons: half of 12.50
        Assert.Equal(6.25D, oGruppo.TotaleScontoGruppo)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub PriceWithoutVatRateStillPricesTheLine()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' ArticoloDiProva deletes and reinserts price 9103 on each call, so this null VAT rate
        ' does not need restoring for later tests.
        oConn.ExecuteNonQuery("update LISTINO set IDIVA = null where IDPREZZO = 9103")
        Dim oDoc = NuovoScontrino(oConn)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 2, 0)
        Assert.Equal(5D, oDoc.ImportoScontato)
        oConn.Close()
    End Sub

End Class
