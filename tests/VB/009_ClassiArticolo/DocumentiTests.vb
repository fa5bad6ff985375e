Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>Documents (clsDocumento) as the till and the warehouse make them.</summary>
<Collection("Db009")>
Public Class DocumentiTests

    Private Shared Function NuovoScontrino(oConn As IConnection) As clsDocumento
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        Return oDoc
    End Function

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
        Dim oLetto As New clsDocumento(oDoc.IdDoc, oConn)
        Assert.Equal(1, oLetto.Righe.Count)
        Assert.Equal(5D, oLetto.ImportoScontato)

        Assert.True(oLetto.AnnullaDocumento())
        Assert.Equal(1D, Db009.Scalar(oConn, "select IDSTATO from DOCUMENTI where IDDOC = :pIDDOC", New clsParameters(":pIDDOC", oDoc.IdDoc)))
        oConn.Close()
    End Sub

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

End Class
