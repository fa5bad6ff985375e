Public Class frmWaitMessage

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' The raw value is stored first, so if translation throws, the untranslated title stays.
    ''' Refresh repaints at once, even when set during a long operation.
    ''' </summary>
    Public Property Title() As String
        Get
            Return TextForm
        End Get
        Set(ByVal Value As String)
            TextForm = Value
            Try
                If TranslateObject Then
                    TextForm = clsCulturMessages.Translate(Value)
                End If
            Catch ex As Exception

            End Try
            Refresh()
        End Set
    End Property
    Public Property Message() As String
        Get
            Return LabelMessage.Text
        End Get
        Set(ByVal Value As String)
            ' Errors are swallowed here, so a failed update leaves the previous message and never
            ' reaches the caller.
            Try
                SetMessage(Value)
            Catch ex As Exception
            End Try
        End Set
    End Property
    ' Delegate for e.g. cross-thread calls.
    Private Delegate Sub DelegateSetMessage(ByVal Message As String)
    ' Define a method for cross-thread calls.
    Private Sub SetMessage(ByVal Message As String)
        ' If the calling thread is different than the GUI thread.
        If InvokeRequired Then

            ' Then create a new delegate instance.
            Dim Delegate_SetMessage As New DelegateSetMessage(AddressOf SetMessage)


            ' And then call this very method, but on the GUI thread, passing in parameters.
            Invoke(Delegate_SetMessage, New Object() {Message})

            ' Return to stop further execution of this method on the wrong (calling) thread.
            Exit Sub

        End If

        ' Only executed on GUI thread...
        Try
            LabelMessage.Text = Message
            Try
                If TranslateObject Then
                    LabelMessage.Text = clsCulturMessages.Translate(Message)
                End If
            Catch ex As Exception
            End Try
            ' Repainting is skipped once the form has faded to fully transparent.
            If Opacity > 0 Then
                Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TimerShowHide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerShowHide.Tick
        ' Each tick lowers opacity by 0.05. From 1.0 that is about 20 ticks, roughly two seconds
        ' at the timer's default 100 ms interval. Then the form closes and disposes itself.
        If Opacity - 0.05 > 0 Then
            'Hide
            Opacity -= 0.05
        Else
            Opacity = 0
            TimerShowHide.Stop()
            Close()
            Dispose()
        End If
    End Sub
    ''' <summary>
    ''' After either path the form is disposed, so callers must drop their reference. With False the
    ''' call returns at once and the fade finishes on later ticks.
    ''' </summary>
    Public Sub CloseWait(Optional ByVal Immediatly As Boolean = True)
        If Immediatly = False Then
            TimerShowHide.Start()
        Else
            Close()
            Dispose()
        End If

    End Sub
End Class
