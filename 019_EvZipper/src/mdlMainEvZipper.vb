' Compresses a list of files into one zip archive, or extracts an archive and installs its
' contents into a destination folder. Main reads switches from the command line and, when MAKE: is
' given, from a text file, and stores them in shared variables such as Mode, aFiles, FileItem and
' DestinationPath. It then starts ThreadZipFile or ThreadUnZipFile on a worker thread and spins on
' lExecutingThread until the worker clears it, keeping an optional progress form responsive
' meanwhile. UnzipFile does the install work: it extracts into the current directory, ends running
' copies of extracted executables, copies to the destination and can register the new version
' through external helper programs. After the worker finishes, the make-file path can launch
' further programs in a fixed order.
Imports System.IO
Imports System
Imports System.Environment
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Win32
Imports ICSharpCode.SharpZipLib.Core
Imports System.Threading
Imports CyreRix
Imports CyreRix.mdlTalteZo
Public Module mdlMainEvZipper

    ''' <summary>
    ''' Switches are processed left to right, so a repeated switch keeps its last value. FILE:
    ''' entries instead accumulate in aFiles under keys 0, 1, 2 and so on, so the SortedList keeps
    ''' their given order.
    ''' </summary>
    Public Sub Main()

        Try

            Dim Args As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
            Dim cItem As String = ""

            Dim aParameters As System.Collections.SortedList = New SortedList()
            Dim nIndex As Long = 0

            ' aFiles is reset on each run so that FILE: keys start at 0 and Add never meets a
            ' duplicate key.
            aFiles = New SortedList

            For Each cItem In Args

                ' Only the exact strings -a, -e and -w act as flags. WAIT:, FILE: and DEST: are
                ' matched case-sensitively at the very start of the argument, while ZIP:,
                ' INSERT_UPDATE: and MAKE: are matched in any case after trimming.
                If cItem = "-a" Then ' Compressione
                    Mode = 1
                ElseIf cItem = "-e" Then
                    Mode = 2 ' Estrazione
                ElseIf cItem = "-w" Then
                    WindowsMode = True
                ElseIf cItem.StartsWith("WAIT:") Then
                    ' A WAIT: value that is not a whole number is ignored and the previous value stays.
                    Dim nWait As Long
                    If Long.TryParse(cItem.Replace("WAIT:", ""), nWait) Then
                        WaitSeconds = nWait
                    End If
                ElseIf cItem.StartsWith("FILE:") Then
                    FileItem = cItem.Replace("FILE:", "")
                    ' Using the current count as the key appends the entry: the first FILE: gets
                    ' key 0 and the second key 1, and enumeration returns them in that order.
                    ' FileItem keeps only the last value, which extraction uses as its
                    ' single-entry filter.
                    aFiles.Add(aFiles.Count, FileItem)
                ElseIf cItem.StartsWith("DEST:") Then
                    DestinationPath = cItem.Replace("DEST:", "")
                ElseIf cItem.ToUpper.Trim.StartsWith("ZIP:") Then
                    ' Strings.Replace with count -1 and CompareMethod.Text removes every
                    ' occurrence of the prefix in any case, so zip:C:\out\a.zip becomes
                    ' C:\out\a.zip.
                    mdlTalteZo.ZipFile = Strings.Replace(cItem, "ZIP:", "", 1, -1, CompareMethod.Text)
                ElseIf cItem.ToUpper.Trim.StartsWith("INSERT_UPDATE:") Then
                    ' The value needs at least two semicolon-separated parts,
                    ' IDPOSTAZIONE=number;APP_NAME=name. For
                    ' INSERT_UPDATE:IDPOSTAZIONE=12;APP_NAME=App.exe this gives 12 and App.exe. A
                    ' non-numeric id or a missing second part throws, and the outer handler logs
                    ' the error and ends Main.
                    Dim aParts As String() = Strings.Replace(cItem, "INSERT_UPDATE:", "", 1, -1, CompareMethod.Text).Split(";")
                    nIdPostazioneUpdates = Long.Parse(aParts(0).Replace("IDPOSTAZIONE=", ""))
                    cAppNameUpdates = aParts(1).Replace("APP_NAME=", "")

                ElseIf cItem.ToUpper.Trim.StartsWith("MAKE:") Then
                    MakeFile = Strings.Replace(cItem, "MAKE:", "", 1, -1, CompareMethod.Text)
                End If
            Next

            ' When a make file is given, its lines are parsed with the same rules plus extra keys
            ' that only this path knows. The Clear discards FILE: entries from the command line,
            ' while other command-line values stay unless a line overrides them.
            If MakeFile.Trim <> "" Then

                aFiles.Clear()
                ' Each whole line is one switch, and lines that match no key are ignored. A
                ' missing make file makes ReadAllLines throw, which the outer handler logs.
                Dim aLines As String() = System.IO.File.ReadAllLines(MakeFile)
                For Each cItem In aLines

                    If cItem = "-a" Then ' Compressione
                        Mode = 1
                    ElseIf cItem = "-e" Then
                        Mode = 2 ' Estrazione
                    ElseIf cItem = "-w" Then
                        WindowsMode = True
                    ElseIf cItem.StartsWith("WAIT:") Then
                        Dim nWait As Long
                        If Long.TryParse(cItem.Replace("WAIT:", ""), nWait) Then
                            WaitSeconds = nWait
                        End If
                    ElseIf cItem.StartsWith("FILE:") Then
                        FileItem = cItem.Replace("FILE:", "")
                        aFiles.Add(aFiles.Count, FileItem)
                    ElseIf cItem.StartsWith("DEST:") Then
                        DestinationPath = cItem.Replace("DEST:", "")
                    ElseIf cItem.ToUpper.Trim.StartsWith("ZIP:") Then
                        mdlTalteZo.ZipFile = Strings.Replace(cItem, "ZIP:", "", 1, -1, CompareMethod.Text)
                    ElseIf cItem.ToUpper.Trim.StartsWith("INSERT_UPDATE:") Then
                        Dim aParts As String() = Strings.Replace(cItem, "INSERT_UPDATE:", "", 1, -1, CompareMethod.Text).Split(";")
                        nIdPostazioneUpdates = Long.Parse(aParts(0).Replace("IDPOSTAZIONE=", ""))
                        cAppNameUpdates = aParts(1).Replace("APP_NAME=", "")
                    ElseIf cItem.ToUpper.Trim.StartsWith("USER_INSERT_UPDATE:") Then
                        Dim aParts As String = cItem.Replace("USER_INSERT_UPDATE:", "")
                        cUserInsertUpdate = Strings.Replace(cItem, "USER_INSERT_UPDATE:", "", 1, -1, CompareMethod.Text)
                    ElseIf cItem.ToUpper.Trim.StartsWith("PASSWORD_INSERT_UPDATE:") Then
                        Dim aParts As String = cItem.Replace("PASSWORD_INSERT_UPDATE:", "")
                        cPasswordInsertUpdate = Strings.Replace(cItem, "PASSWORD_INSERT_UPDATE:", "", 1, -1, CompareMethod.Text)
                    ElseIf cItem.ToUpper.Trim.StartsWith("DATASOURCE_INSERT_UPDATE:") Then
                        Dim aParts As String = cItem.Replace("DATASOURCE_INSERT_UPDATE:", "")
                        cDataSourceInsertUpdate = Strings.Replace(cItem, "DATASOURCE_INSERT_UPDATE:", "", 1, -1, CompareMethod.Text)
                    ElseIf cItem.ToUpper.Trim.StartsWith("RUN:") Then
                        Dim aParts As String = cItem.Replace("RUN:", "")
                        cRunAfterCopy = Strings.Replace(cItem, "RUN:", "", 1, -1, CompareMethod.Text)
                    ElseIf cItem.ToUpper.Trim.StartsWith("RESTART:") Then
                        Dim aParts As String = cItem.Replace("RESTART:", "")
                        cResturtAfterCopy = Strings.Replace(cItem, "RESTART:", "", 1, -1, CompareMethod.Text)
                    ElseIf cItem.ToUpper.Trim.StartsWith("BEFORE_RESTART:") Then
                        Dim aParts As String = cItem.Replace("BEFORE_RESTART:", "")
                        oRunBeforeRestart.Add(Strings.Replace(cItem, "BEFORE_RESTART:", "", 1, -1, CompareMethod.Text), Nothing, Nothing, Nothing)
                    End If
                Next

                ' The progress form is created only with -w. Every later use checks oFrmEvZipper
                ' for Nothing, so the rest of the flow also works without a window.
                If WindowsMode Then
                    oFrmEvZipper = New frmEvZipper
                    oFrmEvZipper.Show()
                    Application.DoEvents()
                End If

                Try

                    nIndex = 0

                    For Each cParametro As DictionaryEntry In aParameters

                        nIndex += 1
                        RaiseProgress("parametro " & nIndex.ToString & " di " & aParameters.Count.ToString & " " & cParametro.Value.ToString, nIndex, aParameters.Count)
                        Application.DoEvents()
                    Next

                    ' Mode 1 compresses and Mode 2 extracts. Any other value starts no worker and
                    ' goes straight to the closing steps.
                    If Mode = 1 Then

                        Dim oThread As New Thread(AddressOf ThreadZipFile)
                        ' The flag is raised before Start so the wait loop below cannot read a
                        ' stale False and exit before the worker has begun.
                        lExecutingThread = True
                        oThread.Start()

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.SetMarque(True)
                        End If

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.Refresh()
                            Application.DoEvents()
                        End If

                        ' The main thread polls until the worker clears lExecutingThread. With a
                        ' form, each pass repaints it and pumps the message queue so the window
                        ' keeps responding while the worker runs.
                        While lExecutingThread

                            If oFrmEvZipper IsNot Nothing Then
                                oFrmEvZipper.Refresh()
                                Application.DoEvents()
                            End If

                        End While

                    ElseIf Mode = 2 Then

                        ' cMacchina is the folder holding this executable, not the current
                        ' directory that extraction writes into.
                        Dim cMacchina = My.Application.Info.DirectoryPath
                        Dim oDirectory As DirectoryInfo = New DirectoryInfo(cMacchina)
                        ' Before extraction, files in the tool's own folder ending in EX2 are
                        ' turned into .exe files, whatever the case of the extension. The
                        ' target .exe must not already exist, or Copy throws and the rest of this
                        ' Try, including extraction, is skipped.
                        For Each oFileInfo As FileInfo In oDirectory.GetFiles()
                            If oFileInfo.Extension.Trim.ToUpper.EndsWith("EX2") Then
                                System.IO.File.Copy(oFileInfo.FullName, Path.ChangeExtension(oFileInfo.FullName, ".exe"))
                                System.IO.File.Delete(oFileInfo.FullName)
                            End If
                        Next

                        Dim oThread2 As New Thread(AddressOf ThreadUnZipFile)
                        lExecutingThread = True
                        oThread2.Start()

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.SetMarque(True)
                        End If

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.Refresh()
                            Application.DoEvents()
                        End If

                        While lExecutingThread

                            If oFrmEvZipper IsNot Nothing Then
                                oFrmEvZipper.Refresh()
                                Application.DoEvents()
                            End If

                        End While

                    End If

                Catch ex As Exception
                    ' A failure while starting the worker or renaming EX2 files is appended to a
                    ' fixed log file, and execution continues with the closing steps.
                    System.IO.File.AppendAllText("c:\evzipper.txt", ex.ToString & vbCrLf)
                End Try

                ' The form is hidden first because WinForms throws when an already visible form is
                ' shown modally. ShowDialog then blocks until the form is closed, so the follow-up
                ' programs below start only after that.
                If oFrmEvZipper IsNot Nothing Then

                    oFrmEvZipper.Hide()
                    oFrmEvZipper.SetMarque(False)
                    oFrmEvZipper.SetEnable()
                    oFrmEvZipper.SetTimerEnabled()
                    oFrmEvZipper.ShowDialog()

                    oFrmEvZipper.Close()
                    oFrmEvZipper.Dispose()
                    Application.DoEvents()
                End If

                ' Each BEFORE_RESTART entry is either a bare path, which is started and waited on,
                ' or [MODE],path, where only a MODE of WAIT_END_PROCESS waits. For
                ' [NOWAIT],C:\app\tool.exe, cVerifyProcess is NOWAIT and cFileExe is
                ' C:\app\tool.exe, so the tool starts and the loop moves on at once.
                If oRunBeforeRestart.Count > 0 Then

                    For Each cBeforeRestart As String In oRunBeforeRestart

                        Try

                            Dim cVerifyProcess As String = "WAIT_END_PROCESS"
                            Dim cFileExe As String = ""

                            ' The bracket form needs a comma, a leading [ and a ]. The path is
                            ' only the text between the first and second commas, so a path that
                            ' contains a comma is cut at that comma.
                            If cBeforeRestart.Contains(",") AndAlso cBeforeRestart.StartsWith("[") AndAlso cBeforeRestart.Contains("]") Then

                                cVerifyProcess = cBeforeRestart.Split(",")(0).Replace("[", "").Replace("]", "")
                                cFileExe = cBeforeRestart.Split(",")(1)

                            Else

                                cVerifyProcess = "WAIT_END_PROCESS"
                                cFileExe = cBeforeRestart

                            End If

                            ' A path that does not exist is skipped silently. Any error in one
                            ' entry is swallowed so the remaining entries still run.
                            Dim oInfoResturtAfterCopy As New FileInfo(cFileExe)

                            If oInfoResturtAfterCopy.Exists Then

                                Dim oProcess As New Process
                                oProcess.StartInfo.WorkingDirectory = oInfoResturtAfterCopy.DirectoryName
                                ' On Windows the directory separator is already a backslash, so
                                ' this Replace leaves the path unchanged.
                                oProcess.StartInfo.FileName = oInfoResturtAfterCopy.FullName.Replace("\"c, Path.DirectorySeparatorChar)

                                System.GC.Collect()

                                oProcess.Start()

                                If cVerifyProcess = "WAIT_END_PROCESS" Then
                                    ' Waiting polls HasExited once a second until the started
                                    ' program exits.
                                    While oProcess.HasExited = False
                                        Thread.Sleep(1000)
                                    End While

                                    oProcess.Dispose()
                                End If

                            End If
                        Catch ex As Exception

                        End Try

                    Next

                End If

                '   RESTART:
                If cResturtAfterCopy.Trim <> "" Then

                    ' RESTART: is started without waiting, after all BEFORE_RESTART entries.
                    ' UnzipFile may have blanked cResturtAfterCopy when the database update
                    ' failed, and in that case nothing is restarted here.
                    Try
                        Dim oInfoResturtAfterCopy As New FileInfo(cResturtAfterCopy)
                        If oInfoResturtAfterCopy.Exists Then
                            Dim oProcess As New Process
                            oProcess.StartInfo.WorkingDirectory = oInfoResturtAfterCopy.DirectoryName
                            oProcess.StartInfo.FileName = oInfoResturtAfterCopy.FullName.Replace("\"c, Path.DirectorySeparatorChar)

                            System.GC.Collect()

                            oProcess.Start()

                        End If
                    Catch ex As Exception

                    End Try


                End If

                '   RUN:
                If cRunAfterCopy.Trim <> "" Then

                    ' RUN: comes last and is waited on, so Main returns only after that program
                    ' has exited.
                    Try
                        Dim oInfoResturtAfterCopy As New FileInfo(cRunAfterCopy)
                        If oInfoResturtAfterCopy.Exists Then
                            Dim oProcess As New Process
                            oProcess.StartInfo.WorkingDirectory = oInfoResturtAfterCopy.DirectoryName
                            oProcess.StartInfo.FileName = oInfoResturtAfterCopy.FullName.Replace("\"c, Path.DirectorySeparatorChar)

                            oProcess.Start()
                            While oProcess.HasExited = False
                                Thread.Sleep(1000)
                            End While
                            oProcess.Dispose()

                        End If
                    Catch ex As Exception

                    End Try

                End If

            Else

                ' Without a make file the same compress or extract flow runs. It does no EX2
                ' renaming, and it has no extra keys and no follow-up programs.
                If WindowsMode Then
                    oFrmEvZipper = New frmEvZipper
                    oFrmEvZipper.Show()
                    Application.DoEvents()
                End If

                Try

                    nIndex = 0

                    For Each cParametro As DictionaryEntry In aParameters

                        nIndex += 1
                        RaiseProgress("parametro " & nIndex.ToString & " di " & aParameters.Count.ToString & " " & cParametro.Value.ToString, nIndex, aParameters.Count)
                        Application.DoEvents()
                    Next

                    If Mode = 1 Then

                        Dim oThread As New Thread(AddressOf ThreadZipFile)
                        lExecutingThread = True
                        oThread.Start()

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.SetMarque(True)
                        End If

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.Refresh()
                            Application.DoEvents()
                        End If

                        While lExecutingThread

                            If oFrmEvZipper IsNot Nothing Then
                                oFrmEvZipper.Refresh()
                                Application.DoEvents()
                            End If

                        End While

                    ElseIf Mode = 2 Then

                        Dim oThread2 As New Thread(AddressOf ThreadUnZipFile)
                        lExecutingThread = True
                        oThread2.Start()

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.SetMarque(True)
                        End If

                        If oFrmEvZipper IsNot Nothing Then
                            oFrmEvZipper.Refresh()
                            Application.DoEvents()
                        End If

                        While lExecutingThread

                            If oFrmEvZipper IsNot Nothing Then
                                oFrmEvZipper.Refresh()
                                Application.DoEvents()
                            End If

                        End While

                    End If

                Catch ex As Exception
                    System.IO.File.AppendAllText("c:\evzipper.txt", ex.ToString & vbCrLf)
                End Try

                If oFrmEvZipper IsNot Nothing Then

                    oFrmEvZipper.Hide()
                    oFrmEvZipper.SetMarque(False)
                    oFrmEvZipper.SetEnable()
                    oFrmEvZipper.SetTimerEnabled()
                    oFrmEvZipper.ShowDialog()

                    oFrmEvZipper.Close()
                    oFrmEvZipper.Dispose()
                    Application.DoEvents()
                End If

            End If


        Catch ex As Exception
            System.IO.File.AppendAllText("c:\evzipper.txt", ex.ToString & vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Clearing lExecutingThread at the end is what lets Main leave its
    ''' wait loop, so ZipFiles has to return for Main to continue.
    ''' </summary>
    Public Sub ThreadZipFile()

        lExecutingThread = True
        ZipFiles(mdlTalteZo.ZipFile, aFiles)
        lExecutingThread = False

    End Sub

    ''' <summary>
    ''' Runs extraction on the worker thread, with the ZIP: archive, the last FILE: value as the
    ''' entry filter and DEST: as the destination. The Finally clears lExecutingThread even when
    ''' UnzipFile throws, so Main's wait loop always ends.
    ''' </summary>
    Public Sub ThreadUnZipFile()

        lExecutingThread = True
        Try
            UnzipFile(mdlTalteZo.ZipFile, FileItem, DestinationPath)
        Catch ex As Exception
            System.IO.File.AppendAllText("c:\evzipper.txt", ex.ToString & vbCrLf)
        Finally
            lExecutingThread = False
        End Try

    End Sub

    ''' <summary>
    ''' Lets callers that already hold an archive path and a file list compress synchronously on the
    ''' calling thread, behind a topmost progress form. Errors from ZipFiles are swallowed, and
    ''' WindowsMode is left False afterwards whatever it was before.
    ''' </summary>
    Public Sub ZipperMain(cZipFile As String, aFiles As SortedList)

        WindowsMode = True
        oFrmEvZipper = New frmEvZipper
        oFrmEvZipper.TopMost = True
        oFrmEvZipper.Show()
        Application.DoEvents()

        Try

            ZipFiles(cZipFile, aFiles)

        Catch ex As Exception

        End Try

        ' The form is closed and disposed whether or not zipping succeeded.
        oFrmEvZipper.Close()
        oFrmEvZipper.Dispose()
        WindowsMode = False

    End Sub

    ''' <summary>
    ''' Extracts cFileZip into the current directory, optionally only the entries whose file name
    ''' equals cFileItem. If a destination is given, it then moves the extracted files there and may
    ''' run the database update. Progress is reported on a scale of 10 steps.
    ''' </summary>
    Public Function UnzipFile(cFileZip As String, cFileItem As String, cDestinationPath As String) As Boolean

        Dim Result As Boolean = True

        RaiseProgress("Estrazione...", 1, 10)
        RaiseProgress(" Apertura file " & cFileZip, 2, 10)

        ' A non-blank destination gets a trailing backslash, so D:\dest becomes D:\dest\ and file
        ' names can be appended directly.
        If cDestinationPath.Trim <> "" Then
            If Not cDestinationPath.EndsWith("\") Then
                cDestinationPath = cDestinationPath & "\"
            End If
        End If

        ' Entries are read one after another, and each entry name is used as the output path
        ' relative to the current directory.
        Dim z As ZipInputStream = New ZipInputStream(File.OpenRead(cFileZip))
        Dim theEntry As ZipEntry
        Dim aExtract As SortedList = New SortedList
        Dim aFolder As SortedList = New SortedList

        Try

        theEntry = z.GetNextEntry()

        While Not theEntry Is Nothing

            ' Entries whose names resolve outside the current directory, such as ..\x.dll or an
            ' absolute path, are reported and skipped without being extracted.
            If Not IsInsideCurrentDirectory(theEntry.Name) Then
                RaiseProgress(" Voce ignorata " & theEntry.Name, 3, 10)
                theEntry = z.GetNextEntry()
                Continue While
            End If

            ' For sub/a.dll the directory is sub and the file name is a.dll. A directory-only
            ' entry has an empty file name and only creates its folder.
            Dim directoryName As String = Path.GetDirectoryName(theEntry.Name)
            Dim fileName As String = Path.GetFileName(theEntry.Name)
            If directoryName.Trim.Length > 0 Then
                RaiseProgress("Directory " & directoryName, 0, 0)
                Directory.CreateDirectory(directoryName)
            End If

            If fileName <> String.Empty Then

                RaiseProgress(" Estrazione di " & fileName, 3, 10)

                ' aFolder collects each directory that held a file entry, once, including the
                ' empty name for root-level files. These folders are the ones removed after a
                ' successful copy.
                If Not aFolder.ContainsKey(directoryName) Then
                    aFolder.Add(directoryName, directoryName)
                End If

                ' The filter compares only the file name, case-sensitively, so FILE:a.dll extracts
                ' every a.dll in any folder of the archive.
                If cFileItem.Trim = "" OrElse fileName = cFileItem Then

                    ' aExtract lists only the file entries written here. Its integer keys keep
                    ' archive order.
                    aExtract.Add(aExtract.Count, theEntry.Name)

                    ' An existing file is deleted first so File.Create starts from an empty file.
                    If File.Exists(theEntry.Name) Then
                        File.Delete(theEntry.Name)
                    End If

                    Dim oFile As FileStream = File.Create(theEntry.Name)
                    Dim iSize As Integer = 2048
                    ' VB array bounds are upper bounds, so aData(2048) holds 2049 bytes. iSize is
                    ' then reused for the count each Read returns, and 0 means the current entry
                    ' is exhausted.
                    Dim aData(iSize) As Byte

                    Try
                    Do While True

                        iSize = z.Read(aData, 0, aData.Length)

                        If iSize > 0 Then
                            oFile.Write(aData, 0, iSize)
                        Else
                            Exit Do
                        End If
                    Loop

                    oFile.Flush()
                    Finally
                    ' Closing in Finally releases the output file even if reading the entry fails.
                    oFile.Close()
                    End Try

                End If

            End If

            theEntry = z.GetNextEntry()


        End While

        Finally
            z.Close()
            z.Dispose()
        End Try
        ' True when at least one file entry was written.
        Result = (aExtract.Count > 0)

        ' The count reported is the number of file entries written, not the number of entries
        ' read.
        RaiseProgress("Estratti " & aExtract.Count.ToString, 4, 10)

        ' The kill-and-copy phase runs only when DEST: was given and at least one file entry was
        ' written.
        If cDestinationPath.Trim <> "" AndAlso aExtract.Count > 0 Then

            ' WAIT:5 sleeps for 5000 ms here, giving the target application time to exit before
            ' its files are replaced.
            If WaitSeconds > 0 Then
                RaiseProgress("Attesa chiusura applicazione..." & WaitSeconds.ToString & " sec.", 5, 10)
                Thread.Sleep(WaitSeconds * 1000)
            End If

            RaiseProgress("Cartella di destinazione " & cDestinationPath, 5, 10)

            If Not Directory.Exists(cDestinationPath) Then
                RaiseProgress("Creazione cartella di destinazione " & cDestinationPath, 5, 10)
                Directory.CreateDirectory(cDestinationPath)
            End If

            RaiseProgress("Controllo eseguibili in esecuzione...", 6, 10)

            ' For each extracted .exe except this tool's own, the first running process whose name
            ' equals the file name without .exe is killed, so that its file can be replaced. The
            ' name may match exactly or ignoring case, so App.exe matches a process named APP.
            ' Failures are ignored.
            For Each cFile As DictionaryEntry In aExtract
                Dim oFile As FileInfo = New FileInfo(cFile.Value.ToString)
                Try
                    If oFile.Name.Trim.ToUpper.EndsWith(".EXE") AndAlso oFile.Name.Trim.ToUpper <> "EVZIPPER.EXE" Then
                        RaiseProgress("Verifica se in esecuzione " & cDestinationPath & oFile.Name, 7, 10)
                        Dim oProcessList As Process() = Process.GetProcesses()
                        If oProcessList.Length > 0 Then
                            For Each p As Process In oProcessList
                                Dim pn As String = p.ProcessName
                                If pn = oFile.Name.Replace(".exe", "").Replace(".EXE", "") Or pn.ToUpper.Trim = oFile.Name.Replace(".exe", "").Replace(".EXE", "").ToUpper.Trim Then

                                    Try
                                        p.Kill()
                                    Catch ex As Exception

                                    End Try
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next

            RaiseProgress("Copia...", 7, 10)

            Dim cVersionDetect As String = ""
            Dim cSha1Detect As String = ""
            Dim cDirectoryToCopy As String = ""

            ' The shortest directory among the extracted files is taken as the package root, and
            ' deeper files keep their relative sub-folder under the destination. With
            ' C:\w\pkg\a.exe and C:\w\pkg\sub\b.dll, the root is C:\w\pkg, so b.dll goes to
            ' D:\dest\sub\.
            For Each cFile As DictionaryEntry In aExtract
                Dim oFile As FileInfo = New FileInfo(cFile.Value.ToString)
                If cDirectoryToCopy.Trim = "" Then
                    cDirectoryToCopy = oFile.DirectoryName
                Else
                    If oFile.DirectoryName.Length < cDirectoryToCopy.Length Then
                        cDirectoryToCopy = oFile.DirectoryName
                    End If
                End If
            Next

            For Each cFile As DictionaryEntry In aExtract

                Dim oFile As FileInfo = New FileInfo(cFile.Value.ToString)
                RaiseProgress(" in " & cDestinationPath & oFile.Name, 7, 10)

                Try

                    ' Version and hash are read only from the file whose name equals APP_NAME
                    ' exactly. A file that is not a .NET assembly makes GetAssemblyName throw, which
                    ' leaves both values blank.
                    If oFile.Name = cAppNameUpdates Then

                        Try
                            cVersionDetect = System.Reflection.AssemblyName.GetAssemblyName(oFile.FullName).Version.ToString
                            ' The hash is the SHA-1 of the whole file, written as 40 lowercase hex
                            ' digits after the dashes from BitConverter are removed.
                            cSha1Detect = BitConverter.ToString(New System.Security.Cryptography.SHA1Managed().ComputeHash(File.ReadAllBytes(oFile.FullName))).Replace("-", String.Empty).ToLower()
                        Catch ex As Exception

                        End Try

                    End If

                    Dim cDestinationSubPath As String = cDestinationPath
                    ' Files in the root directory itself go straight into the destination folder.
                    If oFile.DirectoryName <> cDirectoryToCopy Then

                        ' Removing the root text leaves the relative part, such as \sub. The
                        ' branches below join it to the destination with exactly one backslash
                        ' between them.
                        Dim cDirectorySub As String = oFile.DirectoryName.Replace(cDirectoryToCopy, "")
                        If cDestinationPath.EndsWith("\") Then
                            If cDirectorySub.StartsWith("\") Then
                                cDestinationSubPath = cDestinationPath & cDirectorySub.Substring(1)
                            Else
                                cDestinationSubPath = cDestinationPath & cDirectorySub
                            End If
                        Else
                            If cDirectorySub.StartsWith("\") Then
                                cDestinationSubPath = cDestinationPath & cDirectorySub
                            Else
                                cDestinationSubPath = cDestinationPath & "\" & cDirectorySub
                            End If
                        End If

                        If Not Directory.Exists(cDestinationSubPath) Then
                            Directory.CreateDirectory(cDestinationSubPath)
                        End If

                        If Not cDestinationSubPath.EndsWith("\") Then cDestinationSubPath = cDestinationSubPath & "\"

                    End If

                    ' An existing destination file is deleted first because File.Copy without
                    ' overwrite throws when the target exists.
                    If System.IO.File.Exists(cDestinationSubPath & oFile.Name) Then
                        File.Delete(cDestinationSubPath & oFile.Name)
                    End If

                    System.IO.File.Copy(cFile.Value.ToString, cDestinationSubPath & oFile.Name)

                    ' Result is reassigned for each file, so after the loop it comes from the last
                    ' file handled. A missing copy stops the loop with Result False, while an
                    ' exception sets Result False and moves on to the next file.
                    Result = File.Exists(cDestinationSubPath & oFile.Name)

                    If Result Then
                        Try
                            RaiseProgress("Eliminazione file di installazione " & cFile.Value.ToString, 7, 10)
                            ' The extracted source file is deleted only after its copy is
                            ' confirmed, and a failed delete is ignored.
                            File.Delete(cFile.Value.ToString)
                        Catch ex As Exception

                        End Try
                    Else
                        RaiseProgress("Copia fallita.", 0, 0)
                        Exit For
                    End If

                Catch ex As Exception
                    Result = False
                    RaiseProgress("Errore durante la copia " & ex.ToString, 0, 0)
                End Try

            Next

            RaiseProgress("Eliminazione cartella di installazione...", 8, 10)
            ' Folders are deleted only when Result is True. Directory.Delete without recursion
            ' removes only empty folders, and any failure is ignored.
            If Result Then
                For Each cDirectory As DictionaryEntry In aFolder
                    Try
                        RaiseProgress("Eliminazione cartella di installazione " & cDirectory.Value.ToString, 8, 10)
                        Directory.Delete(cDirectory.Value.ToString)
                    Catch ex As Exception

                    End Try
                Next


                ' The database update runs only when INSERT_UPDATE: gave a positive id and an
                ' application name. A helper is first run with OPR:CHKCON to learn the system and
                ' client bitness, and then a matching helper is run with OPR:UPDVER. Both report
                ' through EvoDetect.txt in this tool's folder.
                If nIdPostazioneUpdates > 0 AndAlso cAppNameUpdates.Trim <> "" Then

                    RaiseProgress("Aggiornamento versione postazione (32/64bit) " & cAppNameUpdates, 0, 0)

                    Dim cMacchina = My.Application.Info.DirectoryPath

                    Dim cErrore As String = ""
                    Dim cSystemBit As String = ""
                    Dim cClientBit As String = ""

                    Dim cFileDetect As String = cMacchina & "\EvoDetect.txt"

                    ' Blank user, password or data-source values fall back to built-in defaults,
                    ' and the same three values go into both argument strings.
                    Dim cParameters As String = String.Format("OPR:CHKCON USR:{0} PSW:{1} SRC:{2}", _
                                                              IIf(cUserInsertUpdate.Trim = "", "EVOLUTION", cUserInsertUpdate), _
                                                              IIf(cPasswordInsertUpdate.Trim = "", "DB_PASSWORD_PLACEHOLDER", cPasswordInsertUpdate), _
                                                              IIf(cDataSourceInsertUpdate.Trim = "", "EVOLUTION", cDataSourceInsertUpdate))

                    Dim cParameters2 As String = String.Format("OPR:UPDVER USR:{0} PSW:{1} SRC:{2} IDP:{3} APP:{4} VER:{5} CHK:{6}", _
                                                               IIf(cUserInsertUpdate.Trim = "", "EVOLUTION", cUserInsertUpdate), _
                                                               IIf(cPasswordInsertUpdate.Trim = "", "DB_PASSWORD_PLACEHOLDER", cPasswordInsertUpdate), _
                                                               IIf(cDataSourceInsertUpdate.Trim = "", "EVOLUTION", cDataSourceInsertUpdate), _
                                                               nIdPostazioneUpdates.ToString, cAppNameUpdates, cVersionDetect, cSha1Detect)

                    Try
                        ' The result file is deleted before the helper runs, so an old result
                        ' cannot be mistaken for a new one.
                        If File.Exists(cFileDetect) Then File.Delete(cFileDetect)

                        ' The helper named with 32 is tried first. If it is missing, nothing runs
                        ' and the file check below finds no result.
                        Dim fOracle32 As New FileInfo(cMacchina & "\EvoDetectOracle32.exe")
                        If fOracle32.Exists Then
                            Dim oProcess As New Process
                            oProcess.StartInfo.WorkingDirectory = fOracle32.DirectoryName
                            oProcess.StartInfo.FileName = fOracle32.FullName.Replace("\"c, Path.DirectorySeparatorChar)
                            oProcess.StartInfo.Arguments = cParameters

                            System.GC.Collect()

                            oProcess.Start()
                            oProcess.WaitForExit()

                        End If

                        ' Each line holds semicolon-separated KEY:value parts, and ERR, SYS and
                        ' CLI are kept. For example, ERR:0;SYS:64;CLI:32 gives error 0, system 64
                        ' and client 32.
                        If System.IO.File.Exists(cFileDetect) Then
                            Dim aLines As String() = System.IO.File.ReadAllLines(cFileDetect)
                            For Each cLine As String In aLines
                                Dim aData As String() = cLine.Split(";")
                                For Each cPart As String In aData

                                    If cPart.StartsWith("ERR:") Then
                                        cErrore = cPart.Replace("ERR:", "")
                                    ElseIf cPart.StartsWith("SYS:") Then
                                        cSystemBit = cPart.Replace("SYS:", "")
                                    ElseIf cPart.StartsWith("APP:") Then
                                        Dim cNomeAPP = cPart.Replace("APP:", "")
                                    ElseIf cPart.StartsWith("CLI:") Then
                                        cClientBit = cPart.Replace("CLI:", "")
                                    End If

                                Next
                            Next
                            File.Delete(cFileDetect)
                        End If
                    Catch ex As Exception
                        cErrore = "1"
                    End Try

                    ' Any error other than 0 leads to a retry with the helper named with 64. This
                    ' includes an empty value when the first helper was missing or wrote no file.
                    If cErrore <> "0" Then
                        Try

                            If File.Exists(cFileDetect) Then File.Delete(cFileDetect)

                            Dim fOracle64 As New FileInfo(cMacchina & "\EvoDetectOracle64.exe")
                            If fOracle64.Exists Then
                                Dim oProcess As New Process
                                oProcess.StartInfo.WorkingDirectory = fOracle64.DirectoryName
                                oProcess.StartInfo.FileName = fOracle64.FullName.Replace("\"c, Path.DirectorySeparatorChar)
                                oProcess.StartInfo.Arguments = cParameters

                                System.GC.Collect()

                                oProcess.Start()
                                oProcess.WaitForExit()

                            End If

                            If System.IO.File.Exists(cFileDetect) Then
                                Dim aLines As String() = System.IO.File.ReadAllLines(cFileDetect)
                                For Each cLine As String In aLines
                                    Dim aData As String() = cLine.Split(";")
                                    For Each cPart As String In aData

                                        If cPart.StartsWith("ERR:") Then
                                            cErrore = cPart.Replace("ERR:", "")
                                        ElseIf cPart.StartsWith("SYS:") Then
                                            cSystemBit = cPart.Replace("SYS:", "")
                                        ElseIf cPart.StartsWith("APP:") Then
                                            Dim cNomeAPP = cPart.Replace("APP:", "")
                                        ElseIf cPart.StartsWith("CLI:") Then
                                            cClientBit = cPart.Replace("CLI:", "")
                                        End If

                                    Next
                                Next
                                File.Delete(cFileDetect)
                            End If

                        Catch ex As Exception
                            cErrore = "1"
                        End Try
                    End If

                    ' Only an error code of exactly 0 from one of the two checks leads to the
                    ' update step.
                    If cErrore = "0" Then

                        Try

                            RaiseProgress("Aggiornamento versione postazione con Sistema " & cSystemBit & "bit e Client " & cClientBit & "bit", 0, 0)

                            Dim cExePath As String = ""

                            ' The helper is chosen by bitness: 32/32 and 64/32 use the 32 helper,
                            ' and 64/64 uses the 64 helper. Any other pair leaves cExePath empty,
                            ' so the FileInfo points at the folder itself, Exists is False and the
                            ' not-found message is produced.
                            If cSystemBit = "32" AndAlso cClientBit = "32" Then
                                cExePath = "EvoDetectOracle32.exe"
                            ElseIf cSystemBit = "64" AndAlso cClientBit = "32" Then
                                cExePath = "EvoDetectOracle32.exe"
                            ElseIf cSystemBit = "64" AndAlso cClientBit = "64" Then
                                cExePath = "EvoDetectOracle64.exe"
                            End If

                            Dim lUpdateOK As Boolean = False
                            Dim cUpdateError As String = ""

                            Dim oExeInfo As New FileInfo(cMacchina & "\" & cExePath)
                            If oExeInfo.Exists Then

                                Try
                                    Dim oProcess As New Process
                                    oProcess.StartInfo.WorkingDirectory = oExeInfo.DirectoryName
                                    oProcess.StartInfo.FileName = oExeInfo.FullName.Replace("\"c, Path.DirectorySeparatorChar)
                                    oProcess.StartInfo.Arguments = cParameters2

                                    System.GC.Collect()

                                    oProcess.Start()
                                    oProcess.WaitForExit()

                                Catch ex As Exception

                                End Try


                                ' The update counts as successful when any line of the result file
                                ' is exactly OK. Otherwise all lines are joined with line breaks
                                ' into the error text, and a missing file gives the no-response
                                ' message.
                                If System.IO.File.Exists(cFileDetect) Then
                                    Dim aLines As String() = System.IO.File.ReadAllLines(cFileDetect)
                                    For Each cLine As String In aLines
                                        If cLine = "OK" Then
                                            lUpdateOK = True
                                            Exit For
                                        Else
                                            If cUpdateError.Trim = "" Then
                                                cUpdateError = cLine
                                            Else
                                                cUpdateError = cUpdateError & vbCrLf & cLine
                                            End If

                                        End If
                                    Next
                                Else
                                    cUpdateError = "PROCESSO DI AGGIORNAMENTO NEL DATABASE SENZA RISCONTRO."
                                End If
                            Else
                                cUpdateError = "PROCESSO DI AGGIORNAMENTO NEL DATABASE NON TROVATO" & vbCrLf & cMacchina & "\" & cExePath
                            End If

                            ' On failure the RESTART: target is cleared when it ends with the
                            ' application name (case-sensitive), so Main does not restart that
                            ' application. The error form then blocks until it is closed.
                            If Not lUpdateOK Then

                                If cResturtAfterCopy.EndsWith(cAppNameUpdates) Then
                                    cResturtAfterCopy = ""
                                End If

                                Dim fErrore As New frmErrorMessage("Errore durante l'aggiornamento nel database" & vbCrLf & _
                                                                   "per questa postazione" & vbCrLf & _
                                                                   "Sistema     : " & cSystemBit & "bit" & vbCrLf & _
                                                                   "Client DB   : " & cClientBit & "bit" & vbCrLf & _
                                                                   "IdPostazione: " & nIdPostazioneUpdates & vbCrLf & _
                                                                   "Applicazione: " & cAppNameUpdates & vbCrLf & _
                                                                   "Versione    : " & cVersionDetect & vbCrLf & _
                                                                   "Dettagli    : " & vbCrLf & cUpdateError)
                                fErrore.ShowDialog()
                                fErrore.Close()
                                fErrore.Dispose()
                            End If

                            ' Only a 64-bit system with a 32-bit client triggers conversion with
                            ' /32BIT+. If EvZipperCorFlagsSettings.txt exists in this tool's
                            ' folder, each of its lines names an executable under DestinationPath,
                            ' converted one at a time. Otherwise the whole DestinationPath folder
                            ' is passed. Any exception in this step is swallowed.
                            If cSystemBit <> "32" OrElse cClientBit <> "32" Then

                                If cSystemBit = "64" AndAlso cClientBit = "32" Then

                                    RaiseProgress("Conversione CorFlags...", 0, 0)

                                    If System.IO.File.Exists(cMacchina & "\EvZipperCorFlagsSettings.txt") Then

                                        For Each cExe As String In System.IO.File.ReadAllLines(cMacchina & "\EvZipperCorFlagsSettings.txt")

                                            Dim cExeCopiato As String = ""
                                            ' DestinationPath is the DEST: value as given, not the
                                            ' local copy with the added backslash, so a separator
                                            ' is added here when needed.
                                            If DestinationPath.Trim.EndsWith("\") Then
                                                cExeCopiato = DestinationPath & cExe
                                            Else
                                                cExeCopiato = DestinationPath & "\" & cExe
                                            End If

                                            Dim fConvertTo32bit As New WAppIsOs64bit.frmConvertTo32bit(New String() {"FILE=" & cExeCopiato, "/32BIT+"})
                                            fConvertTo32bit.TopMost = True
                                            fConvertTo32bit.ShowDialog()
                                            fConvertTo32bit.Close()
                                            fConvertTo32bit.Dispose()

                                        Next

                                    Else

                                        Dim fConvertTo32bit As New WAppIsOs64bit.frmConvertTo32bit(New String() {"PATH=" & DestinationPath, "/32BIT+"})
                                        fConvertTo32bit.TopMost = True
                                        fConvertTo32bit.ShowDialog()
                                        fConvertTo32bit.Close()
                                        fConvertTo32bit.Dispose()

                                    End If

                                    System.GC.Collect()

                                ElseIf cSystemBit = "64" AndAlso cClientBit = "64" Then

                                End If
                            End If

                        Catch ex As Exception

                        End Try
                    End If

                End If

            End If

            RaiseProgress("Termine operazioni...", 9, 10)

        End If

        ' This final message and the Return run whether or not anything was copied.
        RaiseProgress("Processo terminato. Riavviare l'applicazione se non parte automaticamente alla chiusura di questa finestra.", 10, 10)

        Return Result

    End Function

    ''' <summary>
    ''' Checks that an archive entry name stays inside the current directory once it is resolved.
    ''' The base gets a trailing separator so a sibling such as C:\work2 does not pass as inside
    ''' C:\work. Path.Combine returns a rooted entry name unchanged, so absolute names fail the
    ''' test. The comparison ignores case.
    ''' </summary>
    Private Function IsInsideCurrentDirectory(cEntryName As String) As Boolean

        Dim cBase As String = Path.GetFullPath(Directory.GetCurrentDirectory())
        If Not cBase.EndsWith(Path.DirectorySeparatorChar.ToString) Then
            cBase = cBase & Path.DirectorySeparatorChar
        End If
        Dim cFull As String = Path.GetFullPath(Path.Combine(cBase, cEntryName))
        Return cFull.StartsWith(cBase, StringComparison.OrdinalIgnoreCase)

    End Function

    '===========================================================================
    ' Craft a new zip file with compression, given a collection of existing file names
    '===========================================================================
    Public Sub ZipFiles(cFileZip As String, ByVal FileItems As SortedList)

        ' Writes each path in FileItems, in key order, as one entry named by the path string
        ' exactly as given. With Main's integer keys, the archive follows the FILE: order.
        RaiseProgress("Compressione...", 0, 0)
        RaiseProgress(" " & cFileZip, 0, 0)

        Dim zipFile As ZipOutputStream = Nothing

        Try
            RaiseProgress("Creazione file zip...", 0, 0)

            zipFile = New ZipOutputStream(File.Create(cFileZip))
            ' Level 9 is the highest compression on SharpZipLib's 0 to 9 scale.
            zipFile.SetLevel(9)

            ' New Byte(4096) gives 4097 bytes, and this one buffer is reused for every file
            ' copied.
            Dim buffer As Byte() = New Byte(4096) {}
            Dim nIndex As Long = 0

            For Each item As DictionaryEntry In FileItems

                nIndex += 1
                Dim cFile As String = item.Value.ToString
                Dim oinfoFile As New FileInfo(cFile)
                Dim cNomeFile As String = cFile

                RaiseProgress("Compressione del file " & nIndex.ToString & " di " & FileItems.Count.ToString & " " & cNomeFile, 0, 0)

                Dim fs As FileStream = Nothing

                ' A file that cannot be read is reported and skipped, and the archive goes on with
                ' the next file. Its stream is always closed.
                Try

                    fs = File.OpenRead(cFile)

                    Dim entry As ZipEntry = New ZipEntry(cNomeFile)

                    ' Setting Size before PutNextEntry records the uncompressed length in the
                    ' entry header.
                    entry.Size = fs.Length
                    zipFile.PutNextEntry(entry)
                    StreamUtils.Copy(fs, zipFile, buffer)

                Catch ex As Exception
                    RaiseProgress("Error " & ex.ToString, 0, 0)
                Finally
                    If fs IsNot Nothing Then fs.Close()
                End Try
            Next

            ' Finish writes the archive's central directory. The Close in Finally then releases
            ' the output file, even after an error.
            zipFile.Finish()

        Catch ex As Exception

            RaiseProgress("Errore " & ex.ToString, 0, 0)
        Finally
            If zipFile IsNot Nothing Then zipFile.Close()
        End Try
    End Sub

End Module
