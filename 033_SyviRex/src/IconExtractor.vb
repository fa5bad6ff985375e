' Walks a folder tree breadth-first and saves each icon found in files matching the filter
' patterns as numbered .ico files in a destination folder, optionally skipping icons whose bytes
' match ones already saved. The constructor prepares the destination and the first free file
' number. ExtractIcons then visits the folders and calls ExtractIconsFromFile for each matching
' file, which counts its icons with GetNumberOfIcons and serialises each one through the parent
' form's Icon. The sorted list ar, keyed by the Base64 text of the icon bytes, is the shared state
' for duplicate detection, and LoadCurrentIcons fills it first when checking is on.
' ExtractIconFromOneFile is a separate path that shows a modal picker for the icons of a single
' file.
Imports System.IO
Public Class IconExtractor

    ''' <summary>
    ''' Next candidate output number; each saved icon goes to destinationFolder &amp; intIconNumber
    ''' &amp; ".ico".
    ''' </summary>
    Private intIconNumber As Long = 0
    ''' <summary>
    ''' Number of icons saved in this run, reported through the events.
    ''' </summary>
    Private intIconCount As Long = 0
    Private destinationFolder As String = ""
    Private blnCheckForDupes As Boolean
    Private strCurrentFolder As String
    Private strCurrentFile As String
    ''' <summary>
    ''' intFolderX and intFolderY hold the index of the folder being visited and the number of
    ''' folders queued so far, and are passed out as progress.
    ''' </summary>
    Private intFolderX As Integer
    Private intFolderY As Integer
    Private strFilterAr() As String

    ''' <summary>
    ''' Keys are the Base64 text of an icon's saved bytes. SortedList.Add throws on a repeated key,
    ''' and the callers catch that to drop repeats.
    ''' </summary>
    Private ar As New SortedList
    Private frmParent As Form
    Private appIcon As Icon
#Region "WinAPI Consts and Imports"

#Region "Imports"

    Public Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As Integer, ByRef phiconSmall As Integer, ByVal nIcons As Integer) As Integer

    Public Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As Integer) As Integer

    Public Declare Function GetStockObject Lib "gdi32.dll" (ByVal nIndex As Integer) As Integer

    Public Declare Function DrawIconEx Lib "user32.dll" (ByVal hdc As Integer, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal hIcon As Integer, ByVal cxWidth As Integer, ByVal cyWidth As Integer, ByVal istepIfAniCur As Integer, ByVal hbrFlickerFreeDraw As Integer, ByVal diFlags As Integer) As Integer

    Public Declare Function ExtractIcon Lib "shell32.dll" Alias "ExtractIconA" (ByVal hInst As Integer, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As Integer
#End Region

#End Region

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Throws ArgumentException when dFolder can't be created; otherwise the folder exists once
    ''' this returns. The Icon of fHandle is borrowed during extraction and set back to hIcon
    ''' afterwards.
    ''' </summary>
    Public Sub New(ByRef fHandle As Form, ByVal folderPath As String, ByVal dFolder As String, ByRef hIcon As Icon, ByVal checkForDupes As Boolean, ByVal filter As String())

        'just check if it is a valid destination folder.
        Try
            If Not Directory.Exists(dFolder) Then
                Directory.CreateDirectory(dFolder)
            End If
        Catch ex As Exception
            Throw New ArgumentException("The folder specified could not be found or created.")

        End Try

        'just a dummy entry so that we can use it with the Contains Method. 
        ar.Add("blah", 0)

        'lets fix the path for later use.
        If Right(dFolder, 1) = "\" Or Right(dFolder, 1) = "/" Then
            destinationFolder = dFolder
        Else
            destinationFolder = dFolder & "\"
        End If

        ' Skips numbers already in use: with 0.ico and 1.ico present, intIconNumber starts at 2.
        Do While File.Exists(destinationFolder & intIconNumber & ".ico")
            intIconNumber += 1
        Loop

        appIcon = hIcon
        blnCheckForDupes = checkForDupes
        strFilterAr = filter
        strCurrentFolder = folderPath
        frmParent = fHandle
    End Sub

#Region "Tricky stuff"

    '----------------------
    ' This returns how many icons a file has
    '----------------------
    Public Function GetNumberOfIcons(ByVal fl As String) As Integer
        ' Stays 0 if the call throws, so the callers' loops run no iterations.
        Dim intFileIcons As Integer

        Try
            Dim num As Integer = -1, large As Integer = 0, small As Integer = 0
            ' An index of -1 with zero icons requested makes ExtractIconEx return the file's icon
            ' count instead of extracting anything.
            intFileIcons = ExtractIconEx(fl, num, large, small, 0)
        Catch ex As Exception
        End Try
        Return intFileIcons
    End Function

    '----------------------
    ' Lets the user pick one of the icons contained in the given file.
    '----------------------
    Public Function ExtractIconFromOneFile(ByVal cFile As String) As Icon

        Dim oFile As New FileInfo(cFile)
        Dim num As Integer = GetNumberOfIcons(oFile.FullName)
        Dim index, h As Integer
        Dim ico As Icon
        Dim ret As Icon = Nothing

        index = 0
        Dim frmTemp As New Form
        Dim cmdCancel As New Button
        Dim srrIcons As New Collection

        frmTemp.Text = "Selezione icona"
        frmTemp.StartPosition = FormStartPosition.CenterScreen
        frmTemp.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow

        cmdCancel.Text = "Annulla"
        cmdCancel.Dock = DockStyle.Bottom

        Dim pnl As Panel

        pnl = New Panel
        pnl.Dock = DockStyle.Fill
        pnl.AutoScroll = True


        frmTemp.Controls.Add(cmdCancel)
        cmdCancel.BringToFront()
        frmTemp.CancelButton = cmdCancel
        frmTemp.Controls.Add(pnl)
        pnl.BringToFront()

        Dim pic As PictureBox

        ' Indexes run up to num - 1. An index whose handle isn't positive gets no picture, so the
        ' picker can show fewer than num icons.
        For index = 0 To num - 1
            h = ExtractIcon(frmTemp.Handle.ToInt32, oFile.FullName, index)

            If h > 0 Then

                ico = Icon.FromHandle(New IntPtr(h))

                pic = New PictureBox
                pic.SizeMode = PictureBoxSizeMode.AutoSize
                pic.Image = ico.ToBitmap
                pic.MaximumSize = pic.Size
                pic.MinimumSize = pic.Size
                pic.Dock = DockStyle.Top
                pic.Tag = index.ToString
                ' The same index string links the picture's Tag to its icon in the collection that
                ' ClickImage reads through the form's Tag.
                srrIcons.Add(ico, index.ToString)
                AddHandler pic.MouseClick, AddressOf ClickImage
                pnl.Controls.Add(pic)
                pic.BringToFront()

            End If

        Next

        frmTemp.Tag = srrIcons


        ' Cancel or closing the window gives a result other than OK, and ret stays Nothing.
        If frmTemp.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' ClickImage put the chosen icon on the form. It is cloned because every extracted
            ' handle, including the selected one, is destroyed just below.
            ret = CType(frmTemp.Icon.Clone, Icon)
            frmTemp.Close()
        End If
        frmTemp.Dispose()
        For Each ico In srrIcons
            DestroyIcon(ico.Handle.ToInt32)
        Next

        Return ret

    End Function

    Private Sub ClickImage(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pic As PictureBox = CType(Sender, PictureBox)
        Dim pnl As Panel = pic.Parent
        Dim frm As Form = pnl.FindForm
        ' pic.Tag holds the icon index as a string, the same key used when the collection was
        ' filled.
        frm.Icon = CType(CType(frm.Tag, Collection)(pic.Tag), Icon)
        ' Setting DialogResult ends the modal ShowDialog in ExtractIconFromOneFile.
        frm.DialogResult = Windows.Forms.DialogResult.OK
        'just get the tag from the stupid pic
    End Sub
#End Region

    '----------------------
    ' This extracts the icons from the given file
    '----------------------
    Private Sub ExtractIconsFromFile(ByVal f As IO.FileInfo)

        Dim num As Integer = GetNumberOfIcons(f.FullName)
        Dim intLpsBufHandle As Integer
        Dim index As Integer
        Dim b As Byte()

        For index = 0 To num - 1

            intLpsBufHandle = ExtractIcon(frmParent.Handle.ToInt32, f.FullName, index)

            If intLpsBufHandle > 0 Then

                Dim ms As New IO.MemoryStream
                Dim blnGoodIcon As Boolean
                ' The icon is passed through the parent form's Icon so that Icon.Save can write
                ' its bytes. DoEvents lets the form repaint while it shows the icon briefly, and
                ' appIcon is put back right after.
                frmParent.Icon = Icon.FromHandle(New IntPtr(intLpsBufHandle))
                Application.DoEvents()

                frmParent.Icon.Save(ms)
                frmParent.Icon = appIcon
                ReDim b(ms.Length)
                ms.Position = 0
                ms.Read(b, 0, ms.Length)
                ms.Close()

                If Not blnCheckForDupes Then
                    blnGoodIcon = True
                ElseIf blnCheckForDupes Then
                    ' The event fires with searchingForDupes True before the lookup and False
                    ' after it, so listeners can show that the check is running.
                    RaiseEvent On_Progress(strCurrentFolder, strCurrentFile, True, intFolderX, intFolderY, intIconCount)
                    blnGoodIcon = Not IconExists(b)
                    RaiseEvent On_Progress(strCurrentFolder, strCurrentFile, Not True, intFolderX, intFolderY, intIconCount)
                End If

                If blnGoodIcon Then

                    Try
                        ' The key is added before the file is written. Even without duplicate
                        ' checking, bytes already seen in this run make Add throw, and the empty
                        ' Catch then drops that icon with no file written and no count change.
                        ar.Add(Convert.ToBase64String(b), intIconNumber)
                        ' Probes again for a free number in case files appeared after the
                        ' constructor ran.
                        Do While File.Exists(destinationFolder & intIconNumber & ".ico")
                            intIconNumber += 1
                        Loop

                        ' CreateNew throws if the name is already taken. That icon is then
                        ' skipped, but its key stays in ar.
                        Dim fs As New IO.FileStream(destinationFolder & intIconNumber & ".ico", FileMode.CreateNew)
                        fs.Write(b, 0, b.Length)
                        fs.Close()
                        intIconNumber += 1
                        intIconCount += 1
                        RaiseEvent On_Progress(strCurrentFolder, strCurrentFile, Not True, intFolderX, intFolderY, intIconCount)
                    Catch ex As Exception
                    End Try
                End If


            End If

            ' Runs for every index, including those whose handle was not positive.
            DestroyIcon(intLpsBufHandle)
        Next

    End Sub

    '----------------------
    ' This returns true if the icon provided already exists.
    '----------------------
    Private Function IconExists(ByVal b As Byte()) As Boolean
        'check if we already have this icon

        Dim s As String = Convert.ToBase64String(b)
        Dim Key As Object
        ' Linear scan over the keys, comparing Base64 strings exactly.
        For Each Key In ar.Keys
            If CStr(Key) = s Then
                Return True
            End If
        Next
        Return False
    End Function

    '----------------------
    ' If we are checking for duplicates, this function will load the provided
    ' icons found in the destination folder into the collection.
    '----------------------
    Private Sub LoadCurrentIcons()
        Dim di As New DirectoryInfo(destinationFolder)
        Dim fi() As FileInfo = di.GetFiles("*.ico")
        Dim fiSingle As FileInfo
        ' Serves both as the progress position for LoadingCurrentIcons and as the value stored
        ' with each key.
        Dim intCounter As Integer = 1
        Dim b As Byte()
        Dim br As BinaryReader
        Dim fs As FileStream

        For Each fiSingle In fi
            RaiseEvent LoadingCurrentIcons(intCounter, fi.Length)

            Try
                fs = New FileStream(fiSingle.FullName, FileMode.Open)
                br = New BinaryReader(fs)
                ' Reads the whole file and keys it the same way as new icons, so an existing file
                ' matches a newly extracted icon only when their bytes are identical.
                b = br.ReadBytes(fs.Length)
                fs.Close()

                Try
                    ' Files with identical content make Add throw; only the first is kept, and the
                    ' counter still advances.
                    ar.Add(Convert.ToBase64String(b), intCounter)
                Catch ex As Exception
                End Try
                ' The counter advances only after a successful read, so an unreadable file makes
                ' the next event report the same position again.
                intCounter += 1

            Catch ex As Exception
            End Try

        Next

    End Sub

    '----------------------
    ' Okay, extract all the icons from within the folder
    '----------------------
    Public Sub ExtractIcons()

        ' Index into aFolders of the folder being visited.
        Dim intCurrentFolder As Integer = 0
        ' aFolders is a queue for a breadth-first walk. Subfolders are appended as each folder is
        ' visited, and the loop ends once every queued folder is processed.
        Dim aFolders As New ArrayList
        Dim lstPics As New ArrayList
        Dim di As DirectoryInfo
        aFolders.Add(strCurrentFolder)

        'Only load them if we are actually going to check for duplicates
        If blnCheckForDupes Then
            ' Must run before the walk so that icons saved in earlier runs count as duplicates.
            LoadCurrentIcons()
        End If
        ' The loop ends when the index catches up with the list, which keeps growing as subfolders
        ' are appended.
        Do While intCurrentFolder <> aFolders.Count

            intFolderX = intCurrentFolder
            intFolderY = aFolders.Count
            RaiseEvent On_Progress(strCurrentFolder, strCurrentFile, Not True, intFolderX, intFolderY, intIconCount)

            Try
                'first, we add the dirs to the arraylist.
                Dim aSubFolders() As String = System.IO.Directory.GetDirectories(aFolders(intCurrentFolder))
                ' If GetDirectories throws (for example, on access denied), the Catch skips this
                ' folder entirely, so neither its files nor its subfolders are visited.
                aFolders.AddRange(aSubFolders)

                di = New IO.DirectoryInfo(aFolders(intCurrentFolder))
                strCurrentFolder = di.FullName
                'IMPORTANT: we must ignore the destination folder, or it will start reading all
                'the icons as "new images", and the whole thing falls apart.
                Dim blnSkipFolder As Boolean
                ' Both sides are lowercased and compared with a trailing separator, because
                ' destinationFolder always ends in one.
                If Right(strCurrentFolder, 1) = "\" Or Right(strCurrentFolder, 1) = "/" Then
                    blnSkipFolder = strCurrentFolder.ToLower = destinationFolder.ToLower()
                Else
                    blnSkipFolder = (di.FullName & "\").ToLower = destinationFolder.ToLower
                End If

                'second, we ignore the recycler directory
                If Not blnSkipFolder AndAlso di.FullName.ToLower.IndexOf("recycler") > -1 Then blnSkipFolder = True

                ' Paths that contain "recycler" anywhere, in any case, are skipped along with the
                ' destination folder.
                If Not blnSkipFolder Then
                    Dim strFilter As String
                    RaiseEvent On_Progress(strCurrentFolder, "", Not True, intFolderX, intFolderY, intIconCount)

                    ' Each pattern runs separately, so a file matching two patterns is processed
                    ' twice. Its icons then collide in ar and are not saved again.
                    For Each strFilter In strFilterAr
                        Dim ff As FileInfo()
                        ff = di.GetFiles(strFilter)
                        Dim fInfo As FileInfo

                        For Each fInfo In ff
                            RaiseEvent On_Progress(strCurrentFolder, fInfo.Name, Not True, intFolderX, intFolderY, intIconCount)
                            'ok, we are in a folder, in a subfolder. let us extract the icons from each
                            'file matching the filters.
                            ExtractIconsFromFile(fInfo)
                        Next
                    Next
                End If
            Catch ex As Exception
            End Try
            ' Sits outside the Try, so a folder that fails still moves the walk forward.
            intCurrentFolder += 1

        Loop

        RaiseEvent On_Complete(intIconCount)

    End Sub

#Region "API Calls and Events"

    ''' <summary>
    ''' searchingForDupes is True only around a duplicate lookup. folderX and folderY are the
    ''' visited index and the queued count, and totalIconsFound is the number of icons saved so far.
    ''' </summary>
    Event On_Progress(ByVal folder As String, ByVal file As String, ByVal searchingForDupes As Boolean, _
                    ByVal folderX As Integer, ByVal folderY As Integer, ByVal totalIconsFound As Integer)
    Event On_Complete(ByVal totalIconsFound As Integer)
    Event LoadingCurrentIcons(ByVal current As Integer, ByVal total As Integer)

#End Region


End Class
