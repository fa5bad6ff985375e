' Runs SQL through an XMLConnection opened on a temporary folder, which the constructor fills with
' one table file and Dispose deletes. The read test covers filters, NVL, a bound parameter,
' ordering and a refused join. The write test inserts, updates and deletes, then reads the file
' back through a second connection.
Imports Priradex.Data
Imports Priradex.Data.XML

''' <summary>
''' The offline database of the till (013 when Oracle does not open, through 009 clsOffLine): a
''' folder with one &lt;TABLE&gt;.XML a table, read and written through XMLConnection.
''' </summary>
Public Class XMLConnectionTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID for each test instance keeps every test's folder apart.
    ''' </summary>
    Private ReadOnly cDir As String = Path.Combine(Path.GetTempPath(), "t031xml" & Guid.NewGuid.ToString("N"))
    Private ReadOnly oConn As IConnection = New XMLConnection

    Public Sub New()
        Directory.CreateDirectory(cDir)
        Dim oTable As New DataTable("PROPRIETA_GENERALI")
        oTable.Columns.Add("ID", GetType(Decimal))
        oTable.Columns.Add("PROPRIETA", GetType(String))
        oTable.Columns.Add("VALORE", GetType(String))
        oTable.Rows.Add(1D, "CODICE_LINGUA", "it-IT")
        oTable.Rows.Add(2D, "APPRENDIMENTO_LINGUA", DBNull.Value)
        ' WriteSchema stores the column types with the rows, so ID reads back as Decimal.
        oTable.WriteXml(Path.Combine(cDir, "PROPRIETA_GENERALI.XML"), XmlWriteMode.WriteSchema)
        Assert.True(oConn.Open(cDir))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(cDir, True)
    End Sub

    <Fact>
    Public Sub TillQueriesReadTheTableFile()
        Dim rs As IRecordSet = oConn.ExecuteQuery("select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CODICE_LINGUA' AND VALORE IS NOT NULL")
        Assert.Equal(1D, rs.RecordCount)
        Assert.Equal("it-IT", rs.Fields("valore").Value)
        ' Excluding ID 1 leaves only row 2, whose null VALORE makes NVL return 'nessuno'; one
        ' MoveNext then reaches EOF.
        rs = oConn.ExecuteQuery("select VALORE, NVL(VALORE, 'nessuno') V from proprieta_generali where ID != :pID order by ID desc", New clsParameters(":pID", 1))
        Assert.True(rs.Fields("VALORE").IsNull)
        Assert.Equal("nessuno", rs.Fields("V").Value)
        rs.MoveNext()
        Assert.True(rs.EOF)
        Assert.Throws(Of Exception)(Function() oConn.ExecuteQuery("select * from PROPRIETA_GENERALI a, VENDITE b"))
    End Sub

    <Fact>
    Public Sub WritesGoBackToTheTableFile()
        ' The value of the ID column named here is returned: after IDs 1 and 2 it is 3, and the
        ' doubled quote stores l'uno.
        Assert.Equal(3D, oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (ID, PROPRIETA, VALORE) values (SEQ_PROPRIETA.NEXTVAL, :pP, 'l''uno')", "ID", New clsParameters(":pP", "NUOVA")))
        ' Rows 2 and 3 match: null becomes x!, and l'uno becomes l'uno!.
        Assert.Equal(2, oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = NVL(VALORE, 'x') || '!' where ID >= 2", True))
        Assert.Equal(1, oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = :pP", New clsParameters(":pP", "CODICE_LINGUA"), True))

        Dim rs As IRecordSet = New XMLConnection() With {.ConnectionString = cDir}.ExecuteQuery("select ID, VALORE from PROPRIETA_GENERALI order by ID")
        Assert.Equal(2D, rs.RecordCount)
        Assert.Equal("x!", rs.Fields("VALORE").Value)
        rs.MoveNext()
        Assert.Equal(3D, rs.Fields("ID").Value)
        Assert.Equal("l'uno!", rs.Fields("VALORE").Value)
    End Sub

End Class
