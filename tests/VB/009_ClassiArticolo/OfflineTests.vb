Imports ClassiArticolo.ClassiArticoli

''' <summary>
''' The till's offline mode (013 when Oracle does not open): the copy of the tables next to the
''' library, one XML file each, and the XML connection on it.
''' </summary>
<Collection("WinForms")>
Public Class OfflineTests

    <Fact>
    Public Sub OfflineDatabaseIsUsedOnlyWhenEveryTableIsThere()
        Dim cPath As String = CStr(clsOffLine.OfflineDatabasePath)
        Assert.EndsWith("OfflineDB\", cPath)
        ' the tables lie where the connection reads them, in its evolution folder
        Dim cDir As String = cPath & "evolution\"
        Directory.CreateDirectory(cDir)
        Dim cTables = clsOffLine.GetTablesNames().Cast(Of String)().ToList()
        Try
            For Each cTable In cTables
                File.WriteAllText(cDir & cTable & ".XML", "<" & cTable & " />")
            Next
            Assert.True(clsOffLine.CheckExistOfflineDatabase())
            Dim oConn = clsOffLine.GetConnection()
            Assert.Equal(cPath & "evolution\", oConn.ConnectionString)

            File.Delete(cDir & cTables.Last() & ".XML")
            Assert.False(clsOffLine.CheckExistOfflineDatabase())
        Finally
            Directory.Delete(cPath, True)
        End Try
    End Sub

End Class
