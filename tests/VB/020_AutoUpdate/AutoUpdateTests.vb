' Runs the AutoUpdate program as a separate process against an update server on the local machine
' and checks the files it writes into a per-test temporary folder. Run passes the settings as one
' quoted argument of five pipe-separated fields: executable name, server address, function,
' current version and folder. Ended limits each wait to one minute. Dispose removes the folder
' only if a run created it.
Imports System.Diagnostics

''' <summary>
''' 020 AutoUpdate run as its program against the update server stand-in
''' (stubs/UpdateServer/server.sh start: engineer 1.0.0.1 with a data file and a file).
''' </summary>
Public Class AutoUpdateTests
    Implements IDisposable
    ''' <summary>
    ''' The port comes from EV_UPDATE_PORT, or 8020 when that variable is unset.
    ''' </summary>
    Private ReadOnly Uri As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("EV_UPDATE_PORT"), "8020") & "/updater/engineer/"
    Private ReadOnly cDir As String = Path.Combine(Path.GetTempPath(), "t020_" & Guid.NewGuid.ToString("N"))

    Private Function Run(ByVal cFunc As String, ByVal cVersion As String) As Process
        Directory.CreateDirectory(cDir)
        Dim psi As New ProcessStartInfo(Path.Combine(Path.GetDirectoryName(GetType(AutoUpdateTests).Assembly.Location), "AutoUpdate.exe"), _
                                        """engineer.exe|" & Uri & "|" & cFunc & "|" & cVersion & "|" & cDir & """")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    ''' <summary>Waits for the program; one still running (on a message box) is ended.</summary>
    Private Function Ended(ByVal p As Process) As Boolean
        If p.WaitForExit(60000) Then Return True
        p.Kill()
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(cDir) Then Directory.Delete(cDir, True)
    End Sub

    <Fact>
    Public Sub PollWritesTheNewerVersionOnly()
        Dim p = Run("poll", "1.0.0.0")
        Assert.True(Ended(p))
        Assert.Equal("1.0.0.1", File.ReadAllText(Path.Combine(cDir, "new_version.txt")))
        Assert.False(File.Exists(Path.Combine(cDir, "manifest.xml")))
        File.Delete(Path.Combine(cDir, "new_version.txt"))
        p = Run("poll", "1.0.0.1")
        Assert.True(Ended(p))
        Assert.False(File.Exists(Path.Combine(cDir, "new_version.txt")))
    End Sub

    <Fact>
    Public Sub VerWritesTheVersionOfEachApplicationOfTheConfiguredHost()
        ' One file is written per application, named after it and holding that application's
        ' version.
        Assert.True(Ended(Run("ver", "1.0.0.0")))
        Assert.Equal("1.0.0.1", File.ReadAllText(Path.Combine(cDir, "engineer.txt")))
        Assert.Equal("1.0.0.0", File.ReadAllText(Path.Combine(cDir, "customer_interfaces.txt")))
    End Sub

    ''' <summary>The files of the new version come down; once its message box is answered, the program starts AppStart.exe
    ''' of the application's folder (here a small program, compiled with Mono's mcs, noting the folder it runs from).</summary>
    <Fact>
    Public Sub DownloadFetchesTheFilesOfTheNewVersionAndStartsTheApplication()
        Directory.CreateDirectory(cDir)
        File.WriteAllText(Path.Combine(cDir, "AppStart.cs"), "class A { static void Main() { string d = System.AppDomain.CurrentDomain.BaseDirectory; " &
                          "System.IO.File.WriteAllText(System.IO.Path.Combine(d, ""started.txt""), d); } }")
        ' The compiler is waited for, so AppStart.exe exists before the download run tries to
        ' start it.
        Process.Start(New ProcessStartInfo("mcs", "-out:" & Path.Combine(cDir, "AppStart.exe") & " " & Path.Combine(cDir, "AppStart.cs")) With {.UseShellExecute = False}).WaitForExit()
        Dim p = Run("download", "1.0.0.0")
        Try
            Dim wOK = XDisplay.WaitWindow(p, Function(n) n = "OK", 60)
            ' A zero handle means the OK window never appeared, which fails the test.
            Assert.NotEqual(IntPtr.Zero, wOK)
            Threading.Thread.Sleep(500)
            XDisplay.Click(wOK)
            Assert.True(p.WaitForExit(30000))
        Finally
            ' Runs even when a wait or assertion fails, so no AutoUpdate process outlives the
            ' test.
            If Not p.HasExited Then p.Kill()
        End Try
        Assert.Equal("engineer data 1.0.0.1" & vbLf, File.ReadAllText(Path.Combine(cDir, "engineer.dat")))
        Assert.Equal(File.ReadAllText(Path.Combine(cDir, "1.0.0.1", "engineer.ini")), File.ReadAllText(Path.Combine(cDir, "engineer.ini")))
        Dim cStarted = Path.Combine(cDir, "started.txt")
        Dim dEnd = Date.Now.AddSeconds(10)
        Do Until File.Exists(cStarted) OrElse Date.Now > dEnd
            Threading.Thread.Sleep(100)
        Loop
        ' BaseDirectory ends with a slash, so it is trimmed before the comparison. Equality with
        ' cDir shows that AppStart.exe ran from the application's own folder.
        Assert.Equal(cDir, If(File.Exists(cStarted), File.ReadAllText(cStarted).TrimEnd("/"c), ""))
    End Sub
End Class
