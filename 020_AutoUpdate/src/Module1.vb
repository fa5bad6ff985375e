' Runs a command-line updater that compares a remote manifest.xml with an installed version and,
' depending on the mode argument, either writes version numbers to text files or downloads a newer
' version into a per-version subfolder. Main splits a pipe-separated argument string into
' module-level fields (exe name, remote base URI, mode, current version, parent folder), and
' ProcessPoll, ProcessVer and ProcessUpdate then read those fields. In the "download" mode Main
' shows Form1. ProcessUpdate, InitProgress and IncrementProgress all write to that form, so myForm
' must be assigned before they run. Each downloaded manifest is saved as parent_dir\manifest.xml
' and parsed with XML resolution turned off.
Imports System.Xml
Imports System.IO
Imports System.Net


Module Module1
    Friend myForm As Form1
    Friend ExeFile As String
    ''' <summary>
    ''' Base URI ending in a slash. The manifest and file paths are appended to it by plain string
    ''' concatenation.
    ''' </summary>
    Dim RemoteUri As String
    Dim Key As String
    Dim ManifestFile As String
    Dim ManifestFunc As String
    Dim current_version As String
    Dim CommandLine As String
    ''' <summary>
    ''' Holds the last availableVersion text read from a manifest. Because it is shared, a manifest
    ''' without that element leaves the previous value in place.
    ''' </summary>
    Dim Version As String
    Dim app_name As String
    Dim StartupPath As String
    ' Update host of the "ver" mode: the appSettings key UpdateServer in AutoUpdate.exe.config.
    Dim UpdateServer As String = If(System.Configuration.ConfigurationManager.AppSettings("UpdateServer"), "http://www.updates.example/updater/")

    <STAThread()> _
    Sub Main()
        Dim aParams() As String
        Dim CheckManifest As Boolean
        Try
            ' parse the command line parameters
            aParams = Split(Command, "|")
            ' Command is read as exe|uri|mode|version|folder. Fewer than five fields makes the
            ' indexing throw, and the Catch below reports that in a message box.
            ExeFile = aParams(0)
            RemoteUri = aParams(1)
            ManifestFunc = aParams(2)
            current_version = aParams(3)
            parent_dir = aParams(4)
            ManifestFile = "manifest.xml"
            ' Validate input conditions from command line
            CheckManifest = ((ExeFile = "") Or (RemoteUri = "") Or _
                            (ManifestFile = "") Or (ManifestFunc = "") Or _
                            (current_version = ""))
            ' Exit code 1 means one of the required fields was empty. parent_dir is not part of
            ' this check.
            If CheckManifest = True Then
                Environment.Exit(1)
            End If
            ' Derive application name from exe file name
            x = InStr(ExeFile, ".")
            ' Takes the text before the first dot, e.g. "engineer.exe" gives "engineer". A name
            ' without a dot makes x zero, and Mid then throws on the negative length.
            app_name = Mid(ExeFile, 1, x - 1)
            ' Any mode other than download or poll falls through to ProcessVer.
            If ManifestFunc = "download" Then
                ' load and show custon form
                myForm = New Form1()
                myForm.Label1.Text = "Checking for " & app_name & " application update, please wait!..."
                Application.DoEvents()
                Application.Run(myForm)
            ElseIf ManifestFunc = "poll" Then  ' used for automatic updates 
                ' just poll to check for updates, no download done here
                ProcessPoll()
            Else             ' used to return version number only of exe file
                ProcessVer()
            End If
            ' done, give control to form interface
        Catch e As Exception
            MsgBox(e.ToString())
            Application.Exit()
        End Try
    End Sub

    '   Download only the manifest file to get application version number
    Public Sub ProcessVer()
        Dim WebClient As WebClient
        Dim xmlDoc As XmlDocument
        Dim elemList As XmlNodeList
        Dim elem As XmlNode
        Dim count_i As Integer

        WebClient = New System.Net.WebClient()
        ' Fetches the manifest of each of four fixed product folders under UpdateServer. Each pass
        ' has its own Try, so a failed download or parse is reported and the loop moves on to the
        ' next product.
        For count_i = 1 To 4
            Try
                If count_i = 1 Then
                    app_name = "engineer"
                    RemoteUri = UpdateServer + "engineer/"
                ElseIf count_i = 2 Then
                    app_name = "technician"
                    RemoteUri = UpdateServer + "technician/"
                ElseIf count_i = 3 Then
                    app_name = "customer_drivers"
                    RemoteUri = UpdateServer + "customer_drivers/"
                ElseIf count_i = 4 Then
                    app_name = "customer_interfaces"
                    RemoteUri = UpdateServer + "customer_interfaces/"
                End If
                ' Every pass overwrites the same local manifest.xml, which is deleted once after
                ' the loop.
                WebClient.DownloadFile(RemoteUri + ManifestFile, parent_dir + "\" + ManifestFile)
                xmlDoc = New XmlDocument()
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(parent_dir + "\" + ManifestFile)
                elemList = xmlDoc.SelectNodes("//availableVersion")
                ' Only the last availableVersion element is kept when there are several.
                For Each elem In elemList
                    Version = elem.InnerText
                Next elem

                '   Write version information to file:  <app name>.txt
                local_path = parent_dir + "\" + app_name + ".txt"
                File.WriteAllText(local_path, Version)

            Catch e As Exception
                MessageBox.Show(e.ToString())
            End Try
        Next count_i
        '   remove manifest file...
        File.Delete(parent_dir + "\" + ManifestFile)

    End Sub

    ''' <summary>
    ''' Checks the manifest at RemoteUri and writes the available version to new_version.txt only
    ''' when it is newer. Nothing is written when the versions are equal or the available one is
    ''' older.
    ''' </summary>
    Public Sub ProcessPoll()
        Dim WebClient As WebClient
        Dim xmlDoc As XmlDocument
        Dim elemList As XmlNodeList
        Dim elem As XmlNode
        Dim new_version As Boolean
        Dim new_next(), new_curnt() As String

        WebClient = New System.Net.WebClient()
        Try
            WebClient.DownloadFile(RemoteUri + ManifestFile, parent_dir + "\" + ManifestFile)
            xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(parent_dir + "\" + ManifestFile)
            elemList = xmlDoc.SelectNodes("//availableVersion")
            For Each elem In elemList
                Version = elem.InnerText
            Next elem

            '   Test for new available version
            new_version = False
            new_next = Split(Version, ".")
            new_curnt = Split(current_version, ".")
            If Int(new_next(0)) > Int(new_curnt(0)) Then
                new_version = True
            ElseIf Int(new_next(0)) = Int(new_curnt(0)) Then
                If Int(new_next(1)) > Int(new_curnt(1)) Then
                    new_version = True
                ElseIf Int(new_next(1)) = Int(new_curnt(1)) Then
                    If Int(new_next(2)) > Int(new_curnt(2)) Then
                        new_version = True
                    ElseIf Int(new_next(2)) = Int(new_curnt(2)) Then
                        If Int(new_next(3)) > Int(new_curnt(3)) Then
                            new_version = True
                        End If
                    End If
                End If
            End If
            If new_version = True Then
                '   Write version information to file:  new_version.txt
                local_path = parent_dir + "\" + "new_version.txt"
                File.WriteAllText(local_path, Version)
            End If

            '   Delete manifest file
            File.Delete(parent_dir + "\" + ManifestFile)
        Catch e As Exception
            ' Any failure leaves the manifest file in place, because the delete sits inside the
            ' Try.
            MessageBox.Show(e.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Resolves both paths and requires target to lie strictly below baseDir. The appended
    ''' backslash makes a sibling such as C:\app2\f fail against C:\app, and the length test rejects
    ''' baseDir itself, so an empty version or file name fails. Relative segments are resolved
    ''' first, so C:\app\..\x becomes C:\x and fails.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseDir As String, ByVal target As String) As Boolean
        Dim root As String = Path.GetFullPath(baseDir + "\")
        Dim full As String = Path.GetFullPath(target)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase) AndAlso full.Length > root.Length
    End Function

    Private Function GetVersion(ByVal Version As String) As String
        Dim tVersion() As String = Split(Version, ".")
        Return String.Format("{0:00000}{1:00000}{2:00000}{3:00000}",
                            Int(tVersion(0)), Int(tVersion(1)), Int(tVersion(2)), Int(tVersion(3)))
    End Function


    ''' <summary>
    ''' Module-level scratch state shared by the methods below. local_path and file_name keep their
    ''' values from the last loop pass, and ProcessUpdate relies on that after its file loop.
    ''' </summary>
    Dim FileExists, DirExists As Boolean
    Dim local_path, remote_path, new_dir, parent_dir, file_name As String
    Dim x, y As Integer
    Dim elem_xml As String

    ''' <summary>
    ''' Sizes the progress bar to one step per manifest file entry. CInt throws for counts beyond
    ''' the Integer range.
    ''' </summary>
    Private Sub InitProgress(ByVal lMax As Long)
        myForm.ProgressBar1.Value = 0
        myForm.ProgressBar1.Maximum = CInt(lMax)
        Application.DoEvents()
    End Sub

    Private Sub IncrementProgress()
        With myForm.ProgressBar1
            ' Stops at Maximum so that extra calls cannot push Value out of range and throw.
            If .Value < .Maximum Then
                .Value += 1
            End If
            Application.DoEvents()
        End With
    End Sub

    ''' <summary>
    ''' Sends a close request to the main window of every process named after ExeFile without its
    ''' .exe suffix. It neither waits for those processes to exit nor forces termination.
    ''' </summary>
    Public Sub KillAppExe()
        Dim currentString As String
        Dim item As Integer

        currentString = ExeFile.Replace(".exe", "")
        Dim aProcess() As System.Diagnostics.Process
        ' by name: another program's process that ends during the loop leaves no name to read
        aProcess = Diagnostics.Process.GetProcessesByName(currentString)
        For item = 0 To (aProcess.Length - 1)
            If UCase(aProcess(item).ProcessName) = UCase(currentString) Then
                aProcess(item).CloseMainWindow()
            End If
        Next item
    End Sub
    ''' <summary>
    ''' Performs the interactive update. It downloads the manifest, compares versions as ProcessPoll
    ''' does, and downloads data files into parent_dir and program files into
    ''' parent_dir\&lt;version&gt;. It then copies the last file entry up into parent_dir and starts
    ''' AppStart.exe. Progress text goes to myForm, with DoEvents after each change so the form
    ''' repaints while this runs on the UI thread.
    ''' </summary>
    Public Sub ProcessUpdate()
        Dim count As String
        Dim WebClient As WebClient
        Dim xmlDoc As XmlDocument
        Dim elemList As XmlNodeList
        Dim elem As XmlNode

        WebClient = New System.Net.WebClient()
        Try
            myForm.Label2.Text = ("Downloading manifest file " & ManifestFile)
            Application.DoEvents()
            WebClient.DownloadFile(RemoteUri + ManifestFile, parent_dir + "\" + ManifestFile)
            myForm.Label2.Text = "Downloading manifest file done"
            Application.DoEvents()
        Catch e As Exception
            MessageBox.Show(e.ToString())
            ' A failed manifest download ends the update before any other file is touched.
            Exit Sub
        End Try
        '   Read version in manifest file and compare with current version
        Try
            xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(parent_dir + "\" + ManifestFile)
            elemList = xmlDoc.SelectNodes("//availableVersion")
            For Each elem In elemList
                Version = elem.InnerText
            Next elem

            '   Test for new available version
            Dim new_version As Boolean = False
            Dim new_next As String() = Split(Version, ".")
            Dim new_curnt As String() = Split(current_version, ".")
            If Int(new_next(0)) > Int(new_curnt(0)) Then
                new_version = True
            ElseIf Int(new_next(0)) = Int(new_curnt(0)) Then
                If Int(new_next(1)) > Int(new_curnt(1)) Then
                    new_version = True
                ElseIf Int(new_next(1)) = Int(new_curnt(1)) Then
                    If Int(new_next(2)) > Int(new_curnt(2)) Then
                        new_version = True
                    ElseIf Int(new_next(2)) = Int(new_curnt(2)) Then
                        If Int(new_next(3)) > Int(new_curnt(3)) Then
                            new_version = True
                        End If
                    End If
                End If
            End If
            If new_version = True Then
                '   New version available in manifest file
                myForm.Label2.Text = "New version found"
                Application.DoEvents()

                '   Get name of new version's subdirectory
                new_dir = parent_dir + "\" + Version
                ' Rejects a version string that would place the folder outside parent_dir, e.g.
                ' one containing ..\ segments.
                If Not IsInsideFolder(parent_dir, new_dir) Then
                    Throw New InvalidDataException("Invalid version in manifest: " & Version)
                End If
                '   Download the data support files
                elemList = xmlDoc.SelectNodes("//datafile")
                If (elemList.Count > 0) Then
                    myForm.Label2.Text = "Data Support Files Found"
                    Application.DoEvents()
                End If
                For Each elem In elemList
                    elem_xml = elem.OuterXml
                    ' Reads the file name from the element's text rather than its attributes. For
                    ' <datafile name="a.dat" />, the text after the first = is "a.dat" />, x is 8,
                    ' and Mid from position 2 for 5 characters gives a.dat. This assumes a single
                    ' quoted attribute and the self-closing form.
                    y = InStr(elem_xml, "=")
                    remote_path = Mid(elem_xml, y + 1)
                    x = InStr(remote_path, " />")
                    file_name = Mid(remote_path, 2, x - 3)
                    ' On the server, files live under the lowercased version/file path. Data files
                    ' land directly in parent_dir, not in the version folder.
                    remote_path = LCase(Version + "/" + file_name)
                    local_path = parent_dir + "\" + file_name
                    If Not IsInsideFolder(parent_dir, local_path) Then
                        Throw New InvalidDataException("Invalid file name in manifest: " & file_name)
                    End If
                    myForm.Label2.Text = "Update file " & file_name & "..."
                    Application.DoEvents()
                    WebClient.DownloadFile(RemoteUri + remote_path, local_path)
                Next elem

                '           Create new version if it doesn't exisit
                elemList = xmlDoc.SelectNodes("//file")
                InitProgress(elemList.Count)
                ' count is a String, converted back to a number in the comparisons and in the
                ' decrement below.
                count = CStr(elemList.Count)
                If count > 0 Then
                    ' The version folder is created only when the manifest lists at least one
                    ' file.
                    DirExists = Directory.Exists(new_dir)
                    If DirExists = False Then
                        Directory.CreateDirectory(new_dir)
                    End If
                End If

                For Each elem In elemList
                    elem_xml = elem.OuterXml
                    y = InStr(elem_xml, "=")
                    remote_path = Mid(elem_xml, y + 1)
                    x = InStr(remote_path, " />")
                    file_name = Mid(remote_path, 2, x - 3)
                    remote_path = LCase(Version + "/" + file_name)
                    local_path = new_dir + "\" + file_name
                    ' The second check is needed because the same file_name is later used as the
                    ' copy target in parent_dir.
                    If Not IsInsideFolder(new_dir, local_path) OrElse _
                       Not IsInsideFolder(parent_dir, parent_dir + "\" + file_name) Then
                        Throw New InvalidDataException("Invalid file name in manifest: " & file_name)
                    End If
                    Dim do_download As Boolean
                    do_download = False
                    ' Tested before the decrement, so all but the last three entries are always
                    ' downloaded. With five files, for example, the first two are fetched
                    ' unconditionally and the last three only if they are missing from the version
                    ' folder.
                    If count > 3 Then
                        do_download = True
                    Else
                        FileExists = File.Exists(local_path)
                        If FileExists = False Then
                            do_download = True
                        End If
                    End If
                    count -= 1
                    If do_download = True Then
                        myForm.Label2.Text = "Update file " & file_name & "..."
                        Application.DoEvents()
                        WebClient.DownloadFile(RemoteUri + remote_path, local_path)
                    End If
                    IncrementProgress()
                Next elem
                '   Delete manifest file
                File.Delete(parent_dir + "\" + ManifestFile)

                myForm.Label1.Text = "Application update complete!"
                Application.DoEvents()
                '   Finally, copy executable file from subdir to parent directory's folder
                FileExists = File.Exists(local_path)
                If FileExists = True Then
                    ' Running copies are asked to close before the file is overwritten.
                    KillAppExe()
                    File.Copy(local_path, parent_dir + "\" + file_name, True)

                    MessageBox.Show("Updates for " & app_name & " completed. ")
                    '   Now run the application from installation program
                    Dim psi As New ProcessStartInfo(Path.Combine(parent_dir, "AppStart.exe"))
                    Dim arguments As String = ""
                    psi.Arguments = arguments
                    Process.Start(psi)
                End If
            Else
                '   Exit - no new version found
                myForm.Label2.Text = "No New version found"
                Application.DoEvents()
                MessageBox.Show("This version of " & app_name & " is up to date.")
            End If
        Catch e As Exception
            MessageBox.Show(e.ToString())
        End Try
        Exit Sub

    End Sub
End Module
