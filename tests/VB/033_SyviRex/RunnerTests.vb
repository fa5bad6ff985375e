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
    ''' runner takes it, and a schedule whose time slot is now makes the runner start it.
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
End Class
