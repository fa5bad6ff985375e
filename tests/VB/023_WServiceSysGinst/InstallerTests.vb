''' <summary>
''' The installer run as its shortcut runs it: "-I" installs the service WServiceVelmeVex through
''' the installutil of its settings (this machine: the stand-in), "-U" removes it.
''' </summary>
Public Class InstallerTests
    ''' <summary>
    ''' Walks up from the test assembly's folder to the first folder holding Evolution.sln. If no
    ''' ancestor holds it, GetDirectoryName finally yields Nothing and the next File.Exists/Combine
    ''' call throws, so the tests must run from inside the solution tree.
    ''' </summary>
    Friend Shared Function Root() As String
        Dim cDir As String = IO.Path.GetDirectoryName(GetType(InstallerTests).Assembly.Location)
        Do Until IO.File.Exists(IO.Path.Combine(cDir, "Evolution.sln"))
            cDir = IO.Path.GetDirectoryName(cDir)
        Loop
        Return cDir
    End Function

    Private Shared Function StartInstaller(cCommand As String, cServices As String) As Process
        ' First() throws when no built WServiceSysGinst.exe exists under bin. If there are several
        ' builds, the first one found is run.
        Dim cExe As String = IO.Directory.GetFiles(IO.Path.Combine(Root(), "023_WServiceSysGinst/src/bin"), "WServiceSysGinst.exe", IO.SearchOption.AllDirectories).First()
        ' The quotes keep an executable path with spaces as one argument. UseShellExecute must be
        ' False for EnvironmentVariables to reach the child process.
        Dim oStart As New ProcessStartInfo("mono", """" & cExe & """ " & cCommand) With {.UseShellExecute = False, .WorkingDirectory = Root()}
        oStart.EnvironmentVariables("EV_SERVICES_DIR") = cServices
        Return Process.Start(oStart)
    End Function

    Friend Shared Sub RunInstaller(cCommand As String, cServices As String)
        Using oProcess = StartInstaller(cCommand, cServices)
            ' Waits at most 60 seconds. On a timeout the process is disposed, not killed.
            Assert.True(oProcess.WaitForExit(60000))
        End Using
    End Sub

    <Fact>
    Public Sub InstallAndUninstall()
        Dim cServices As String = IO.Path.Combine(IO.Path.GetTempPath(), "ev-services-" & Guid.NewGuid.ToString("N"))
        Dim cRegistration As String = IO.Path.Combine(cServices, "WServiceVelmeVex.service")
        RunInstaller("-I", cServices)
        ' Waiting for the process to exit does not wait for the file, so this polls up to 50
        ' times, 100 ms apart (about 5 seconds).
        For i As Integer = 1 To 50
            If IO.File.Exists(cRegistration) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The registration file holds nothing but the service executable's path.
        Assert.Equal(IO.Path.Combine(Root(), "stubs/WServiceVelmeVex/bin/Release/net48/WServiceVelmeVex.exe"), IO.File.ReadAllText(cRegistration))
        RunInstaller("-U", cServices)
        For i As Integer = 1 To 50
            If Not IO.File.Exists(cRegistration) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.False(IO.File.Exists(cRegistration))
    End Sub

    ''' <summary>"-S" on a cinema with no operator named after this machine adds one (committed before its summary shows) whose password is not that name.</summary>
    <Fact>
    Public Sub CheckAddsTheMachineOperatorWithAPasswordOtherThanItsName()
        Dim cMachine As String = Environment.MachineName.ToUpper.Trim
        Dim oConn = TestDb.Open("cinema")
        ' Deleting any existing operator with this login first means a row found later comes from
        ' this -S run.
        oConn.ExecuteNonQuery("delete from operatori where login = '" & cMachine & "'", True)
        Dim oRows As DataTable = Nothing
        Using oProcess = StartInstaller("-S", IO.Path.Combine(IO.Path.GetTempPath(), "ev-services-" & Guid.NewGuid.ToString("N")))
            ' Up to 120 queries 500 ms apart, about one minute. The process is killed afterwards
            ' whether or not the row appeared.
            For i As Integer = 1 To 120
                oRows = oConn.ExecuteQuery("select password from operatori where login = '" & cMachine & "'")
                If oRows.Rows.Count > 0 Then Exit For
                Threading.Thread.Sleep(500)
            Next
            oProcess.Kill()
        End Using
        oConn.Close()
        Assert.Equal(1, oRows.Rows.Count)
        Assert.NotEqual(cMachine, oRows.Rows(0)("password").ToString)
    End Sub
End Class
