Imports Priradex.Data
Imports ClassiArticolo

''' <summary>
''' 009's start-up schema check (Evolution_CheckDatabaseTables, run by 011-015 and 017 at start).
''' </summary>
<Collection("Db009")>
Public Class SchemaCheckTests

    Private Shared Function Exists(oConn As IConnection, cTable As String) As Boolean
        Dim rs As IRecordSet = oConn.ExecuteQuery("select TABLE_NAME from USER_TABLES where TABLE_NAME = :pT", New clsParameters(":pT", cTable))
        Exists = Not rs.EOF
        rs.Close()
    End Function

    <Fact>
    Public Sub CheckCreatesWhatItChecksThenDoesNothingTheSecondTime()
        Dim oConn = TestDb.Open()
        For Each cTable In {"VERSIONE_DATABASE", "OFFLINE_TABLES", "WEB_REPORTS_QUERIES", "INV_ARTICOLI"}
            If Exists(oConn, cTable) Then oConn.ExecuteNonQuery("drop table " & cTable)
        Next

        Assert.True(mdlBaseClasses.Evolution_CheckDatabaseTables(oConn))
        Assert.Equal(206L, mdlBaseClasses.GetDatabaseEvolutionVersion(oConn))
        Assert.True(Exists(oConn, "OFFLINE_TABLES") AndAlso Exists(oConn, "WEB_REPORTS_QUERIES") AndAlso Exists(oConn, "INV_ARTICOLI"))
        Dim rs As IRecordSet = oConn.ExecuteQuery("select WRITE_ONLY from OFFLINE_TABLES where NAME = 'VENDITE'")
        Assert.Equal(1D, rs.Fields("write_only").Value)

        oConn.ExecuteNonQuery("drop table OFFLINE_TABLES")
        Assert.False(mdlBaseClasses.Evolution_CheckDatabaseTables(oConn))
        Assert.False(Exists(oConn, "OFFLINE_TABLES"))
        oConn.Close()
    End Sub

End Class
