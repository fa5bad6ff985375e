Namespace EvBox
    ''' <summary>
    ''' The till's sounds: plays a wav resource (My.Resources.BarCodeOK, BarCodeError, Applause).
    ''' A machine without a sound device plays nothing.
    ''' </summary>
    Public Module mdlBoxSound

        Public Class clsSound

            ''' <summary>Plays the sound and returns when it has finished.</summary>
            Public Shared Sub SharedPlay(ByVal Sound As IO.Stream)
                Play(Sound, False)
            End Sub

            ''' <summary>Starts the sound and returns at once.</summary>
            Public Shared Sub SharedPlayAsync(ByVal Sound As IO.Stream)
                Play(Sound, True)
            End Sub

            Private Shared Sub Play(ByVal Sound As IO.Stream, ByVal Async As Boolean)
                If Sound Is Nothing Then Exit Sub
                Try
                    Dim oPlayer As New System.Media.SoundPlayer(Sound)
                    If Async Then
                        oPlayer.Play()
                    Else
                        ' Played on its own thread and awaited for a bounded time: without a sound
                        ' device Mono's PlaySync never returns.
                        Dim oThread As New Threading.Thread(Sub() oPlayer.PlaySync()) With {.IsBackground = True}
                        oThread.Start()
                        If oThread.Join(5000) Then oPlayer.Dispose()
                    End If
                Catch ex As Exception
                    ' No sound device or an unreadable wav: the till goes on silently.
                End Try
            End Sub

        End Class

    End Module
End Namespace
