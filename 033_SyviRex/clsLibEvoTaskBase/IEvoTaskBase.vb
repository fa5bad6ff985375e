''' <summary>
''' A plug-in task that 033 SyviRex finds in the *.dll files of its folder and runs as a runner:
''' StartTask runs one pass (on a background worker), the events report its state.
''' </summary>
Public Interface IEvoTaskBase
    ReadOnly Property Name() As String
    ReadOnly Property Icon() As System.Drawing.Icon
    ''' <summary>Connection aliases (TNS names) the task needs, as strings.</summary>
    ReadOnly Property ListAliasConnections() As Collection
    ReadOnly Property RestartWhenProcessDown() As Boolean
    ReadOnly Property StartTime() As Date
    ReadOnly Property StopTime() As Date
    ReadOnly Property ErrorCode() As Long
    ReadOnly Property ErrorDesc() As String

    Event Started(ByVal sender As IEvoTaskBase)
    Event Stopped(ByVal sender As IEvoTaskBase)
    Event Exited(ByVal sender As IEvoTaskBase)
    Event Paused(ByVal sender As IEvoTaskBase)
    Event Message(ByVal sender As IEvoTaskBase, ByVal Text As String)

    Sub StartTask()
    ''' <summary>Shows the task's own settings; True when they were changed.</summary>
    Function ConfigureTask() As Boolean
End Interface
