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
        oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'E', 1)")
        Using f As New frmInventario(oConn, clsDocumento.DefTipiDocumento.DocumentoINVENTARIO, 0, Today)
            Dim rs As IRecordSet = oConn.ExecuteQuery(CStr(Ui012.Invoke(f, "GetQuerySimulazione")), New clsParameters(":pFINO_ALLA_DATA", Now))
            Dim lFound As Boolean = False
            Do While Not rs.EOF
                If CLng(rs.Fields("IDARTICOLO").Value) = 9101 Then
                    lFound = True
                    Dim q = Function(c As String) CDec(rs.Fields(c).Value)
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

End Class
