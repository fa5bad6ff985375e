' Tests the stock logic in the database: clsCheckGiacenza's reservation per session, clsCausale
' built twice for an id with no row, the expected-stock table function, and the numbering and
' quantity rules of the trigger on VENDITE. Each test deletes its own ids (9001, 9471, 9480–9485)
' before writing them. The first two tests open with TestDb.Open and skip the schema check, while
' the others use Db009.OpenChecked.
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
        ' Five units in stock for article 9001, registry 1, stock category 2.
        oConn.ExecuteNonQuery("insert into GIACENZE (IDARTICOLO, IDSERIALE, IDANAGRAFICA, IDCAT_GIACENZA, QTA, IDSTATO) values (9001, 0, 1, 2, 5, 1)")

        Dim cSessione As String = ""
        ' Worked numbers: 5 in stock and 3 taken by the session leave 2. So a second request for 3
        ' in the same session is refused, and a request for 2 is accepted.
        Assert.True(clsCheckGiacenza.CheckGiacenza(oConn, cSessione, 9001, 0, 1, 2, 3, 1, 0))
        ' The session string goes in empty and comes back filled. It is passed to the next calls
        ' so they count against the same reservation.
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
        ' Id 9471 was just deleted, so the first object finds no row. The asserts on the second
        ' object check that it comes out empty rather than throwing.
        Dim oPrima As New clsCausale(9471, oConn)
        Dim oSeconda As New clsCausale(9471, oConn)
        Assert.Equal("", oSeconda.Descr)
        Assert.Null(oSeconda.TipoCausale)
        oConn.Close()
    End Sub

    ''' <summary>No count before the date: the expected stock (F_TABLE_SIMULAZIONE_QTA_E) takes what came in less what was sold.</summary>
    <Fact>
    Public Sub ExpectedStockWithoutACountSubtractsTheSales()
        Dim oConn = Db009.OpenChecked()
        ' The same cleanup list runs again in Finally, so the documents never remain for later
        ' tests.
        Dim aPulizia = {"delete from VENDITE where IDDOC in (9481, 9482)", "delete from DOCUMENTI where IDDOC in (9481, 9482)",
                        "delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9480", "delete from ARTICOLI where IDARTICOLO = 9480"}
        For Each cSql In aPulizia
            oConn.ExecuteNonQuery(cSql)
        Next
        oConn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, DESCR, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO) values (9480, 'CAFFE', 1, 0, 0, 1, 0)")
        oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9480, 'E', 1)")
        ' A goods-in note of 10 on 1 June 2000 and a receipt selling 3 on 1 July.
        For Each oDoc In {({"9481", "22", "10", "01-06-2000"}), ({"9482", "2", "3", "01-07-2000"})}
            oConn.ExecuteNonQuery("insert into DOCUMENTI (IDDOC, IDSTATO, IDTIP_DOC, DATA_INS) values (" & oDoc(0) & ", 0, " & oDoc(1) & ", TO_DATE('" & oDoc(3) & "','DD-MM-YYYY'))")
            ' Each sale row reuses its document's id as IDVEND and IDDOC, giving one row per
            ' document with the quantity from the array.
            oConn.ExecuteNonQuery("insert into VENDITE (IDVEND, IDSTATO, DATA_INS, IDDOC, NUM_RIGA, IDARTICOLO, QTA, IDUDM, SCALA_UDM, IDTIPO_GIACENZA) values (" & oDoc(0) & ", 0, TO_DATE('" & oDoc(3) & "','DD-MM-YYYY'), " & oDoc(0) & ", 1, 9480, " & oDoc(2) & ", 1, 0, 0)")
        Next

        Try
            ' The function is queried at a date after both documents. With no stock count,
            ' consumed is 3 and expected is 10 − 3 = 7. The fields are read by their lower-case
            ' names.
            Dim rs As IRecordSet = oConn.ExecuteQuery("select QTA_CONSUMATA, QTA_ATTESA from TABLE(F_TABLE_SIMULAZIONE_QTA_E(TO_DATE('31-12-2000','DD-MM-YYYY'))) where IDARTICOLO = 9480")
            Assert.Equal(3D, CDec(rs.Fields("qta_consumata").Value))
            Assert.Equal(7D, CDec(rs.Fields("qta_attesa").Value))
            rs.Close()
        Finally
            ' later tests take the last document of a type
            For Each cSql In aPulizia
                oConn.ExecuteNonQuery(cSql)
            Next
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Sale rows saved without a line number (TRG_VENDITE) are numbered one after the other.</summary>
    <Fact>
    Public Sub RowsWithoutLineNumberAreNumberedInTurn()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from VENDITE where IDDOC = 9483")
        ' Neither insert gives NUM_RIGA, so the value on the second row comes only from the
        ' trigger numbering the rows in turn.
        oConn.ExecuteNonQuery("insert into VENDITE (IDVEND, IDSTATO, IDDOC, IDARTICOLO, QTA, IDTIPO_GIACENZA) values (9483, 0, 9483, 9480, 1, 0)")
        oConn.ExecuteNonQuery("insert into VENDITE (IDVEND, IDSTATO, IDDOC, IDARTICOLO, QTA, IDTIPO_GIACENZA) values (9484, 0, 9483, 9480, 1, 0)")
        Assert.Equal(2D, CDec(Db009.Scalar(oConn, "select NUM_RIGA from VENDITE where IDVEND = 9484")))
        oConn.ExecuteNonQuery("delete from VENDITE where IDDOC = 9483")
        oConn.Close()
    End Sub

    ''' <summary>A stock-bearing sale row keeps the quantity its stock was booked on (TRG_VENDITE), also when the update
    ''' doesn't name the stock type.</summary>
    <Fact>
    Public Sub AStockBearingRowRefusesANewQuantity()
        Dim oConn = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from VENDITE where IDVEND = 9485")
        ' Stock-bearing row: IDTIPO_GIACENZA 1 and QTA 2. The update below names only QTA.
        oConn.ExecuteNonQuery("insert into VENDITE (IDVEND, IDSTATO, IDDOC, NUM_RIGA, IDARTICOLO, QTA, IDUDM, SCALA_UDM, IDTIPO_GIACENZA, IDCAUSALE_MAG, IDMITT, IDDEST) values (9485, 0, 9485, 1, 9101, 2, 1, 0, 1, 8, 1, 1)")
        Try
            ' The update must raise an error, and reading QTA back as still 2 shows the row kept
            ' its booked quantity. The Finally block deletes the row either way.
            Assert.ThrowsAny(Of Exception)(Sub() oConn.ExecuteNonQuery("update VENDITE set QTA = 5 where IDVEND = 9485"))
            Assert.Equal(2D, CDec(Db009.Scalar(oConn, "select QTA from VENDITE where IDVEND = 9485")))
        Finally
            oConn.ExecuteNonQuery("delete from VENDITE where IDVEND = 9485")
            oConn.Close()
        End Try
    End Sub

End Class
