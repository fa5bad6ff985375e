' Tests the Oracle connection wrapper against a live database: record-set queries, parameters,
' returned ids, transactions, BLOB writes and stored procedures. xUnit builds a new instance for
' each test, so the constructor recreates T031_PROVA with two rows and Dispose drops it. Every
' test therefore starts from the same data. Checks that must see committed data open a second
' connection.
Imports Priradex.Data
Imports Priradex.Data.oracle

Public Class CConnectionOracleTests
    Implements IDisposable

    Private ReadOnly oConn As CConnectionOracle = TestDb.Open()

    Public Sub New()
        oConn.ExecuteNonQuery("create or replace table T031_PROVA (ID NUMBER(10), NOME VARCHAR2(50), DATA DATE, IMG BLOB, NOTE VARCHAR2(20))")
        oConn.ExecuteNonQuery("insert into T031_PROVA values (1, 'uno', TIMESTAMP'2026-03-01 10:20:30', 'ab', NULL)")
        oConn.ExecuteNonQuery("insert into T031_PROVA values (2, 'due', SYSDATE, NULL, 'x')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oConn.ExecuteNonQuery("drop table T031_PROVA")
        oConn.Close()
    End Sub

    <Fact>
    Public Sub OpenNeedsAConnectionString()
        Assert.Equal(ConnectionState.Open, oConn.State)
        ' A whitespace-only string counts as missing, and the exact message is checked.
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New CConnectionOracle().Open("  "))
        Assert.Equal("Connection string is null.", ex.Message)
    End Sub

    <Fact>
    Public Sub QueryIsWalkedAsARecordSetWithOracleTypes()
        Dim rs As IRecordSet = oConn.ExecuteQuery("select * from t031_prova order by id")
        Assert.False(rs.EOF)
        ' NUMBER values come back as Decimal, hence 1D, and field names match regardless of case.
        Assert.Equal(1D, rs.Fields("id").Value)
        Assert.Equal("uno", rs.Fields("Nome").Value)
        Assert.Equal(New Date(2026, 3, 1, 10, 20, 30), rs.Fields("DATA").Value)
        Assert.Equal(New Byte() {97, 98}, rs.Fields("IMG").Value)
        Assert.True(rs.Fields("NOTE").IsNull)
        rs.MoveNext()
        Assert.Equal("x", rs.Fields("note").Value)
        rs.MoveNext()
        Assert.True(rs.EOF)
        ' RecordCount is 2 after the walk, compared as Decimal.
        Assert.Equal(2D, rs.RecordCount)
    End Sub

    <Fact>
    Public Sub QueryAndUpdateTakeParameters()
        Dim rs As IRecordSet = oConn.ExecuteQuery("select NOME from T031_PROVA where ID = :pID", New clsParameters(":pID", 2))
        Assert.Equal("due", rs.Fields("NOME").Value)
        ' With no where clause the update hits both seeded rows, so it returns 2. A delete that
        ' matches nothing returns 0 rather than failing.
        Assert.Equal(2, oConn.ExecuteNonQuery("update T031_PROVA set NOTE = :pNOTE", New clsParameters(":pNOTE", "y")))
        Assert.Equal(0, oConn.ExecuteNonQuery("delete from T031_PROVA where ID = 99"))
    End Sub

    <Fact>
    Public Sub InsertReturnsTheNewId()
        oConn.ExecuteNonQuery("create or replace sequence SEQ_T031_PROVA start with 10")
        ' With a column name and True, the call returns that column of the inserted row instead of
        ' a row count. The sequence starts at 10, so the first NEXTVAL gives 10.
        Dim nId As Decimal = oConn.ExecuteNonQuery("insert into T031_PROVA (ID, NOME) values (SEQ_T031_PROVA.NEXTVAL, 'tre')", "ID", True)
        Assert.Equal(10D, nId)
        Assert.Equal("tre", oConn.ExecuteQuery("select NOME from T031_PROVA where ID = 10").Rows(0)("NOME"))
    End Sub

    <Fact>
    Public Sub RollBackDropsAndEndTransactionKeepsTheRow()
        oConn.BeginTransaction()
        oConn.ExecuteNonQuery("insert into T031_PROVA (ID) values (20)")
        oConn.RollBack()
        oConn.BeginTransaction()
        oConn.ExecuteNonQuery("insert into T031_PROVA (ID) values (21)")
        oConn.EndTransaction()
        Dim oOther = TestDb.Open()
        ' Counting from a second connection shows that only the committed row 21 is visible
        ' outside this session: 1, not 2.
        Assert.Equal(1D, oOther.ExecuteQuery("select count(*) N from T031_PROVA where ID in (20, 21)").Rows(0)("N"))
        Assert.Equal(1, oOther.ExecuteQuery("select ID from T031_PROVA where ID = 21").Rows.Count)
        oOther.Close()
        ' With no transaction open, RollBack throws.
        Assert.Throws(Of Exception)(Function() oConn.RollBack())
    End Sub

    <Fact>
    Public Sub SaveStreamWritesTheBlob()
        ' 70001 bytes from a fixed seed, so the content is repeatable and the read-back must match
        ' byte for byte.
        Dim aData(70000) As Byte
        Call New Random(31).NextBytes(aData)
        oConn.SaveStream("T031_PROVA", "IMG", "ID = 2", New MemoryStream(aData))
        Assert.Equal(aData, oConn.ExecuteQuery("select IMG from T031_PROVA where ID = 2").Rows(0)("IMG"))
    End Sub

    <Fact>
    Public Sub StoredProcedureGivesItsOutputParameter()
        oConn.ExecuteNonQuery("create or replace procedure P031_DOPPIO(pIN IN NUMBER, pOUT OUT NUMBER) as begin pOUT := pIN * 2; end;")
        Dim oParams As New clsParameters()
        oParams.Add("pIN", 21, ParameterDirection.Input)
        Dim oOut = oParams.Add("pOUT", Nothing, ParameterDirection.Output)
        ' The call fills the output parameter: 21 * 2 = 42, read back as Decimal.
        oConn.ExecuteNonQuery("P031_DOPPIO", oParams, IConnectionCommand.StoredProcedure, False)
        Assert.Equal(42D, oOut.Value)
    End Sub

    <Fact>
    Public Sub AnExecuteThatCommitsTheOpenTransactionLetsTheNextOneStart()
        oConn.BeginTransaction()
        ' The True argument commits the open transaction, so the second BeginTransaction starts
        ' cleanly. Both rows 30 and 31 end up committed and are counted as 2.
        oConn.ExecuteNonQuery("insert into T031_PROVA (ID) values (30)", True)
        oConn.BeginTransaction()
        oConn.ExecuteNonQuery("insert into T031_PROVA (ID) values (31)")
        oConn.EndTransaction()
        Dim oOther = TestDb.Open()
        Assert.Equal(2D, oOther.ExecuteQuery("select count(*) N from T031_PROVA where ID in (30, 31)").Rows(0)("N"))
        oOther.Close()
    End Sub
End Class
