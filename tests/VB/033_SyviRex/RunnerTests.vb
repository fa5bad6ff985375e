Imports System.Windows.Forms
Imports clsLibEvoTaskBase
Imports IxroLio
Imports SyviRex

''' <summary>
''' A plug-in task as SyviRex finds them in the *.dll of a folder: it counts its passes.
''' </summary>
Public Class CountingTask
    Implements IEvoTaskBase

    Public Shared Passes As Integer = 0

    Public Event Started(sender As IEvoTaskBase) Implements IEvoTaskBase.Started
    Public Event Stopped(sender As IEvoTaskBase) Implements IEvoTaskBase.Stopped
    Public Event Exited(sender As IEvoTaskBase) Implements IEvoTaskBase.Exited
    Public Event Paused(sender As IEvoTaskBase) Implements IEvoTaskBase.Paused
    Public Event Message(sender As IEvoTaskBase, Text As String) Implements IEvoTaskBase.Message

    Public ReadOnly Property Name As String = "COUNTING" Implements IEvoTaskBase.Name
    Public ReadOnly Property Icon As Drawing.Icon = Nothing Implements IEvoTaskBase.Icon
    Public ReadOnly Property ListAliasConnections As New Collection Implements IEvoTaskBase.ListAliasConnections
    Public ReadOnly Property RestartWhenProcessDown As Boolean = False Implements IEvoTaskBase.RestartWhenProcessDown
    Public ReadOnly Property StartTime As Date Implements IEvoTaskBase.StartTime
    Public ReadOnly Property StopTime As Date Implements IEvoTaskBase.StopTime
    Public ReadOnly Property ErrorCode As Long Implements IEvoTaskBase.ErrorCode
    Public ReadOnly Property ErrorDesc As String = "" Implements IEvoTaskBase.ErrorDesc

    Public Sub StartTask() Implements IEvoTaskBase.StartTask
        RaiseEvent Started(Me)
        Threading.Interlocked.Increment(Passes)
        RaiseEvent Message(Me, "pass")
        RaiseEvent Exited(Me)
    End Sub

    Public Function ConfigureTask() As Boolean Implements IEvoTaskBase.ConfigureTask
        Return False
    End Function
End Class

Public Class RunnerTests
    ''' <summary>
    ''' LoadRunners' steps: the locator finds the task in the folder's assemblies and makes it, the
    ''' runner takes it, and a schedule whose time slot is now, within its period, makes the runner start it.
    ''' </summary>
    <Fact>
    Public Sub DueTaskRuns()
        Dim cFolder As String = IO.Path.GetDirectoryName(GetType(CountingTask).Assembly.Location)
        Dim oLocator As New clsInterfaceLocator
        Dim oFound As Collection = oLocator.Search(GetType(IEvoTaskBase), cFolder, "Evolution.Tests.VB.dll", "")
        Assert.Equal(1, oFound.Count)
        Assert.Equal(GetType(CountingTask).FullName, oFound(1)(2))
        Dim oTask As IEvoTaskBase = oLocator.GetOneAssembly(GetType(IEvoTaskBase), "CountingTask", cFolder, "Evolution.Tests.VB.dll", oFound(1)(3))

        Dim oRunner As New clsRunner(oTask)
        Dim cMessages As String = ""
        AddHandler oRunner.ProcessMessage, Sub(cName As String, cText As String) cMessages &= cName & ":" & cText
        oRunner.IdPianifica = 2
        oRunner.Pianifica = New clsPianificaGiorni
        oRunner.Pianifica.PianificazioneOraria = New clsPianificazioneOraria
        oRunner.Pianifica.PianificazioneOraria.FasceOrarie.Add(New clsFasciaOraria(Now.Date, Now.Date.AddHours(23).AddMinutes(59).AddSeconds(59)))

        ' a period that starts later keeps the slot from being due today; one that holds today does not
        oRunner.Pianifica.Inizio = Now.Date.AddDays(30)
        Assert.Equal(0, oRunner.Pianifica.GetNow.Count)
        oRunner.Pianifica.Inizio = Now.Date.AddDays(-1)
        oRunner.Pianifica.Fine = Now.Date.AddDays(29)

        Dim nBefore As Integer = CountingTask.Passes
        Assert.True(oRunner.Pianifica.GetNow.Count > 0)
        Assert.True(oRunner.Run())
        For i As Integer = 1 To 50
            If CountingTask.Passes > nBefore Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(nBefore + 1, CountingTask.Passes)
        Assert.Equal("COUNTING", oRunner.Name)
        Assert.Equal("COUNTING:pass", cMessages)
        ' the slot fired once: it is not due again the same day
        Assert.Equal(0, oRunner.Pianifica.GetNow.Count)
    End Sub

    ''' <summary>
    ''' Pianifica on an Italian desktop, as SyviRex opens the list on its CINEMA connection: Nuovo saves the editor's
    ''' schedule "In un periodo" (this year, every day, the whole day), Modifica takes one weekday out of it; the schedule
    ''' that SyviRex reads back for a task (GetPianificazione, as LoadRunners does) is the edited one, keeps its period
    ''' and is due now.
    ''' </summary>
    <Fact>
    Public Sub ScheduleMadeAndEditedFromPianifica()
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Dim oConn = TestDb.Open("cinema")
        Dim nId As Long = 0
        Dim nDay As DayOfWeek = Now.AddDays(1).DayOfWeek ' a weekday that is not today
        Try
            Using oList As New frmListPianificazioni(oConn), oRunning As New frmPriradexRunning(True)
                oList.Show()
                Dim nLast As Long = oConn.ExecuteQuery("select nvl(max(idpianifica), 0) from pianificazione").Rows(0)(0)
                Ui017.Dialogs(DialogResult.OK, New Dictionary(Of String, Action(Of Form)) From {
                    {"frmPianificazionePeriodo", Sub(f)
                                                     Ui012.Find(Of RadioButton)(f, Function(r) r.Name = "radioPeriodo").Checked = True
                                                     Ui012.Find(Of DateTimePicker)(f, Function(d) d.Name = "dtStart").Value = New Date(Now.Year, 1, 1)
                                                     Ui012.Find(Of DateTimePicker)(f, Function(d) d.Name = "dtStop").Value = New Date(Now.Year, 12, 31)
                                                     Ui012.Find(Of Button)(f, Function(b) b.Name = "btnOK").PerformClick()
                                                 End Sub}},
                    Sub() Ui012.Find(Of Button)(oList, Function(b) b.Name = "btnNEW").PerformClick())
                nId = oConn.ExecuteQuery("select nvl(max(idpianifica), 0) from pianificazione").Rows(0)(0)
                Assert.True(nId > nLast)

                Ui012.Find(Of ListView)(oList).Items.Cast(Of clsItemPianificazione).Single(Function(i) i.Pianificazione.IdPianifica = nId).Selected = True
                Ui017.Dialogs(DialogResult.OK, New Dictionary(Of String, Action(Of Form)) From {
                    {"frmPianificazionePeriodo", Sub(f)
                                                     Ui012.Find(Of CheckBox)(f, Function(c) c.Name = "chkGGSet").Checked = True
                                                     Ui012.Find(Of CheckBox)(f, Function(c) c.Name = "chk" & {"DOM", "LUN", "MAR", "MER", "GIO", "VEN", "SAB"}(nDay)).Checked = False
                                                     Ui012.Find(Of Button)(f, Function(b) b.Name = "btnOK").PerformClick()
                                                 End Sub}},
                    Sub() Ui012.Find(Of Button)(oList, Function(b) b.Name = "btnEDIT").PerformClick())

                oRunning.ConnectionPianificazione = oConn
                Dim oSchedule As clsPianificaGiorni = Ui012.Invoke(oRunning, "GetPianificazione", nId)
                Assert.Equal(New Date(Now.Year, 1, 1), oSchedule.Inizio)
                Assert.Equal(New Date(Now.Year, 12, 31), oSchedule.Fine)
                Assert.Equal(6, oSchedule.GiorniSettimana.Count)
                Assert.False(oSchedule.GiorniSettimana.Contains(nDay.ToString))
                Assert.True(oSchedule.GetNow.Count > 0)
            End Using
        Finally
            oConn.ExecuteNonQuery("delete from pianificazione_orari where idpianifica = " & nId, True)
            oConn.ExecuteNonQuery("delete from pianificazione where idpianifica = " & nId, True)
            oConn.Close()
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    ''' <summary>
    ''' The start gate on a syvirex.ini with two extra connections, one whose schema does not exist and one that opens:
    ''' SyviRex must not start while the first is down.
    ''' </summary>
    <Fact>
    Public Sub StartGateWaitsForEveryConnection()
        Dim cIni As String
        Using oProbe As New frmRunnerMain()
            cIni = oProbe.ConfigFile
        End Using
        Dim cOld As String() = If(IO.File.Exists(cIni), IO.File.ReadAllLines(cIni), Nothing)
        Try
            IO.File.WriteAllLines(cIni, {"TNS:AAA|NOSUCHSCHEMA|X", "TNS:ZZZ|CINEMA|CINEMA"})
            Using oGate As New frmRunnerMain()
                Assert.False(CBool(Ui012.Invoke(oGate, "CanStart", False)))
                Dim oLive As Priradex.Data.IConnection = oGate.ConnectionsObjects("ZZZ")
                Assert.Equal(ConnectionState.Open, oLive.State)
                oLive.Close()
            End Using
        Finally
            If cOld Is Nothing Then IO.File.Delete(cIni) Else IO.File.WriteAllLines(cIni, cOld)
        End Try
    End Sub

    ''' <summary>
    ''' A connection added with its own user and password, as SaveRunners writes it to syvirex.ini, is read back by
    ''' LoadRunners as a checked connection and not as a program to run, and the next save keeps it whole.
    ''' </summary>
    <Fact>
    Public Sub SavedConnectionStaysAConnection()
        Using oRunning As New frmPriradexRunning(True)
            Dim cIni As String = oRunning.ConfigFile
            Dim cOld As String() = If(IO.File.Exists(cIni), IO.File.ReadAllLines(cIni), Nothing)
            Try
                IO.File.WriteAllLines(cIni, {"TNS:SRC|USR|PWD"})
                Ui012.Invoke(oRunning, "LoadRunners")
                Dim oRunners As Collection = Ui012.Field(oRunning, "Runners")
                Assert.DoesNotContain(oRunners.Cast(Of clsRunner)(), Function(r) r.Command.StartsWith("TNS:"))
                Assert.True(Ui012.Find(Of ListView)(oRunning, Function(l) l.Name = "ListViewTNS").Items.Cast(Of clsItemTns)().Single(Function(i) i.Text = "SRC").Checked)
                Ui012.Invoke(oRunning, "SaveRunners")
                Assert.Contains("TNS:SRC|USR|PWD", IO.File.ReadAllLines(cIni))
            Finally
                If cOld Is Nothing Then IO.File.Delete(cIni) Else IO.File.WriteAllLines(cIni, cOld)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A program given a schedule, as Pianifica sets it and then saves and reloads the list, keeps its schedule.
    ''' </summary>
    <Fact>
    Public Sub ProgramKeepsItsSchedule()
        Using oRunning As New frmPriradexRunning(True)
            Dim cIni As String = oRunning.ConfigFile
            Dim cOld As String() = If(IO.File.Exists(cIni), IO.File.ReadAllLines(cIni), Nothing)
            Try
                IO.File.WriteAllLines(cIni, {"prog.exe|PROG|DISABILITATO"})
                Ui012.Invoke(oRunning, "LoadRunners")
                Dim oRunners As Collection = Ui012.Field(oRunning, "Runners")
                oRunners.Cast(Of clsRunner)().Single(Function(r) r.Name = "PROG").IdPianifica = 5
                Ui012.Invoke(oRunning, "SaveRunners")
                Ui012.Invoke(oRunning, "LoadRunners")
                Assert.Equal(5L, oRunners.Cast(Of clsRunner)().Single(Function(r) r.Name = "PROG").IdPianifica)
            Finally
                If cOld Is Nothing Then IO.File.Delete(cIni) Else IO.File.WriteAllLines(cIni, cOld)
            End Try
        End Using
    End Sub
End Class
