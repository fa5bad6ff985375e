Imports System.Windows.Forms
Imports CyreRix
Imports ICSharpCode.SharpZipLib.Zip
Imports Priradex.Data

''' <summary>
''' 016 CyreRix update from database packages on the stand-in: a workstation row for this machine,
''' the installer (019 EvZipper and its libraries) and an application package stored as BLOBs.
''' </summary>
Public Class UpdatePackegTests
    Implements IDisposable

    Private Const App As String = "T016App.exe"
    Private ReadOnly oConn As Priradex.Data.oracle.CConnectionOracle = TestDb.Open()
    Private ReadOnly cDir As String = Path.Combine(Path.GetTempPath(), "t016_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly lAddedPostazione As Boolean

    Public Sub New()
        Directory.CreateDirectory(cDir)
        clsUpdatePackeg.CheckTableUpdates(oConn)
        Dim cPc As String = My.Computer.Name.ToUpper
        Dim rs As IRecordSet = oConn.ExecuteQuery("select IDPOSTAZIONE from POSTAZIONI where STRINGID = :pS", New clsParameters(":pS", cPc))
        lAddedPostazione = rs.EOF
        If lAddedPostazione Then
            Dim oPar As New clsParameters(":pS", cPc)
            oPar.Add(":pD", "T016")
            oConn.ExecuteNonQuery("insert into POSTAZIONI (IDPOSTAZIONE, DESCR, STRINGID) values (916016, :pD, :pS)", oPar, True)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oConn.ExecuteNonQuery("delete from VERSIONE_APPLICAZIONI where NOME_APPLICAZIONE in ('EvZipper.exe', '" & App & "')", True)
        oConn.ExecuteNonQuery("delete from VERSIONE_POSTAZIONI where NOME_APPLICAZIONE = '" & App & "'", True)
        If lAddedPostazione Then oConn.ExecuteNonQuery("delete from POSTAZIONI where IDPOSTAZIONE = 916016", True)
        oConn.Close()
        Directory.Delete(cDir, True)
    End Sub

    Private Sub AddPackage(ByVal cApp As String, ByVal nOrdine As Long, ByVal cName As String, ByVal aData As Byte())
        Dim oPar As New clsParameters(":pA", cApp)
        oPar.Add(":pO", nOrdine)
        oPar.Add(":pN", cName)
        oPar.Add(":pD", Now.AddDays(-1))
        oPar.Add(":pP", aData)
        oConn.ExecuteNonQuery("insert into VERSIONE_APPLICAZIONI (NOME_APPLICAZIONE, ORDINE, PACKEG_NAME, DATA_AGG, DATA_MIN_UPDATE, STATO, PACKEG) " & _
                              "values (:pA, :pO, :pN, :pD, :pD, 1, :pP)", oPar, True)
    End Sub

    ''' <summary>EvZipper.exe with the libraries it loads as installer rows, and a zip holding app.txt.</summary>
    Private Sub AddPackages()
        Dim cBin As String = Path.GetDirectoryName(GetType(UpdatePackegTests).Assembly.Location)
        Dim n As Long = 0
        For Each cFile In {"EvZipper.exe", "EvZipper.exe.config", "CyreRix.dll", "ICSharpCode.SharpZipLib.dll", "WAppIsOs64bit.dll", _
                           "System.Resources.Extensions.dll", "System.Memory.dll", "System.Buffers.dll", _
                           "System.Runtime.CompilerServices.Unsafe.dll", "System.Numerics.Vectors.dll"}
            n += 1
            AddPackage("EvZipper.exe", n, cFile, File.ReadAllBytes(Path.Combine(cBin, cFile)))
        Next
        Dim ms As New MemoryStream
        Using z As New ZipOutputStream(ms)
            z.PutNextEntry(New ZipEntry("app.txt"))
            z.Write({65, 66}, 0, 2)
        End Using
        AddPackage(App, 1, "t016app.zip", ms.ToArray)
    End Sub

    ''' <summary>Answers the update request with the given result while CheckUpdates shows it.</summary>
    Private Function Answer(ByVal oResult As DialogResult) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.OfType(Of frmRichiestaAggiornamento).ToList
                                   f.DialogResult = oResult
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub CheckTableUpdatesCreatesTheUpdateTables()
        Assert.True(clsUpdatePackeg.CheckTableUpdates(oConn))
        For Each cTable In {"VERSIONE_APPLICAZIONI", "VERSIONE_POSTAZIONI", "VERSIONE_APPLICAZIONI_SETUP", "VERSIONE_APPLICAZIONI_ID", "VERSIONE_APPLICAZIONI_ID_ARK"}
            Assert.False(oConn.ExecuteQuery("select TABLE_NAME from USER_TABLES where TABLE_NAME = '" & cTable & "'").Rows.Count = 0, cTable)
        Next
        Assert.Equal(1, oConn.ExecuteQuery("select COLUMN_NAME from USER_TAB_COLUMNS where TABLE_NAME = 'VERSIONE_APPLICAZIONI_ID' and COLUMN_NAME = 'CHECKSUM'").Rows.Count)
    End Sub

    <Fact>
    Public Sub WithoutAPackageTheProgramGoesOn()
        Dim oResult = New clsUpdatePackeg(oConn, App, cDir).CheckUpdates()
        Assert.Equal(DialogResult.None, oResult.Result)
        Assert.Null(oResult.ProcessToRun)
    End Sub

    <Fact>
    Public Sub APackageIsDownloadedAndInstalledByEvZipper()
        AddPackages()
        Dim t = Answer(DialogResult.OK)
        Dim oResult = New clsUpdatePackeg(oConn, App, cDir).CheckUpdates()
        t.Dispose()
        Assert.Equal(DialogResult.OK, oResult.Result)
        Assert.True(oResult.ProcessToRun.WaitForExit(120000))
        Assert.Equal("AB", File.ReadAllText(Path.Combine(cDir, "app.txt")))
    End Sub

    <Fact>
    Public Sub DecliningTheUpdateDownloadsNothing()
        AddPackages()
        Dim t = Answer(DialogResult.Cancel)
        Dim oResult = New clsUpdatePackeg(oConn, App, cDir).CheckUpdates()
        t.Dispose()
        Assert.Equal(DialogResult.Cancel, oResult.Result)
        Assert.Null(oResult.ProcessToRun)
    End Sub
End Class
