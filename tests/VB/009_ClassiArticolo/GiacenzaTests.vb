Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>The till's stock check before a sale row (procedure P_CHECK_QTA_G).</summary>
<Collection("Db009")>
Public Class GiacenzaTests

    <Fact>
    Public Sub StockIsReservedForTheSessionWhileItLasts()
        Dim oConn = TestDb.Open()
        oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9001")
        oConn.ExecuteNonQuery("delete from GIACENZE_IMPEGNATE where IDARTICOLO = 9001")
        oConn.ExecuteNonQuery("delete from ARTICOLI where IDARTICOLO = 9001")
        oConn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, DESCR, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA) values (9001, 'ACQUA', 1, 0, 0, 1)")
        oConn.ExecuteNonQuery("insert into GIACENZE (IDARTICOLO, IDSERIALE, IDANAGRAFICA, IDCAT_GIACENZA, QTA, IDSTATO) values (9001, 0, 1, 2, 5, 1)")

        Dim cSessione As String = ""
        Assert.True(clsCheckGiacenza.CheckGiacenza(oConn, cSessione, 9001, 0, 1, 2, 3, 1, 0))
        Assert.StartsWith("LorlaVio", cSessione)
        Assert.False(clsCheckGiacenza.CheckGiacenza(oConn, cSessione, 9001, 0, 1, 2, 3, 1, 0))
        Assert.True(clsCheckGiacenza.CheckGiacenza(oConn, cSessione, 9001, 0, 1, 2, 2, 1, 0))
        oConn.Close()
    End Sub

    ''' <summary>A causal whose row is not there, taken by two document rows: the second copies the first, cached empty.</summary>
    <Fact>
    Public Sub CausaleWithoutRowIsTakenByASecondRow()
        Dim oConn = TestDb.Open()
        oConn.ExecuteNonQuery("delete from CAUSALI where IDCAUSALE = 9471")
        Dim oPrima As New clsCausale(9471, oConn)
        Dim oSeconda As New clsCausale(9471, oConn)
        Assert.Equal("", oSeconda.Descr)
        Assert.Null(oSeconda.TipoCausale)
        oConn.Close()
    End Sub

End Class
