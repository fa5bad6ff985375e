' Tests clsMDBtoORACLE, which copies rows between an Oracle schema and an .mdb file in both
' directions. The test reads and sets up the file with Microsoft.Data.Sqlite. Each instance
' creates an empty file with UTENTI holding code 901, and puts codes 901 and 902 into Oracle's
' utenti table. Dispose removes those Oracle rows and the file. The copy object needs OpenMDB and
' OpenORA before a copy, reports failures through Errors instead of throwing, and is released with
' Dispose(True, True).
Imports MDBCopy
Imports Microsoft.Data.Sqlite
Imports Priradex.Data

''' <summary>
''' 024's copy of the Concession users into a concession server's Access file, as 028 runs it
''' (frmOperatore.SaveConcession); the .mdb is the OleDb stand-in's SQLite file.
''' </summary>
Public Class MDBtoORACLETests
    Implements IDisposable

    ''' <summary>
    ''' The copy object opens its own Oracle connection from this string; oConn below is a separate
    ''' connection used only to set up and check rows.
    ''' </summary>
    Private Const OraConcession As String = "user id=concession;password=concession;data source=concession;"
    ''' <summary>
    ''' A GUID file name, one file per test instance.
    ''' </summary>
    Private ReadOnly cMdb As String = Path.Combine(Path.GetTempPath(), "t024_" & Guid.NewGuid().ToString("N") & ".mdb")
    Private ReadOnly oConn As Priradex.Data.oracle.CConnectionOracle = TestDb.Open("concession")

    Public Sub New()
        ' SQLite treats a zero-length file as a new empty database, so the create table below
        ' succeeds on it.
        File.WriteAllBytes(cMdb, New Byte() {})
        MdbSql("create table UTENTI (CODICE INTEGER, LOGIN TEXT(50), PASSWORD TEXT(50), LIVELLO INTEGER, ULTIMOACCESSO DATETIME, NOME TEXT(5))")
        ' Code 901 starts in the file with different values, so the first copy has to update it
        ' rather than add a second row.
        MdbSql("insert into UTENTI values (901, 'vecchio', '1', 1, '2020-01-01 10:00:00', 'vecch')")
        ' Clearing 901 and 902 first lets the inserts below succeed even if an earlier run left
        ' those rows.
        oConn.ExecuteNonQuery("delete from utenti where codice in (901, 902)")
        oConn.ExecuteNonQuery("insert into utenti (codice, login, password, livello, ultimoaccesso, nome) values (901, 'mario', '11', 1, TIMESTAMP'2026-01-02 15:30:00', 'mario')")
        oConn.ExecuteNonQuery("insert into utenti (codice, login, password, livello, ultimoaccesso, nome) values (902, 'anna', '22', 1, TIMESTAMP'2026-01-03 09:00:00', 'anna')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oConn.ExecuteNonQuery("delete from utenti where codice in (901, 902)")
        oConn.Close()
        File.Delete(cMdb)
    End Sub

    ''' <summary>
    ''' Runs any SQL on the file and returns each result row as its values joined with "|", e.g.
    ''' "901|11". Statements without results give an empty list. A new connection is opened and
    ''' disposed on every call.
    ''' </summary>
    Private Function MdbSql(cSql As String) As List(Of String)
        Dim aRows As New List(Of String)
        Using oCon As New SqliteConnection("Data Source=" & cMdb)
            oCon.Open()
            Using oCmd As SqliteCommand = oCon.CreateCommand()
                oCmd.CommandText = cSql
                Using oRd As SqliteDataReader = oCmd.ExecuteReader()
                    While oRd.Read()
                        aRows.Add(String.Join("|", Enumerable.Range(0, oRd.FieldCount).Select(Function(i) oRd.GetValue(i).ToString())))
                    End While
                End Using
            End Using
        End Using
        Return aRows
    End Function

    Private Sub CopyUtenti(bDeleteFirst As Boolean)
        Dim oCopy As New clsMDBtoORACLE(cMdb, OraConcession)
        ' codice is the key; all six columns, the key included, are registered as update fields.
        Dim oRow As New clsRowFromORAtoOLE_NewAndUpdates
        oRow.AddFieldKey("codice")
        For Each cField As String In {"login", "codice", "password", "livello", "ultimoaccesso", "nome"}
            oRow.AddFieldUpd(cField)
        Next
        Assert.True(oCopy.OpenMDB() AndAlso oCopy.OpenORA())
        ' Only the two test codes are selected. bDeleteFirst is passed through unchanged.
        oCopy.CopyOracleTableToMDB("utenti", "select * from utenti where codice in (901, 902) order by codice", oRow, bDeleteFirst)
        ' On failure the message is the first entry of Errors, which is indexed from 1.
        Assert.True(oCopy.Errors.Count = 0, If(oCopy.Errors.Count > 0, oCopy.Errors(1).ToString(), ""))
        oCopy.Dispose(True, True)
    End Sub

    <Fact>
    Public Sub UsersAreUpdatedByKeyAndAddedWhenMissing()
        CopyUtenti(False)
        ' After the first copy, 901 holds Oracle's values in a single row and 902 has been added.
        ' Dates read back as year-first text.
        Assert.Equal({"901|mario|11|1|2026-01-02 15:30:00|mario", "902|anna|22|1|2026-01-03 09:00:00|anna"},
                     MdbSql("select CODICE, LOGIN, PASSWORD, LIVELLO, ULTIMOACCESSO, NOME from UTENTI order by CODICE"))
        ' Changing 902's password in Oracle and copying again with bDeleteFirst True must leave
        ' both rows with Oracle's current passwords.
        oConn.ExecuteNonQuery("update utenti set password = '33' where codice = 902")
        CopyUtenti(True)
        Assert.Equal({"901|11", "902|33"}, MdbSql("select CODICE, PASSWORD from UTENTI order by CODICE"))
    End Sub

    ''' <summary>An Oracle date goes into the Access SQL as a literal that Jet reads one way only, year first and
    ''' with colons, whatever the desktop's culture: 2 January at 15:30 is not read as 1 February.</summary>
    <Fact>
    Public Sub ADateGoesToTheMdbAsAnUnambiguousLiteral()
        Dim oTab As New DataTable
        oTab.Columns.Add("ULTIMOACCESSO", GetType(Date))
        Dim oRow As DataRow = oTab.Rows.Add(New Date(2026, 1, 2, 15, 30, 0))
        Dim oCasting As New clsORAtoMDBcasting
        ' Both overloads must give the same text, whether the value is read from the row or passed
        ' in: year, month and day, then hours, minutes and seconds with colons, between # signs.
        Assert.Equal("#2026-01-02 15:30:00#", oCasting.GetStringToInsert(oRow, oTab, "ULTIMOACCESSO"))
        Assert.Equal("#2026-01-02 15:30:00#", oCasting.GetStringToInsert(oRow, oTab, "ULTIMOACCESSO", oRow(0)))
    End Sub

    <Fact>
    Public Sub AMissingMdbIsNotOpened()
        ' The ".manca" suffix names a file that was never created, so OpenMDB returns False and
        ' exactly one error is recorded.
        Dim oCopy As New clsMDBtoORACLE(cMdb & ".manca", OraConcession)
        Assert.False(oCopy.OpenMDB())
        Assert.Equal(1, oCopy.Errors.Count)
    End Sub

    <Fact>
    Public Sub ASecondCopyOfATableOnTheSameObjectCopiesTheNewRows()
        ' One copy object runs two copies in each direction, so state it keeps between copies of
        ' the same table is exercised.
        Dim oCopy As New clsMDBtoORACLE(cMdb, OraConcession)
        Assert.True(oCopy.OpenMDB() AndAlso oCopy.OpenORA())
        Dim oToOra As New clsRowFromOLEtoORA_NewAndUpdates
        oToOra.AddFieldKey("codice")
        ' 901 is copied to Oracle, its login is changed in the file, and it is copied again.
        ' Oracle must then hold "nuovo", not the value from the first copy.
        oCopy.CopyMDBtableToOracle("UTENTI", "select CODICE, LOGIN from UTENTI where CODICE = 901", oToOra, False)
        MdbSql("update UTENTI set LOGIN = 'nuovo' where CODICE = 901")
        oCopy.CopyMDBtableToOracle("UTENTI", "select CODICE, LOGIN from UTENTI where CODICE = 901", oToOra, False)
        Assert.Equal("nuovo", oConn.ExecuteQuery("select LOGIN from utenti where codice = 901").Rows(0)("LOGIN"))
        Dim oToMdb As New clsRowFromORAtoOLE_NewAndUpdates
        oToMdb.AddFieldKey("codice")
        oToMdb.AddFieldUpd("login")
        ' The reverse: 902 is copied into the file, its login is changed in Oracle, and it is
        ' copied again. The file must hold a single 902 row with "luigi".
        oCopy.CopyOracleTableToMDB("utenti", "select codice, login from utenti where codice = 902", oToMdb, False)
        oConn.ExecuteNonQuery("update utenti set login = 'luigi' where codice = 902")
        oCopy.CopyOracleTableToMDB("utenti", "select codice, login from utenti where codice = 902", oToMdb, False)
        Assert.Equal({"902|luigi"}, MdbSql("select CODICE, LOGIN from UTENTI where CODICE = 902"))
        oCopy.Dispose(True, True)
    End Sub

    <Fact>
    Public Sub AUserTheMdbRefusesIsReportedAsAnError()
        MdbSql("drop table UTENTI")
        ' The table is rebuilt with a UNIQUE login so the file can refuse a row.
        MdbSql("create table UTENTI (CODICE INTEGER, LOGIN TEXT(50) UNIQUE, PASSWORD TEXT(50), LIVELLO INTEGER, ULTIMOACCESSO DATETIME, NOME TEXT(5))")
        ' Gives 902 the login "mario", which 901 already has, so 902 breaks the unique constraint.
        oConn.ExecuteNonQuery("update utenti set login = 'mario' where codice = 902")
        Dim oCopy As New clsMDBtoORACLE(cMdb, OraConcession)
        Dim oRow As New clsRowFromORAtoOLE_NewAndUpdates
        oRow.AddFieldKey("codice")
        Assert.True(oCopy.OpenMDB() AndAlso oCopy.OpenORA())
        ' Only the key field is registered. The refused row yields one error, 901 still arrives
        ' with "mario", and no 902 row exists.
        oCopy.CopyOracleTableToMDB("utenti", "select codice, login from utenti where codice in (901, 902) order by codice", oRow, False)
        Assert.Equal(1, oCopy.Errors.Count)
        Assert.Equal({"901|mario"}, MdbSql("select CODICE, LOGIN from UTENTI order by CODICE"))
        oCopy.Dispose(True, True)
    End Sub

End Class
