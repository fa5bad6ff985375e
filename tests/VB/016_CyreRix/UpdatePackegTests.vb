' Drives clsUpdatePackeg against real update tables. The constructor makes sure those tables and a
' POSTAZIONI row for this machine exist. The helpers store installer files and zip packages as
' VERSIONE_APPLICAZIONI rows, and each test then calls CheckUpdates, or starts the launcher build,
' and checks disk and database. Answer closes the update prompt from a WinForms timer, because
' CheckUpdates shows it modally and only returns once it is closed. Dispose removes the rows for
' EvZipper.exe and App, the temporary folder, and the machine row only if this instance inserted
' it.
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
    ''' <summary>
    ''' A new GUID per instance gives every test its own target folder, and the same path later
    ''' serves as the marker that picks out the processes started by the launcher test.
    ''' </summary>
    Private ReadOnly cDir As String = Path.Combine(Path.GetTempPath(), "t016_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' True only when the constructor had to insert the machine row, so Dispose never deletes a row
    ''' that existed before the test.
    ''' </summary>
    Private ReadOnly lAddedPostazione As Boolean

    Public Sub New()
        Directory.CreateDirectory(cDir)
        ' Runs first so the VERSIONE_ tables exist before any test inserts into them and before
        ' Dispose deletes from them.
        clsUpdatePackeg.CheckTableUpdates(oConn)
        Dim cPc As String = My.Computer.Name
        Dim rs As IRecordSet = oConn.ExecuteQuery("select IDPOSTAZIONE from POSTAZIONI where STRINGID = :pS", New clsParameters(":pS", cPc))
        ' EOF right after the query means no row matches this machine's name; the insert then uses
        ' the fixed id 916016, which Dispose removes by that same id.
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
        oConn.ExecuteNonQuery("delete from VERSIONE_APPLICAZIONI_ID where NOME_APPLICAZIONE = '" & App & "'", True)
        If lAddedPostazione Then oConn.ExecuteNonQuery("delete from POSTAZIONI where IDPOSTAZIONE = 916016", True)
        oConn.Close()
        Directory.Delete(cDir, True)
    End Sub

    Private Sub AddPackage(ByVal cApp As String, ByVal nOrdine As Long, ByVal cName As String, ByVal aData As Byte())
        Dim oPar As New clsParameters(":pA", cApp)
        oPar.Add(":pO", nOrdine)
        oPar.Add(":pN", cName)
        ' The same value fills both DATA_AGG and DATA_MIN_UPDATE, one day back, so neither date is
        ' later than the moment CheckUpdates runs.
        oPar.Add(":pD", Now.AddDays(-1))
        oPar.Add(":pP", aData)
        oConn.ExecuteNonQuery("insert into VERSIONE_APPLICAZIONI (NOME_APPLICAZIONE, ORDINE, PACKEG_NAME, DATA_AGG, DATA_MIN_UPDATE, STATO, PACKEG) " & _
                              "values (:pA, :pO, :pN, :pD, :pD, 1, :pP)", oPar, True)
    End Sub

    ''' <summary>EvZipper.exe with the libraries it loads, and the version detector with its own, as installer rows.</summary>
    Private Sub AddInstaller()
        ' Every file is read from the test assembly's folder, so all must be deployed there; a
        ' missing one makes File.ReadAllBytes throw partway through the loop.
        Dim cBin As String = Path.GetDirectoryName(GetType(UpdatePackegTests).Assembly.Location)
        Dim n As Long = 0
        For Each cFile In {"EvZipper.exe", "EvZipper.exe.config", "CyreRix.dll", "ICSharpCode.SharpZipLib.dll", "WAppIsOs64bit.dll", _
                           "System.Resources.Extensions.dll", "System.Memory.dll", "System.Buffers.dll", _
                           "System.Runtime.CompilerServices.Unsafe.dll", "System.Numerics.Vectors.dll", _
                           "EvoDetectOracle64.exe", "EvoDetectOracle64.exe.config", "System.Data.OracleClient.Stub.dll", "MySqlConnector.dll", _
                           "System.Threading.Tasks.Extensions.dll", "System.Diagnostics.DiagnosticSource.dll", _
                           "Microsoft.Extensions.Logging.Abstractions.dll", "Microsoft.Bcl.AsyncInterfaces.dll"}
            ' ORDINE runs from 1 to 18 in the array's order, giving each installer file its own
            ' position under EvZipper.exe.
            n += 1
            AddPackage("EvZipper.exe", n, cFile, File.ReadAllBytes(Path.Combine(cBin, cFile)))
        Next
    End Sub

    ''' <summary>The installer rows and a zip holding app.txt.</summary>
    Private Sub AddPackages()
        AddInstaller()
        Dim ms As New MemoryStream
        ' Disposing the ZipOutputStream finishes the archive, so ms.ToArray is read only after the
        ' Using ends; MemoryStream.ToArray still works on a closed stream.
        Using z As New ZipOutputStream(ms)
            z.PutNextEntry(New ZipEntry("app.txt"))
            ' These two bytes are what the install test reads back from app.txt as "AB".
            z.Write({65, 66}, 0, 2)
        End Using
        AddPackage(App, 1, "t016app.zip", ms.ToArray)
    End Sub

    ''' <summary>Answers the update request with the given result while CheckUpdates shows it.</summary>
    Private Function Answer(ByVal oResult As DialogResult) As Timer
        ' A System.Windows.Forms.Timer ticks on the UI thread, and the prompt's modal loop keeps
        ' pumping messages, so every 200 ms the handler gives each open frmRichiestaAggiornamento
        ' the result, which closes the modal form; the caller must dispose the timer afterwards.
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
        ' Called a second time here, after the constructor already ran it, so a repeated check
        ' must still return True.
        Assert.True(clsUpdatePackeg.CheckTableUpdates(oConn))
        For Each cTable In {"VERSIONE_APPLICAZIONI", "VERSIONE_POSTAZIONI", "VERSIONE_APPLICAZIONI_SETUP", "VERSIONE_APPLICAZIONI_ID", "VERSIONE_APPLICAZIONI_ID_ARK"}
            Assert.False(oConn.ExecuteQuery("select TABLE_NAME from USER_TABLES where TABLE_NAME = '" & cTable & "'").Rows.Count = 0, cTable)
        Next
        Assert.Equal(1, oConn.ExecuteQuery("select COLUMN_NAME from USER_TAB_COLUMNS where TABLE_NAME = 'VERSIONE_APPLICAZIONI_ID' and COLUMN_NAME = 'CHECKSUM'").Rows.Count)
    End Sub

    <Fact>
    Public Sub WithoutAPackageTheProgramGoesOn()
        ' Dispose deletes App's rows after each test, so nothing is offered here: Result stays
        ' None and no process is returned.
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
        ' The test waits up to 120000 ms for the returned process to finish unpacking the package
        ' into cDir.
        Assert.True(oResult.ProcessToRun.WaitForExit(120000))
        Assert.Equal("AB", File.ReadAllText(Path.Combine(cDir, "app.txt")))
    End Sub

    ''' <summary>The whole update as the launcher's start runs it, from a copy of its build: CyreRix offers the package,
    ''' Aggiorna installs it through EvZipper, which records the version through the detector stand-in and restarts the
    ''' launcher; the restarted launcher is not offered it again and opens its menu.</summary>
    <Fact>
    Public Sub TheLauncherInstallsItsUpdateRestartsAndIsNotOfferedItAgain()
        Dim cApp As String = Path.Combine(cDir, "app")
        Dim cBuild As String = Path.GetDirectoryName(XDisplay.ProgramPath("015_EvolutionMain", "EvolutionMain.exe"))
        Directory.CreateDirectory(cApp)
        For Each cFile In Directory.GetFiles(cBuild)
            File.Copy(cFile, Path.Combine(cApp, Path.GetFileName(cFile)))
        Next
        Dim ms As New MemoryStream
        Using z As New ZipOutputStream(ms)
            ' The packaged EvolutionMain.exe is the copied file itself, so the recorded version
            ' must equal the assembly version read back from cApp; t016novita.txt exists only in
            ' the zip and proves the package was unpacked.
            z.PutNextEntry(New ZipEntry("EvolutionMain.exe"))
            Dim aExe = File.ReadAllBytes(Path.Combine(cApp, "EvolutionMain.exe"))
            z.Write(aExe, 0, aExe.Length)
            z.PutNextEntry(New ZipEntry("t016novita.txt"))
            z.Write({65}, 0, 1)
        End Using
        AddInstaller()
        AddPackage("EvolutionMain.exe", 1, "t016evmain.zip", ms.ToArray)
        ' the processes of this run (the launcher, the installer, the restarted launcher) carry this variable
        Dim cMark As String = "T016_UPDATE=" & cDir
        Dim p = XDisplay.StartProgram(Path.Combine(cApp, "EvolutionMain.exe"), New Dictionary(Of String, String) From {{"T016_UPDATE", cDir}})
        Try
            Dim wAggiorna = XDisplay.WaitWindow(p, Function(n) n = "Aggiorna", 120)
            Assert.NotEqual(IntPtr.Zero, wAggiorna)
            Threading.Thread.Sleep(1000)
            XDisplay.Click(wAggiorna)
            ' the launcher ends for the installer, which waits for it, installs and starts it again
            Assert.True(p.WaitForExit(60000))
            ' The relaunched launcher is a new process, not p, so its window is searched for from
            ' the current process, with a longer wait.
            Dim w = XDisplay.WaitWindow(Process.GetCurrentProcess(), Function(n) n = "Evolution", 180, True)
            Assert.True(w <> IntPtr.Zero, "no launcher again; windows: " & String.Join(" | ", XDisplay.Windows().Select(Function(kv) kv.Value)))
            Assert.True(File.Exists(Path.Combine(cApp, "t016novita.txt")))
            Dim oPar As New clsParameters(":pS", My.Computer.Name)
            ' The join on STRINGID ties the row to this machine; exactly one row is expected, so a
            ' duplicate fails as well.
            Assert.Equal(1, oConn.ExecuteQuery("select v.IDPOSTAZIONE from VERSIONE_POSTAZIONI v, POSTAZIONI p where v.IDPOSTAZIONE = p.IDPOSTAZIONE and p.STRINGID = :pS and v.NOME_APPLICAZIONE = 'EvolutionMain.exe'", oPar).Rows.Count)
            Assert.Equal(Reflection.AssemblyName.GetAssemblyName(Path.Combine(cApp, "EvolutionMain.exe")).Version.ToString,
                         oConn.ExecuteQuery("select VERSIONE from VERSIONE_APPLICAZIONI_ID where NOME_APPLICAZIONE = 'EvolutionMain.exe'").Rows(0)(0).ToString)
        Finally
            ' Each numeric folder under /proc is a process whose environ file holds NUL-separated
            ' NAME=value entries; any process carrying cMark belongs to this run and is killed,
            ' and processes that vanish or cannot be read throw and are skipped.
            For Each cPid In Directory.GetDirectories("/proc").Select(Function(d) Path.GetFileName(d)).Where(Function(d) d.All(AddressOf Char.IsDigit))
                Try
                    If File.ReadAllText("/proc/" & cPid & "/environ").Split(ChrW(0)).Contains(cMark) Then Process.GetProcessById(CInt(cPid)).Kill()
                Catch ex As Exception
                End Try
            Next
            ' Dispose only removes App and EvZipper.exe rows, so the launcher's own rows are
            ' deleted here.
            For Each cTable In {"VERSIONE_APPLICAZIONI", "VERSIONE_POSTAZIONI", "VERSIONE_APPLICAZIONI_ID"}
                oConn.ExecuteNonQuery("delete from " & cTable & " where NOME_APPLICAZIONE = 'EvolutionMain.exe'", True)
            Next
        End Try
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
