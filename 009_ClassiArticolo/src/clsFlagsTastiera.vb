''' <summary>
''' What keyboard loading reads: the button images, and the article price lists while editing.
''' Set by the till (013) and the keyboard editor (017) before a keyboard is loaded.
''' </summary>
Public Class clsFlagLoadImageTastiera
    Public Shared LoadImageTastiera As Boolean = True
    Public Shared LoadListiniArticoliEditingTastiera As Boolean = True
End Class

''' <summary>
''' How deep keyboard loading goes: only the root's nodes, or only the node being loaded.
''' </summary>
Public Class clsFlagLoadOnlyRootTastiera
    Public Shared LoadOnlyRootTastiera As Boolean = False
    Public Shared LoadOnlySingleNodeTastiera As Boolean = False
End Class

''' <summary>
''' Asks the keyboard loading threads to stop; Stopped is raised each time a stop is asked.
''' </summary>
Public Class clsStopThreadTastiera
    Public Shared Event Stopped()

    Private Shared lStopThreads As Boolean = False

    Public Shared Property StopThreads As Boolean
        Get
            Return lStopThreads
        End Get
        Set(ByVal value As Boolean)
            lStopThreads = value
            If value Then RaiseEvent Stopped()
        End Set
    End Property
End Class
