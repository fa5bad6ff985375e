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
        Assert.Equal(207L, mdlBaseClasses.GetDatabaseEvolutionVersion(oConn))
        Assert.True(Exists(oConn, "OFFLINE_TABLES") AndAlso Exists(oConn, "WEB_REPORTS_QUERIES") AndAlso Exists(oConn, "INV_ARTICOLI"))
        Dim rs As IRecordSet = oConn.ExecuteQuery("select WRITE_ONLY from OFFLINE_TABLES where NAME = 'VENDITE'")
        Assert.Equal(1D, rs.Fields("write_only").Value)

        oConn.ExecuteNonQuery("drop table OFFLINE_TABLES")
        Assert.False(mdlBaseClasses.Evolution_CheckDatabaseTables(oConn))
        Assert.False(Exists(oConn, "OFFLINE_TABLES"))
        oConn.Close()
    End Sub

    ''' <summary>A branch runs the check on its own schema (propagation, 015 with FILIALE): what it looks up in its own
    ''' dictionary it makes there, so the check completes and is not run again.</summary>
    <Fact>
    Public Sub CheckCompletesOnABranchSchema()
        Dim oConn = TestDb.Open("filiale")
        If Exists(oConn, "VERSIONE_DATABASE") Then oConn.ExecuteNonQuery("drop table VERSIONE_DATABASE")

        Assert.True(mdlBaseClasses.Evolution_CheckDatabaseTables(oConn))
        Assert.Equal(207L, mdlBaseClasses.GetDatabaseEvolutionVersion(oConn))
        Assert.True(Exists(oConn, "INV_ARTICOLI"))
        oConn.Close()
    End Sub

    ''' <summary>A variant row set on an article with no category (a NULL IDCATEGORIA) does not stop the check.</summary>
    <Fact>
    Public Sub VariantRowWithoutCategoryDoesNotStopTheCheck()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from ARTICOLI_VARIANTI where IDARTICOLO = 9485")
        oConn.ExecuteNonQuery("insert into ARTICOLI_VARIANTI (IDCATEGORIA, IDARTICOLO, IDVARIANTE, TIPO) values (NULL, 9485, 9486, 0)")
        oConn.ExecuteNonQuery("drop table VERSIONE_DATABASE")

        Assert.True(mdlBaseClasses.Evolution_CheckDatabaseTables(oConn))
        Assert.Equal(207L, mdlBaseClasses.GetDatabaseEvolutionVersion(oConn))
        oConn.ExecuteNonQuery("delete from ARTICOLI_VARIANTI where IDARTICOLO = 9485")
        oConn.Close()
    End Sub

    ''' <summary>A void mirror that can't be made (its name taken by a view) fails the check, so it runs again at the next
    ''' start and, once the name is free, makes that mirror and the ones after it.</summary>
    <Fact>
    Public Sub MirrorThatCannotBeMadeLeavesTheCheckToRunAgain()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("drop table ATC_CARDS_DOCUMENTI")
        oConn.ExecuteNonQuery("drop table ATC_DOCUMENTI")
        oConn.ExecuteNonQuery("create view ATC_CARDS_DOCUMENTI as select 1 as X from dual")
        oConn.ExecuteNonQuery("drop table VERSIONE_DATABASE")
        Try
            Assert.True(mdlBaseClasses.Evolution_CheckDatabaseTables(oConn))
            Assert.Equal(0L, mdlBaseClasses.GetDatabaseEvolutionVersion(oConn))
        Finally
            oConn.ExecuteNonQuery("drop view ATC_CARDS_DOCUMENTI")
        End Try
        Assert.True(mdlBaseClasses.Evolution_CheckDatabaseTables(oConn))
        Assert.Equal(207L, mdlBaseClasses.GetDatabaseEvolutionVersion(oConn))
        Assert.True(Exists(oConn, "ATC_CARDS_DOCUMENTI") AndAlso Exists(oConn, "ATC_DOCUMENTI"))
        oConn.Close()
    End Sub

End Class
