' Gives the database tests a connection on which the start-up schema check has run, a helper that
' reads one value from a query, and a fixture that rebuilds a known category, two articles, a
' price and a variant link. OpenChecked sets a module-level flag after the first check, so later
' opens in the same run skip it. ArticoloDiProva deletes its own ids before inserting them, so any
' test can call it again and get the same starting rows.
Imports Priradex.Data

''' <summary>
''' The tables these tests write run through the start-up schema check once, as the programs do
''' at start, so that the objects it creates (DECODE_UDM, FORNITORI_ABITUALI, ...) are there.
''' </summary>
Public Module Db009
    ''' <summary>
    ''' Shared by every caller in the run. It is set only after the check returns, so a check that
    ''' throws is tried again on the next open.
    ''' </summary>
    Private lChecked As Boolean = False

    Public Function OpenChecked() As IConnection
        Dim oConn = TestDb.Open()
        If Not lChecked Then
            ClassiArticolo.mdlBaseClasses.Evolution_CheckDatabaseTables(oConn)
            lChecked = True
        End If
        Return oConn
    End Function

    ''' <summary>
    ''' Returns Nothing when the query yields no rows, otherwise the first field of the first row as
    ''' the provider gives it (callers compare it with Decimal values such as 1D). The parameter
    ''' overload is used only when parameters are passed, and the recordset is closed in both cases.
    ''' </summary>
    Public Function Scalar(oConn As IConnection, cSql As String, Optional oPar As clsParameters = Nothing) As Object
        Dim rs As IRecordSet = If(oPar Is Nothing, oConn.ExecuteQuery(cSql), oConn.ExecuteQuery(cSql, oPar))
        Scalar = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
    End Function

    ''' <summary>Category 9100 under the root, article 9101 in it, sold at 2.50 (VAT 22%) under price list type 0.</summary>
    Public Sub ArticoloDiProva(oConn As IConnection)
        ' Dependent rows (price rows, price-list links, variants, images) are deleted before the
        ' articles, and the articles before the categories, so rows left by an earlier run cannot
        ' block the inserts below.
        For Each cSql In {"delete from LISTINO where IDLISTINO = 9102", "delete from LISTINI_ARTICOLI where IDARTICOLO = 9101",
                          "delete from ARTICOLI_VARIANTI where IDARTICOLO = 9101", "delete from IMMAGINI_ARTICOLO where IDARTICOLO = 9101",
                          "delete from ARTICOLI where IDARTICOLO in (9101, 9104)", "delete from CATEGORIA_ARTICOLI where IDCATEGORIA in (9100, 9105)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        oConn.ExecuteNonQuery("insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9100, 'BEVANDE', 0, 0, 0)")
        oConn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9101, 'ACQUA FRIZZANTE', 'ACQUA FRIZZANTE 50CL', 'ACQ50', 1, 0, 9100, 1, 0, 0, 0, 0, 0)")
        oConn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9104, 'LIMONE', 'FETTA DI LIMONE', 'LIM', 1, 0, 9100, 0, 0, 0, 0, 0, 0)")
        oConn.ExecuteNonQuery("insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9102, 9101, 0, 0, 0, 'EUR')")
        ' IMPONIBILE 2.05 plus VAL_IVA 0.45 gives IMPORTO 2.50. Two units therefore make 5.00 with
        ' 0.90 VAT, which are the totals DocumentiTests expects.
        oConn.ExecuteNonQuery("insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9103, 9102, 0, 1, 2.5, 2.05, 0.45, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))")
        ' Links article 9104 to 9101 as a variant.
        oConn.ExecuteNonQuery("insert into ARTICOLI_VARIANTI (IDCATEGORIA, IDARTICOLO, IDVARIANTE, TIPO, DATA_INS) values (0, 9101, 9104, 0, SYSDATE)")
    End Sub
End Module
