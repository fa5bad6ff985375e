' Three checks of inventory logic on article 9101. The first runs the SQL the inventory form
' builds for its stock simulation. On the article's row, it verifies that the expected quantity
' and the expected costs follow from the row's other columns. The second sends a barcode to the
' form and reads the counted and moved quantities off its grid. The third inserts two chained
' counts and a sale stamped at their shared boundary, then runs the form's private snapshot
' queries for each count.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>The inventory screen (frmInventario, as 014 opens it) and the stock simulation its totals read.</summary>
<Collection("WinForms")>
Public Class InventarioTests

    ''' <summary>The screen's own simulation query (F_TABLE_SIMULAZIONE_CST) gives a stock article its row: the
    ''' expected quantity is the count plus what came in (returns too) less what went out, valued at its costs.</summary>
    <Fact>
    Public Sub StockSimulationGivesTheTotalsOfAStockArticle()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101")
        ' Deleting before inserting keeps exactly one ARTICOLI_TIPO_CAUSALE row for the article,
        ' however many runs came before.
        oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'E', 1)")
        Using f As New frmInventario(oConn, clsDocumento.DefTipiDocumento.DocumentoINVENTARIO, 0, Today)
            ' The form only builds the SQL; it is run here with the cut-off date bound to the
            ' current time, so every movement up to the test's own moment counts.
            Dim rs As IRecordSet = oConn.ExecuteQuery(CStr(Ui012.Invoke(f, "GetQuerySimulazione")), New clsParameters(":pFINO_ALLA_DATA", Now))
            Dim lFound As Boolean = False
            Do While Not rs.EOF
                If CLng(rs.Fields("IDARTICOLO").Value) = 9101 Then
                    lFound = True
                    Dim q = Function(c As String) CDec(rs.Fields(c).Value)
                    ' The identities are checked against the row's own figures rather than fixed
                    ' numbers, so they hold whatever movements the article already has. For
                    ' example, 10 initial, 4 in and 1 returned, less 3 out, must give 12 expected.
                    Assert.Equal(q("QTA_INIZIALE") + q("QTA_ENTRATA") + q("QTA_ENTRATA_AUTO") + q("QTA_ENTRATA_RESO") - q("QTA_USCITA") -
                                 q("QTA_DEPERITA") - q("QTA_TRASFERITA") - q("QTA_CONSUMATA"), q("QTA_ATTESA"))
                    Assert.Equal(q("COSTO_LORDO") * q("QTA_ATTESA"), q("COSTO_LORDO_ATTESO"))
                    Assert.Equal(q("COSTO_NETTO") * q("QTA_ENTRATA_RESO"), q("COSTO_NETTO_ENTRATO_RESO"))
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            Assert.True(lFound)
        End Using
        oConn.Close()
    End Sub

    ''' <summary>A barcode scan counts one more piece of its article: the quantity the count moves (counted against
    ''' expected, what the save books) follows it, as it does for a count typed in.</summary>
    <Fact>
    Public Sub BarcodeScanMovesTheCountedPiece()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101")
        oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'E', 1)")
        oConn.ExecuteNonQuery("update ARTICOLI set BAR_CODE = '8000000091017' where IDARTICOLO = 9101")
        ' Message boxes are answered Yes until the timer is stopped in Finally, so no prompt
        ' blocks the test.
        Dim tmr = Ui012.AnswerBoxes(DialogResult.Yes)
        Try
            Using f As New frmInventario(oConn, clsDocumento.DefTipiDocumento.DocumentoINVENTARIO, 0, Now)
                Dim dgv = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvInventario")
                Dim col = Function(c As String) dgv.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.DataPropertyName = c).Index
                ' The grid's first cell holds the clsArticolo itself, so rows holding anything
                ' else are skipped before the id is compared.
                Dim row = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) TypeOf r.Cells(0).Value Is clsArticolo AndAlso CType(r.Cells(0).Value, clsArticolo).IdArticolo = 9101)
                Dim nAttesa = CDec(row.Cells(col("GIACENZA")).Value)
                Dim nContata = CDec(row.Cells(col("GIACENZA_NEW")).Value)
                ' The trailing carriage return ends the code as a scanner's Enter would.
                Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtBarCode").Text = "8000000091017" & vbCr
                Assert.Equal(nContata + 1, CDec(row.Cells(col("GIACENZA_NEW")).Value))
                ' QTA_MOV is the size of the difference, not its sign. With 5 expected and 5
                ' counted, the scan makes 6 counted and 1 moved; with 8 expected, it gives 2
                ' moved.
                Assert.Equal(Math.Abs(nAttesa - (nContata + 1)), CDec(row.Cells(col("QTA_MOV")).Value))
            End Using
        Finally
            tmr.Stop()
            oConn.ExecuteNonQuery("update ARTICOLI set BAR_CODE = null where IDARTICOLO = 9101")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The inventory snapshot's sold and consumed quantities (INV_VENDUTO, INV_CONSUMI) of two counts in a row
    ''' take a sale stamped exactly at the time of the first count once, in the second: 2 of 9101 sold, and 3 of 9104
    ''' sold in tenths (scale -1) with 0.5 of 9101 in each, so 0.15 of 9101 consumed.</summary>
    <Fact>
    Public Sub SaleAtTheCountTimeIsCountedOnce()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' d1 carries a time of day, so the first count and the sale share one exact instant rather
        ' than a midnight.
        Dim d0 = Today.AddDays(-20), d1 = Today.AddDays(-10).AddHours(12), d2 = Today.AddDays(-1)
        Dim cClean = {"delete from INV_ARTICOLI where IDINVENTARIO in (9791, 9792)", "delete from VENDITE where IDDOC = 9793",
                      "delete from DOCUMENTI where IDDOC = 9793", "delete from DISTINTA_BASE_ESPANSA where IDDISTINTA = 9794"}
        For Each cSql In cClean
            oConn.ExecuteNonQuery(cSql)
        Next
        Try
            ' Each tuple is (inventory id, count date, previous count date). The previous date of
            ' 9792 is the date of 9791, so the two windows meet at d1, where the sale sits.
            For Each r In {Tuple.Create(9791L, d1, d0), Tuple.Create(9792L, d2, d1)}
                Dim p As New clsParameters
                p.Add(":pI", r.Item1)
                p.Add(":pD", r.Item2)
                p.Add(":pP", r.Item3)
                oConn.ExecuteNonQuery("insert into INV_ARTICOLI (IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, COSTO_LORDO, COSTO_NETTO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE, QTA_INIZIALE, QTA_CONTATA) values (:pI, 9101, :pD, 0, 0, 20, :pP, 0, 0, 0)", p)
            Next
            oConn.ExecuteNonQuery("insert into DOCUMENTI (IDDOC, IDSTATO, IDTIP_DOC, DATA_INS) values (9793, 0, 10, :pD)", New clsParameters(":pD", d1))
            oConn.ExecuteNonQuery("insert into VENDITE (IDSTATO, DATA_INS, IDDOC, NUM_RIGA, IDARTICOLO, QTA, IDUDM, SCALA_UDM) values (0, :pD, 9793, 1, 9101, 2, 1, 0)", New clsParameters(":pD", d1))
            oConn.ExecuteNonQuery("insert into VENDITE (IDSTATO, DATA_INS, IDDOC, NUM_RIGA, IDARTICOLO, QTA, IDUDM, SCALA_UDM) values (0, :pD, 9793, 2, 9104, 3, 1, -1)", New clsParameters(":pD", d1))
            ' The bill of materials starts at d0, before the sale, so it is in force when 9104 is
            ' sold at d1.
            oConn.ExecuteNonQuery("insert into DISTINTA_BASE_ESPANSA (IDDISTINTA, IDARTICOLO_PADRE, IDSERIALE_PADRE, RIGA_DISTINTA, IDARTICOLO, IDSERIALE, IDUDM, SCALA_UDM, QTA, INIZIO_VALIDITA) values (9794, 9104, 0, 1, 9101, 0, 1, 0, 0.5, :pD)", New clsParameters(":pD", d0))
            ' Each private shared query builder is called by reflection with 20, the
            ' IDTIP_DOC_INVENTARIO given to both counts, and with the inventory id. Its SQL is
            ' then wrapped as a subquery and narrowed to article 9101.
            Dim Qta = Function(cQuery As String, nInv As Long) CDec(Db009.Scalar(oConn, "select QTA from (" &
                          CStr(GetType(frmInventario).GetMethod(cQuery, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, New Object() {20L, nInv, False})) & ") X where IDARTICOLO = 9101"))
            ' The result 0 then 2 means the sale at d1 falls only in the window that starts at d1,
            ' not in the one that ends there.
            Assert.Equal({0D, 2D}, {Qta("QueryCreateInventarioINV_VENDUTO", 9791), Qta("QueryCreateInventarioINV_VENDUTO", 9792)})
            Assert.Equal({0D, 0.15D}, {Qta("QueryCreateInventarioINV_CONSUMI", 9791), Qta("QueryCreateInventarioINV_CONSUMI", 9792)})
        Finally
            For Each cSql In cClean
                oConn.ExecuteNonQuery(cSql)
            Next
            oConn.Close()
        End Try
    End Sub

End Class
