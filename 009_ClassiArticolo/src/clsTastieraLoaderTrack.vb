''' <summary>
''' Re-raises the NodeAdded, AllNodesLoaded and RootNodesLoaded events of one linked clsTastiera as
''' its own events of the same names, so listeners can subscribe here instead of on the keyboard.
''' SetTastieraHandler unhooks any keyboard linked earlier before hooking the new one. Dispose
''' unhooks the current one. TableFullNodiTastieraLoad is only set to Nothing in this code.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class clsTastieraLoaderTrack

    Public Event NodeAdded(ByVal oNode As clsNodeTastiera)
    Public Event AllNodesLoaded()
    Public Event RootNodesLoaded()

    Dim oTastieraLinked As clsTastiera

    Public TableFullNodiTastieraLoad As System.Data.DataTable

    Sub New()
        oTastieraLinked = Nothing
        Me.TableFullNodiTastieraLoad = Nothing
    End Sub

    Sub New(ByVal oTastiera As clsTastiera)

        oTastieraLinked = Nothing
        Me.TableFullNodiTastieraLoad = Nothing

        SetTastieraHandler(oTastiera)

    End Sub

    ''' <summary>
    ''' Unhooking first means a relinked object does not keep forwarding events from the previous
    ''' keyboard.
    ''' </summary>
    Public Sub SetTastieraHandler(ByVal oTastiera As clsTastiera)

        If oTastieraLinked IsNot Nothing Then
            ResetTastieraHandler()
        End If

        oTastieraLinked = oTastiera

        AddHandler oTastieraLinked.NodeAdded, AddressOf CaptureNodeAdded

        AddHandler oTastieraLinked.AllNodesLoaded, AddressOf CaptureAllNodesLoaded

        AddHandler oTastieraLinked.RootNodesLoaded, AddressOf CaptureRootNodesLoaded

    End Sub

    ''' <summary>
    ''' Removes the three handlers but leaves oTastieraLinked as it was.
    ''' </summary>
    Public Sub ResetTastieraHandler()

        RemoveHandler oTastieraLinked.NodeAdded, AddressOf CaptureNodeAdded
        RemoveHandler oTastieraLinked.AllNodesLoaded, AddressOf CaptureAllNodesLoaded
        RemoveHandler oTastieraLinked.RootNodesLoaded, AddressOf CaptureRootNodesLoaded

    End Sub

    Public Sub Dispose()
        If oTastieraLinked IsNot Nothing Then
            Me.ResetTastieraHandler()
        End If
    End Sub

    Public Sub CaptureNodeAdded(ByVal oNode As clsNodeTastiera)
        RaiseEvent NodeAdded(oNode)
    End Sub

    Private Sub CaptureAllNodesLoaded()
        RaiseEvent AllNodesLoaded()
    End Sub

    Private Sub CaptureRootNodesLoaded()
        RaiseEvent RootNodesLoaded()
    End Sub

End Class
