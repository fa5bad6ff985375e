''' <summary>
''' Shared settings for the program sit in public fields, and RaiseProgress reports progress either
''' to the frmEvZipper form, when WindowsMode is True, or to the console. After either output it
''' raises the Progress event for any subscribers.
''' </summary>
Public Module mdlTalteZo

    Public Event Progress(Message As String, Count As Long, Max As Long)
    Public Mode As Integer = 0
    Public ZipFile As String = ""
    Public MakeFile As String = ""
    Public FileItem As String = ""
    Public DestinationPath As String = ""
    Public WindowsMode As Boolean = False
    Public WaitSeconds As Long = 0
    ''' <summary>
    ''' Must be set before RaiseProgress is called while WindowsMode is True, since the form is used
    ''' without a Nothing check.
    ''' </summary>
    Public oFrmEvZipper As frmEvZipper = Nothing
    Public nIdPostazioneUpdates As Long = 0
    Public cAppNameUpdates As String = ""
    Public cRunAfterCopy As String = ""
    Public cResturtAfterCopy As String = ""
    Public oRunBeforeRestart As New Collection
    Public cUserInsertUpdate As String = ""
    Public cPasswordInsertUpdate As String = ""
    Public cDataSourceInsertUpdate As String = ""
    Public aFiles As New SortedList
    Public lExecutingThread As Boolean = False
    Delegate Sub DelegateCaptureMessages(Message As String, Count As Long, MaxCount As Long)
    Public Sub RaiseProgress(Message As String, Optional Count As Long = 0, Optional MaxCount As Long = 0)

        If WindowsMode Then
            ' From another thread, the call is re-run on the form's thread and then returns, so
            ' the event is raised once, by that call.
            If oFrmEvZipper.InvokeRequired Then
                'DELEGATE
                Dim myDelegate As New DelegateCaptureMessages(AddressOf RaiseProgress)
                oFrmEvZipper.Invoke(myDelegate, New Object() {Message, Count, MaxCount})
                Return
            End If
            oFrmEvZipper.SetMessage(Message, Count, MaxCount)

            oFrmEvZipper.Refresh()
            ' Each form update blocks the calling thread for 100 ms.
            Threading.Thread.Sleep(100)
        Else
            ' With MaxCount 10 and Count 3, "3 di 10" is appended with no separator; with MaxCount
            ' 0, only Message is written.
            Console.WriteLine(Message & IIf(MaxCount > 0, Count.ToString & " di " & MaxCount.ToString, ""))
        End If
        RaiseEvent Progress(Message, Count, MaxCount)
    End Sub

End Module
