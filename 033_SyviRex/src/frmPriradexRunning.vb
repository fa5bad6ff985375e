' A window that starts and watches a set of external programs and plug-in tasks. It also edits
' that set, with their restart flags, schedules and checked connections, in a text settings file
' in the application folder. LoadRunners rebuilds the Runners collection and both list views from
' that file and from the DLLs found there. SaveRunners writes the list views back, so edits are
' saved and then reloaded. In run mode a ten-second timer calls StartEsecuzione once, which starts
' unscheduled runners and hands scheduled ones to TimerPianifica. RunnersPianificati is shared
' between that timer and the monitor events, so a scheduled runner is not started again while it
' runs.
Imports System.IO

Public Class frmPriradexRunning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilt from scratch by every LoadRunners call. StartEsecuzione, TimerPianifica_Tick and
    ''' SetInConfigurazione all read it, so they act on the runners of the last load.
    ''' </summary>
    Private Runners As New Collection
    ''' <summary>
    ''' Keys are runner names of scheduled runners currently started. TimerPianifica_Tick skips any
    ''' name present, and the stop, pause and exit handlers remove it so the next due event can
    ''' start the runner again.
    ''' </summary>
    Private RunnersPianificati As New Collection
    Public oTrayIcon As New TrayIcon
    Public FirstTime As Boolean = False
    ''' <summary>
    ''' Chosen by the caller of the constructor; the Load handler uses it to open either the
    ''' configuration panel or the run countdown.
    ''' </summary>
    Private OnlyConfig As Boolean = False

    Public Sub New(ByVal lOnlyConfig As Boolean)
        InitializeComponent()
        oTrayIcon.ApplyNewIcon(Me.Icon, "Run Applicazioni Priradex Server.")
        Me.OnlyConfig = lOnlyConfig
    End Sub

    ''' <summary>
    ''' Places the window in the top-right corner of the primary screen's working area.
    ''' TimerWaitToStart gets a 10-second interval here, before either mode can start it.
    ''' </summary>
    Private Sub frmPriradexRunning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
        Me.TimerWaitToStart.Interval = 10000
        Me.FirstTime = True

        If Me.OnlyConfig Then
            SetInConfigurazione()
        Else
            SetInEsecuzione()
        End If

    End Sub
    ''' <summary>
    ''' Saves the current location in the tray icon object and then moves the window off-screen
    ''' rather than hiding it. For a 388 by 392 window, Left becomes -488 and Top becomes -492.
    ''' </summary>
    Private Sub ToTrayIcon()
        Me.WindowState = FormWindowState.Normal
        Me.oTrayIcon.oForm = Me
        Me.oTrayIcon.oIcon.Icon = Me.Icon
        Me.oTrayIcon.oIcon.Visible = True
        Me.oTrayIcon.FormLocation = New Point()
        Me.oTrayIcon.FormLocation.X = Me.Location.X
        Me.oTrayIcon.FormLocation.Y = Me.Location.Y

        Me.Left = 0 - (Me.Width + 100)
        Me.Top = 0 - (Me.Height + 100)
    End Sub
    ''' <summary>
    ''' Collapses the configuration panel and shows only a waiting label. The actual start happens
    ''' on the first TimerWaitToStart tick, 10 seconds later.
    ''' </summary>
    Private Sub SetInEsecuzione()
        Dim oLabelMessagePartenza As New Label

        Me.SplitContainer.Panel2Collapsed = True
        Me.SplitContainer.Panel1Collapsed = False

        Me.Size = New Size(388, 392)

        Me.PanelProcessi.Controls.Clear()

        oLabelMessagePartenza.Text = "L'esecuzione partirà tra qualche secondo..."
        oLabelMessagePartenza.Dock = DockStyle.Fill
        oLabelMessagePartenza.TextAlign = ContentAlignment.MiddleCenter
        Me.PanelProcessi.Controls.Add(oLabelMessagePartenza)
        oLabelMessagePartenza.BringToFront()
        Me.TimerWaitToStart.Start()
    End Sub
    Private Sub StartEsecuzione()
        ' Set when at least one runner has a non-zero schedule id; it decides whether
        ' TimerPianifica runs.
        Dim lAllContolled As Boolean = False
        Dim ousrItem As usrMonitorProcess
        Dim oControl As Object
        Dim oRunner As clsRunner

        ' Detaches the handlers of the monitors from a previous run before they are discarded. The
        ' cast fails for other controls, such as the waiting label, and the Try simply skips them.
        For Each oControl In Me.PanelProcessi.Controls
            Try
                ousrItem = oControl

                RemoveHandler ousrItem.MonitorRunnerStarted, AddressOf Me.CaptureRunnerStarted
                RemoveHandler ousrItem.MonitorRunnerStopped, AddressOf Me.CaptureRunnerStopped
                RemoveHandler ousrItem.MonitorRunnerPause, AddressOf Me.CaptureRunnerPaused
                RemoveHandler ousrItem.MonitorRunnerExited, AddressOf Me.CaptureRunnerExited
                RemoveHandler ousrItem.MonitorRunnerChecked, AddressOf Me.CaptureRunnerChecked
            Catch ex As Exception
                'Niente da fare, pulisco prima
            End Try
        Next

        Me.PanelProcessi.Controls.Clear()

        ' Reloads from the settings file, so the runners started are those last saved, not unsaved
        ' list edits.
        LoadRunners()
        For Each oRunner In Me.Runners
            ousrItem = New usrMonitorProcess
            ousrItem.Runner = oRunner
            ousrItem.Dock = DockStyle.Top

            AddHandler ousrItem.MonitorRunnerStarted, AddressOf Me.CaptureRunnerStarted
            AddHandler ousrItem.MonitorRunnerStopped, AddressOf Me.CaptureRunnerStopped
            AddHandler ousrItem.MonitorRunnerPause, AddressOf Me.CaptureRunnerPaused
            AddHandler ousrItem.MonitorRunnerExited, AddressOf Me.CaptureRunnerExited
            AddHandler ousrItem.MonitorRunnerChecked, AddressOf Me.CaptureRunnerChecked


            Me.PanelProcessi.Controls.Add(ousrItem)
            ousrItem.BringToFront()
            ' Id 0 means unscheduled, so the runner starts now. Any other id leaves the start to
            ' TimerPianifica_Tick. That timer also needs a loaded schedule, so a runner whose
            ' schedule failed to load is not started by either path.
            If ousrItem.Runner.IdPianifica = 0 Then
                ousrItem.Runner.Run()
            Else
                lAllContolled = True
            End If
        Next

        ' Blocks the UI thread for three seconds before the window moves off-screen.
        System.Threading.Thread.Sleep(3000)
        ToTrayIcon()

        If lAllContolled Then
            Me.TimerPianifica.Enabled = True
            Me.TimerPianifica.Start()
        Else
            Me.TimerPianifica.Stop()
            Me.TimerPianifica.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Adding the name even on a manual start keeps TimerPianifica_Tick from starting the same
    ''' scheduled runner twice. The Contains check is needed because adding an existing key to a
    ''' Collection throws.
    ''' </summary>
    Private Sub CaptureRunnerStarted(ByVal oMonitor As usrMonitorProcess)
        If Not oMonitor.Runner Is Nothing AndAlso Not oMonitor.Runner.Pianifica Is Nothing Then
            If Not Me.RunnersPianificati.Contains(oMonitor.Runner.Name) Then
                Me.RunnersPianificati.Add(oMonitor.Runner.Name, oMonitor.Runner.Name)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removing the name lets the next schedule event start the runner again; unscheduled runners
    ''' are ignored.
    ''' </summary>
    Private Sub CaptureRunnerStopped(ByVal oMonitor As usrMonitorProcess)
        If Not oMonitor.Runner Is Nothing AndAlso Not oMonitor.Runner.Pianifica Is Nothing Then
            If Me.RunnersPianificati.Contains(oMonitor.Runner.Name) Then
                Me.RunnersPianificati.Remove(oMonitor.Runner.Name)
            End If
        End If
    End Sub
    Private Sub CaptureRunnerPaused(ByVal oMonitor As usrMonitorProcess)
        If Not oMonitor.Runner Is Nothing AndAlso Not oMonitor.Runner.Pianifica Is Nothing Then
            If Me.RunnersPianificati.Contains(oMonitor.Runner.Name) Then
                Me.RunnersPianificati.Remove(oMonitor.Runner.Name)
            End If
        End If
    End Sub
    Private Sub CaptureRunnerExited(ByVal oMonitor As usrMonitorProcess)
        If Not oMonitor.Runner Is Nothing AndAlso Not oMonitor.Runner.Pianifica Is Nothing Then
            If Me.RunnersPianificati.Contains(oMonitor.Runner.Name) Then
                Me.RunnersPianificati.Remove(oMonitor.Runner.Name)
            End If
        End If
    End Sub
    Private Sub CaptureRunnerChecked(ByVal oMonitor As usrMonitorProcess)

    End Sub
    ''' <summary>
    ''' Stops both timers so nothing is started while the list is edited. Then it asks each loaded
    ''' runner to pause and reloads the lists from the file.
    ''' </summary>
    Private Sub SetInConfigurazione()
        Dim oRunner As clsRunner
        Me.TimerWaitToStart.Stop()
        Me.TimerWaitToStart.Enabled = False
        Me.TimerPianifica.Stop()
        Me.TimerPianifica.Enabled = False

        'Richiede di mettere in pausa tutti i processi attivi
        For Each oRunner In Me.Runners
            oRunner.ProcessPause = True
        Next

        For Each oRunner In Me.Runners
            oRunner = Nothing
        Next

        'Permette l'aggiunta e la cancellazione di applicazioni da eseguire

        Me.SplitContainer.Panel2Collapsed = False
        Me.SplitContainer.Panel1Collapsed = True

        ' Same size as run mode; only the visible panel changes.
        Me.Size = New Size(388, 392)

        LoadRunners()
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        SetInConfigurazione()
    End Sub

    Private Sub btnEsecuzione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsecuzione.Click
        ' Saves before starting because StartEsecuzione reloads the runners from the file rather
        ' than from the list view.
        SaveRunners()
        TimerWaitToStart.Start()
        SetInEsecuzione()
    End Sub

    ''' <summary>
    ''' Settings file lines: "command|name|ABILITATO|id" (another third field, an optional schedule
    ''' id) for programs, "TNS:name" for a checked connection, and "DLL:name#id" for a plug-in task's
    ''' schedule id.
    ''' Blank lines are skipped.
    ''' </summary>
    Private Sub LoadRunners()
        ' Runs in two passes. The first pass reads the settings file into program runners,
        ' connection check marks and a name-to-schedule map for plug-ins. The second pass creates
        ' one runner per plug-in type found in the DLLs and applies that map to it.
        Dim sType, Type, sNameSpace As String
        Dim oCol As Collection
        Dim oCols As Collection
        Dim oLocator As clsLibEvoTaskBase.clsInterfaceLocator

        ' Plug-in name to schedule id text, filled from DLL lines and used only in the second
        ' pass.
        Dim RunnersPianificatiConfig As New Collection
        ' Clearing this forgets which scheduled runners were started, so the timer may start them
        ' again.
        RunnersPianificati.Clear()

        Runners.Clear()
        ListViewProcess.Clear()
        ImageListApps.Images.Clear()
        ListViewTNS.Clear()
        ' Five fixed connection entries are always listed. A TNS line with no extra fields only
        ' checks one of them.
        ListViewTNS.Items.Add(New clsItemTns("CINEMA"))
        ListViewTNS.Items.Add(New clsItemTns("TEX"))
        ListViewTNS.Items.Add(New clsItemTns("SERVERX"))
        ListViewTNS.Items.Add(New clsItemTns("CONCESSION"))
        ListViewTNS.Items.Add(New clsItemTns("EVOLUTION"))

        If IO.File.Exists(ConfigFile) Then
            Dim MyRunnerLines() As String = IO.File.ReadAllLines(ConfigFile)
            Dim oIcon As Icon
            Dim MyIcon As String = ""

            Dim MyRunnerItems() As String
            Dim oRunner As clsRunner
            For Each MyRunnerLine As String In MyRunnerLines
                ' A program line needs at least three "|" fields; with fewer, reading field 2
                ' throws and the load stops. Example: "C:\App\Agent.exe -x|Agent|ABILITATO|0"
                ' gives command "C:\App\Agent.exe -x", name "Agent", restart on, schedule id 0.
                If MyRunnerLine.Trim <> "" And MyRunnerLine.Contains("|") And Not MyRunnerLine.StartsWith("TNS:") Then
                    MyRunnerItems = MyRunnerLine.Split("|")
                    oRunner = New clsRunner(MyRunnerItems(0), MyRunnerItems(1), MyRunnerItems(2) = "ABILITATO")
                    ' A fourth field is the program's schedule id, as SaveRunners writes it.
                    If MyRunnerItems.Length > 3 Then
                        oRunner.IdPianifica = CLng(MyRunnerItems(3))
                        oRunner.Pianifica = GetPianificazione(oRunner.IdPianifica)
                    End If
                    Runners.Add(oRunner)

                    ' The icon file is looked up by process name in the application folder, where
                    ' btnNew_Click writes it. Without it, the item is listed with no image.
                    MyIcon = MyApplicationPath & MyRunnerItems(1) & ".ico"
                    If IO.File.Exists(MyIcon) Then
                        oIcon = New Icon(MyIcon)
                        oRunner.Icon = oIcon
                        Me.ImageListApps.Images.Add(MyRunnerItems(1), oRunner.Icon)
                        Dim MyItem As New clsSingleItemRunner(oRunner)
                        MyItem.ImageKey = MyRunnerItems(1)
                        ' Key and index both point at the image just added.
                        MyItem.ImageIndex = ImageListApps.Images.Count - 1
                        ListViewProcess.Items.Add(MyItem)
                    Else
                        Dim MyItem As New clsSingleItemRunner(oRunner)
                        ListViewProcess.Items.Add(MyItem)
                    End If
                ElseIf MyRunnerLine.StartsWith("TNS:") Then
                    Dim lFound As Boolean = False
                    ' The whole value after the last colon is upper-cased and trimmed, so user and
                    ' password fields are also read back upper-cased. Example: "TNS:Cinema"
                    ' becomes "CINEMA" and checks that built-in entry.
                    Dim MyTns As String = MyRunnerLine.Substring(MyRunnerLine.LastIndexOf(":") + 1).ToUpper.Trim
                    If MyTns.Contains("|") Then
                        Dim MyUser As String = MyTns.Split("|")(0)
                        Dim MyPassWord As String = MyTns.Split("|")(1)
                        Dim MyTnsName As String = MyTns.Split("|")(2)
                        For Each oItemTns As clsItemTns In Me.ListViewTNS.Items
                            ' A stored name that matches an existing entry only checks that entry,
                            ' so the list holds no duplicate.
                            If oItemTns.Text.ToUpper.Trim = MyUser Then
                                oItemTns.Checked = True
                                lFound = True
                            End If
                        Next
                        If Not lFound Then
                            ' SaveRunners writes "TNS:name|user|password", so the three fields read
                            ' above are, in order, the name, the user and the password.
                            Me.ListViewTNS.Items.Add(New clsItemTns(MyUser, MyPassWord, MyTnsName))
                            ' Checks the entry just added, found by its name.
                            For Each oItemTns As clsItemTns In Me.ListViewTNS.Items
                                If oItemTns.Text.ToUpper.Trim = MyUser Then
                                    oItemTns.Checked = True

                                End If
                            Next
                        End If
                    Else
                        For Each oItemTns As clsItemTns In Me.ListViewTNS.Items
                            If oItemTns.Text.ToUpper.Trim = MyRunnerLine.Substring(MyRunnerLine.LastIndexOf(":") + 1).ToUpper.Trim Then
                                oItemTns.Checked = True

                            End If
                        Next

                    End If
                ElseIf MyRunnerLine.StartsWith("DLL:") And MyRunnerLine.Contains("#") Then
                    ' Example: "DLL:MyTask#5" becomes key "MyTask" with value "5". A second line
                    ' for the same name throws on Add.
                    MyRunnerItems = MyRunnerLine.Replace("DLL:", "").Split("#")
                    RunnersPianificatiConfig.Add(MyRunnerItems(1), MyRunnerItems(0))
                End If

            Next
        End If

        oLocator = New clsLibEvoTaskBase.clsInterfaceLocator
        ' Each result row is a 1-based Collection. Index 1 is read into Type, 2 is the full type
        ' name and 3 the namespace.
        oCols = oLocator.Search(GetType(clsLibEvoTaskBase.IEvoTaskBase), My.Application.Info.DirectoryPath, "*.dll", "")
        sType = ""
        sNameSpace = ""
        Type = ""
        Dim TypeName As Collection = New Collection
        Dim oTask As clsLibEvoTaskBase.IEvoTaskBase
        Dim oRunner1 As clsRunner

        For Each oCol In oCols
            sType = oCol(2)
            sNameSpace = oCol(3)
            Type = oCol(1)

            ' Deduplicates by full type name, so a type found more than once gets a single runner.
            If Not TypeName.Contains(sType) Then
                TypeName.Add(sType, sType)

                ' Passes only the class name after the last dot. For example, "Lib.Tasks.MyTask"
                ' becomes "MyTask".
                oTask = oLocator.GetOneAssembly(GetType(clsLibEvoTaskBase.IEvoTaskBase), sType.Substring(sType.LastIndexOf(".") + 1), My.Application.Info.DirectoryPath, "*.dll", sNameSpace)

                oRunner1 = New clsRunner(oTask)
                If RunnersPianificatiConfig.Contains(oRunner1.Name) Then
                    ' The stored value is the text from the DLL line, converted to Long on
                    ' assignment.
                    oRunner1.IdPianifica = RunnersPianificatiConfig.Item(oRunner1.Name)
                    oRunner1.Pianifica = GetPianificazione(oRunner1.IdPianifica)
                End If
                Runners.Add(oRunner1)

                'Icona
                Dim MyItem As New clsSingleItemRunner(oRunner1)
                ' Plug-in images are keyed by full type name, program images by process name.
                ImageListApps.Images.Add(sType, oRunner1.Icon)
                MyItem.ImageKey = sType
                MyItem.ImageIndex = ImageListApps.Images.Count - 1
                ListViewProcess.Items.Add(MyItem)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns Nothing when the id is zero or negative, when no connection was given, when it
    ''' cannot be opened, when the load reports failure, or on any exception. Callers treat Nothing
    ''' as "never due". A connection opened here is left open for later calls.
    ''' </summary>
    Private Function GetPianificazione(ByVal IdPianifica As Long) As IxroLio.clsPianificaGiorni
        Dim oPianificazione As IxroLio.clsPianificaGiorni = Nothing


        If IdPianifica > 0 Then
            Try
                If Not Me.ConnectionPianificazione Is Nothing Then
                    If Me.ConnectionPianificazione.State <> ConnectionState.Open Then
                        Me.ConnectionPianificazione.Open()
                    End If
                    If Me.ConnectionPianificazione.State = ConnectionState.Open Then
                        oPianificazione = New IxroLio.clsPianificaGiorni
                        If Not oPianificazione.LoadPianificazione(IdPianifica, Me.ConnectionPianificazione) Then
                            oPianificazione = Nothing
                        End If
                    End If
                End If
            Catch ex As Exception
                oPianificazione = Nothing
            End Try
        End If

        Return oPianificazione
    End Function
    Private Sub SaveRunners()
        Dim MyRunnerItems() As String
        Dim MyRunner As String = ""

        ' ReDim takes the upper bound, so there are Count + 1 slots. Programs fill slots 0 to
        ' Count - 1 by list position, and slot Count is the first connection slot.
        ReDim MyRunnerItems(ListViewProcess.Items.Count)
        Dim iPriradexProcesses As Long = ListViewProcess.Items.Count
        For Each oItem As clsSingleItemRunner In ListViewProcess.Items
            If Not oItem.Runner.EvoTaskBase Is Nothing Then
                MyRunner = ""
                ' Plug-ins keep only their name and schedule id; id 0 is written too and means
                ' unscheduled on load.
                MyRunner = "DLL:" & oItem.Runner.Name & "#" & oItem.Runner.IdPianifica.ToString

                MyRunnerItems(oItem.Index) = MyRunner
            Else
                MyRunner = ""
                ' The restart flag is written as ABILITATO or DISABILITATO, and LoadRunners tests
                ' only for ABILITATO.
                MyRunner = oItem.Runner.Command & "|" & oItem.Runner.Name & "|" & IIf(oItem.Runner.RestartWhenProcessDown, "ABILITATO", "DISABILITATO") & "|" & oItem.Runner.IdPianifica.ToString
                MyRunnerItems(oItem.Index) = MyRunner
            End If
        Next

        Dim oItemTns As clsItemTns
        For Each oItemTns In Me.ListViewTNS.Items
            If oItemTns.Checked Then
                ' An entry whose name, user and password are equal is written as its display text
                ' alone, the form matched against the fixed list on load. Any other entry is
                ' written as name, user and password.
                If oItemTns.TnsName = oItemTns.User AndAlso oItemTns.TnsName = oItemTns.Password Then
                    MyRunnerItems(iPriradexProcesses) = "TNS:" & oItemTns.Text
                Else
                    MyRunnerItems(iPriradexProcesses) = "TNS:" & oItemTns.TnsName & "|" & oItemTns.User & "|" & oItemTns.Password
                End If
                ' Each checked connection fills the current slot and then grows the array by one,
                ' so the last slot is always empty. Example: two programs and one checked
                ' connection give slots 0 to 3, with slot 3 written as a blank line, which
                ' LoadRunners skips.
                iPriradexProcesses += 1
                ReDim Preserve MyRunnerItems(iPriradexProcesses)
            End If
        Next
        IO.File.WriteAllLines(ConfigFile, MyRunnerItems)
    End Sub

    ''' <summary>
    ''' Ensures a trailing backslash so file names can be appended directly.
    ''' </summary>
    Public ReadOnly Property MyApplicationPath() As String
        Get
            Dim sPath As String = My.Application.Info.DirectoryPath.Trim
            If Not sPath.EndsWith("\") Then sPath &= "\"
            Return sPath
        End Get
    End Property
    ''' <summary>
    ''' Fixed settings file next to the executable, read by LoadRunners and written by SaveRunners.
    ''' </summary>
    Public ReadOnly Property ConfigFile() As String
        Get
            Dim sPath As String = My.Application.Info.DirectoryPath.Trim
            If Not sPath.EndsWith("\") Then sPath &= "\"
            sPath &= "syvirex.ini"
            Return sPath
        End Get
    End Property

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim sFilename As String = ""
        Dim sProcessName As String = ""
        Dim sParams As String = ""
        Me.OpenFileDialog.FileName = ""
        ' Adds a program in several steps. It picks the executable, extracts its icon, asks for a
        ' process name, optional parameters and the restart flag, and then saves and reloads.
        If Me.OpenFileDialog.ShowDialog = DialogResult.OK AndAlso Me.OpenFileDialog.FileName.Trim <> "" Then
            'Eseguibile
            sFilename = Me.OpenFileDialog.FileName.Trim

            'Icona eseguibile
            Dim oExtractor As IconExtractor
            Dim oIcon As System.Drawing.Icon = Nothing
            oExtractor = New IconExtractor
            oIcon = oExtractor.ExtractIconFromOneFile(sFilename)

            'Proprio Nome Applicazione
            If sFilename.Contains("\") Then
                sProcessName = sFilename.Substring(sFilename.LastIndexOf("\") + 1)
            Else
                sProcessName = sFilename
            End If

            ' Only all-lower or all-upper extensions are removed, wherever they appear in the
            ' name. "C:\Tools\Agent.exe" becomes "Agent", but "Agent.Exe" stays unchanged.
            sProcessName = sProcessName.Replace(".exe", "")
            sProcessName = sProcessName.Replace(".EXE", "")
            sProcessName = sProcessName.Replace(".com", "")
            sProcessName = sProcessName.Replace(".COM", "")
            sProcessName = sProcessName.Replace(".bat", "")
            sProcessName = sProcessName.Replace(".BAT", "")

            sProcessName = InputBox("Indicare il nome del processo:", "Nome processo", sProcessName)
            ' A cancelled or blank name adds nothing.
            If sProcessName.Trim <> "" Then
                If oIcon IsNot Nothing Then
                    Dim ms As New MemoryStream
                    Dim bmpBytes() As Byte, MyIconPath As String

                    oIcon.Save(ms)
                    ReDim bmpBytes(CInt(ms.Length) - 1)
                    ms.Position = 0
                    ms.Read(bmpBytes, 0, CInt(ms.Length))
                    ms.Close()

                    'Scrittura icona su file
                    MyIconPath = MyApplicationPath & sProcessName & ".ico"
                    ' The old icon is deleted first because FileMode.CreateNew throws when the
                    ' file already exists.
                    If IO.File.Exists(MyIconPath) Then IO.File.Delete(MyIconPath)

                    Dim fs As New FileStream(MyIconPath, FileMode.CreateNew)
                    fs.Write(bmpBytes, 0, bmpBytes.Length)
                    fs.Close()
                End If


                'Parametri esecuzione
                If MsgBox("Vuoi indicare alcuni parametri di esecuzione per l'applicazione scelta ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    sParams = InputBox("Indicare i parametri:", "Parametri", "")
                Else
                    sParams = ""
                End If

                Dim lAutoRestart As Boolean = (MsgBox("Il processo deve essere riavviato se si interrompe ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes)

                'Scritura su listview
                ListViewProcess.Items.Add(New clsSingleItemRunner(New clsRunner(sFilename & " " & sParams, sProcessName, lAutoRestart)))

                ' Saving and reloading gives the new entry its icon from the file just written.
                SaveRunners()
                LoadRunners()
            End If
        End If
    End Sub

    Private Sub ListViewProcess_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewProcess.SelectedIndexChanged
        If Not ListViewProcess.SelectedItems Is Nothing AndAlso ListViewProcess.SelectedItems.Count > 0 Then
            btnElimina.Enabled = True
        End If
    End Sub

    Private Sub btnElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElimina.Click
        If Not ListViewProcess.SelectedItems Is Nothing AndAlso ListViewProcess.SelectedItems.Count > 0 Then
            ' Removes only the first selected item, then saves and reloads so the list and the
            ' runners match the file.
            ListViewProcess.Items.RemoveAt(Me.ListViewProcess.SelectedIndices(0))
            SaveRunners()
            LoadRunners()
        End If
    End Sub

    Private Sub btnExitConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitConfig.Click
        Me.Close()
        End
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
        End
    End Sub

    Private Sub TimerWaitToStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerWaitToStart.Tick
        ' Stopped first so StartEsecuzione runs only once per countdown.
        Me.TimerWaitToStart.Stop()
        StartEsecuzione()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        ToTrayIcon()
    End Sub

    Private oConnectionPianificazione As Priradex.Data.IConnection
    ''' <summary>
    ''' Supplied from outside the form. While it is Nothing, no schedule is loaded and the schedule
    ''' and properties buttons do nothing.
    ''' </summary>
    Public Property ConnectionPianificazione() As Priradex.Data.IConnection
        Get
            Return oConnectionPianificazione
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnectionPianificazione = value
        End Set
    End Property
    Private Sub btnPianifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPianifica.Click
        If Not Me.ConnectionPianificazione Is Nothing AndAlso _
            Not ListViewProcess.SelectedItems Is Nothing AndAlso _
            ListViewProcess.SelectedItems.Count > 0 Then
            Dim oSelectedRunner As clsSingleItemRunner = Nothing
            Try
                ' A selected item of another class makes the cast throw, leaving Nothing and
                ' skipping the dialog.
                oSelectedRunner = ListViewProcess.SelectedItems(0)
            Catch ex As Exception
                'Niente
            End Try

            If Not oSelectedRunner Is Nothing AndAlso Not oSelectedRunner.Runner Is Nothing Then
                Dim oForm As New IxroLio.frmListPianificazioni(Me.ConnectionPianificazione)

                If oForm.ShowDialog = DialogResult.OK Then
                    ' Only the id is stored; the following save and reload fetch the schedule
                    ' itself through GetPianificazione.
                    oSelectedRunner.Runner.IdPianifica = oForm.Pianificazione.IdPianifica
                    SaveRunners()
                    LoadRunners()
                End If
            End If
        End If
    End Sub

    Private Sub TimerPianifica_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPianifica.Tick
        ' The timer is stopped while runners are checked and started, and restarted at the end, so
        ' ticks do not overlap.
        Me.TimerPianifica.Stop()
        Dim oRunner As clsRunner
        For Each oRunner In Me.Runners
            If oRunner.IdPianifica > 0 AndAlso Not oRunner.Pianifica Is Nothing Then
                Dim oEvents As Collection = oRunner.Pianifica.GetNow
                ' Runs only when the schedule reports events now and the runner is not already
                ' marked as started. Marking it before Run keeps later ticks from starting it
                ' again until a stop, pause or exit event clears the mark.
                If oEvents.Count > 0 AndAlso Not RunnersPianificati.Contains(oRunner.Name) Then
                    RunnersPianificati.Add(oRunner.Name, oRunner.Name)
                    oRunner.Run()
                End If
            End If
        Next
        TimerPianifica.Start()
    End Sub

    Private Sub btnProprieta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProprieta.Click
        If Not Me.ConnectionPianificazione Is Nothing AndAlso _
            Not ListViewProcess.SelectedItems Is Nothing AndAlso _
            ListViewProcess.SelectedItems.Count > 0 Then
            Dim oSelectedRunner As clsSingleItemRunner = Nothing
            Try
                oSelectedRunner = ListViewProcess.SelectedItems(0)
            Catch ex As Exception
                'Niente
            End Try

            ' Only plug-in tasks have their own configuration. A True result from ConfigureTask
            ' triggers save and reload.
            If Not oSelectedRunner Is Nothing AndAlso Not oSelectedRunner.Runner Is Nothing AndAlso Not oSelectedRunner.Runner.EvoTaskBase Is Nothing Then
                If oSelectedRunner.Runner.EvoTaskBase.ConfigureTask Then
                    SaveRunners()
                    LoadRunners()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right click asks for name, user and password, and all three must be non-blank. The new
    ''' entry is written to the file only once checked and only when SaveRunners next runs.
    ''' </summary>
    Private Sub ListViewTNS_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewTNS.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim lAdded As Boolean = True
            Dim sTns As String = InputBox("Nome connessione", "Nuova connessione")
            Dim sUser As String = InputBox("Utente", "Nuova connessione")
            Dim sPassword As String = InputBox("Password", "Nuova connessione")

            lAdded = sTns.Trim <> "" AndAlso sUser.Trim <> "" AndAlso sPassword.Trim <> ""
            If lAdded Then
                ' Names are stored upper-cased so the duplicate test matches the upper-cased fixed
                ' entries and names read from the file.
                sTns = sTns.Trim.ToUpper
                For Each oItem As clsItemTns In Me.ListViewTNS.Items
                    If oItem.Text = sTns Then
                        lAdded = False
                        Exit For
                    End If
                Next
                If lAdded Then
                    Me.ListViewTNS.Items.Add(New clsItemTns(sTns, sUser, sPassword))
                End If
            End If
        End If
    End Sub
End Class
