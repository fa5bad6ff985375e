' Runs the EvZipper program as a separate process in a fresh temporary folder for each test and
' checks the files it leaves behind. The constructor creates the folder with a stage subfolder,
' which the tests use as the working directory, and Dispose deletes the whole folder. Run starts
' the program found beside the test assembly and fails the test unless it exits with code 0 within
' a minute. The tests cover packing and unpacking through a make file, programs started by a make
' file, entries pointing outside the folder, and a FILE: filter.
Imports System.Diagnostics
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' 019 EvZipper run as its program: -a packs FILE: items, a MAKE: file unpacks into DEST.
''' </summary>
Public Class EvZipperTests
    Implements IDisposable

    ''' <summary>
    ''' The "N" format gives 32 hex digits without hyphens, and xUnit builds a new instance for each
    ''' test, so each test gets its own folder.
    ''' </summary>
    Private ReadOnly cDir As String = Path.Combine(Path.GetTempPath(), "t019_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(cDir, "stage"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(cDir, True)
    End Sub

    Private Sub Run(ByVal cWorkDir As String, ParamArray aArgs As String())
        ' The arguments are joined with single spaces and no quotes, so each argument must be free
        ' of spaces.
        Dim psi As New ProcessStartInfo(Path.Combine(Path.GetDirectoryName(GetType(EvZipperTests).Assembly.Location), "EvZipper.exe"), String.Join(" ", aArgs))
        psi.UseShellExecute = False
        psi.WorkingDirectory = cWorkDir
        ' Mono's path mapping is turned on for the child process, which lets it resolve paths
        ' written with backslashes, such as those in the make file below.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p = Process.Start(psi)
        ' A run killed after 60 seconds cannot pass the exit-code check below.
        If Not p.WaitForExit(60000) Then p.Kill()
        Assert.True(p.HasExited AndAlso p.ExitCode = 0)
    End Sub

    <Fact>
    Public Sub PacksAndUnpacksAPackageIntoItsDestination()
        Directory.CreateDirectory(Path.Combine(cDir, "pkg", "sub"))
        File.WriteAllText(Path.Combine(cDir, "pkg", "app.txt"), "app")
        File.WriteAllText(Path.Combine(cDir, "pkg", "sub", "lib.txt"), "lib")
        Run(cDir, "-a", "FILE:pkg/app.txt", "FILE:pkg/sub/lib.txt", "ZIP:" & cDir & "/p.zip")
        File.WriteAllLines(Path.Combine(cDir, "App.exe.make"), {"-e", "DEST:" & cDir & "/dest", "ZIP:" & cDir & "/p.zip"})
        ' The unpacking run starts in stage, so the last assertion can show that nothing was
        ' extracted into the working folder.
        Run(Path.Combine(cDir, "stage"), "MAKE:" & cDir & "/App.exe.make")
        Assert.Equal("app", File.ReadAllText(Path.Combine(cDir, "dest", "app.txt")))
        Assert.Equal("lib", File.ReadAllText(Path.Combine(cDir, "dest", "sub", "lib.txt")))
        Assert.False(File.Exists(Path.Combine(cDir, "stage", "pkg", "app.txt")))
    End Sub

    ''' <summary>Once the package is in place, the make file's BEFORE_RESTART:, RESTART: and RUN: programs are started (each
    ''' named by its path as 016 joins it, a script noting its name).</summary>
    <Fact>
    Public Sub TheMakeFileStartsItsProgramsAfterInstalling()
        Dim cLog As String = Path.Combine(cDir, "started.log")
        For Each cName In {"before", "restart", "run"}
            ' Each script appends its own name to the log. chmod makes the script executable, and
            ' it is waited for so the bit is set before the program runs.
            File.WriteAllText(Path.Combine(cDir, cName & ".sh"), "#!/bin/sh" & vbLf & "echo " & cName & " >> '" & cLog & "'" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(cDir, cName & ".sh")).WaitForExit()
        Next
        Using z As New ZipOutputStream(File.Create(Path.Combine(cDir, "p.zip")))
            z.PutNextEntry(New ZipEntry("app.txt"))
            ' A single byte 65, the letter "A", is the whole file content.
            z.Write({65}, 0, 1)
        End Using
        File.WriteAllLines(Path.Combine(cDir, "App.exe.make"), {"-e", "DEST:" & cDir & "/dest", "ZIP:" & cDir & "/p.zip",
                           "BEFORE_RESTART:[WAIT_END_PROCESS]," & cDir & "\before.sh", "RESTART:" & cDir & "\restart.sh", "RUN:" & cDir & "\run.sh"})
        Run(Path.Combine(cDir, "stage"), "MAKE:" & cDir & "/App.exe.make")
        ' RESTART is not waited for
        Dim dEnd = Date.Now.AddSeconds(10)
        ' Polls for up to 10 seconds until the log has three lines, because the started programs
        ' may still be running when Run returns.
        Do Until (File.Exists(cLog) AndAlso File.ReadAllLines(cLog).Length = 3) OrElse Date.Now > dEnd
            Threading.Thread.Sleep(100)
        Loop
        Assert.True(File.Exists(Path.Combine(cDir, "dest", "app.txt")))
        Dim aLines = If(File.Exists(cLog), File.ReadAllLines(cLog), {})
        Assert.Equal("before", aLines.FirstOrDefault)
        ' "before" must come first. The order of restart and run is not fixed, so their lines are
        ' sorted before the comparison.
        Assert.Equal({"restart", "run"}, aLines.Skip(1).OrderBy(Function(x) x).ToArray)
    End Sub

    <Fact>
    Public Sub EntriesOutsideTheWorkingFolderAreSkipped()
        Using z As New ZipOutputStream(File.Create(Path.Combine(cDir, "bad.zip")))
            ' "../evil.txt" would resolve to cDir/evil.txt from dest. Both that place and dest
            ' itself are checked, and the ok.txt entry must still be installed.
            For Each cName In {"../evil.txt", "ok.txt"}
                z.PutNextEntry(New ZipEntry(cName))
                z.Write({65}, 0, 1)
            Next
        End Using
        Run(Path.Combine(cDir, "stage"), "-e", "ZIP:" & cDir & "/bad.zip", "DEST:" & cDir & "/dest")
        Assert.True(File.Exists(Path.Combine(cDir, "dest", "ok.txt")))
        Assert.False(File.Exists(Path.Combine(cDir, "evil.txt")))
        Assert.False(File.Exists(Path.Combine(cDir, "dest", "evil.txt")))
    End Sub

    <Fact>
    Public Sub AFileFilterInstallsItsFileAndLeavesTheOtherDestinationFiles()
        Using z As New ZipOutputStream(File.Create(Path.Combine(cDir, "p.zip")))
            For Each cName In {"a.txt", "b.txt"}
                z.PutNextEntry(New ZipEntry(cName))
                z.Write({65}, 0, 1)
            Next
        End Using
        Directory.CreateDirectory(Path.Combine(cDir, "dest"))
        File.WriteAllText(Path.Combine(cDir, "dest", "a.txt"), "old")
        File.WriteAllText(Path.Combine(cDir, "dest", "b.txt"), "keep")
        ' With FILE:a.txt only a.txt is taken from the archive. It replaces "old" with "A", while
        ' b.txt keeps "keep".
        Run(Path.Combine(cDir, "stage"), "-e", "FILE:a.txt", "ZIP:" & cDir & "/p.zip", "DEST:" & cDir & "/dest")
        Assert.Equal("A", File.ReadAllText(Path.Combine(cDir, "dest", "a.txt")))
        Assert.Equal("keep", File.ReadAllText(Path.Combine(cDir, "dest", "b.txt")))
    End Sub
End Class
