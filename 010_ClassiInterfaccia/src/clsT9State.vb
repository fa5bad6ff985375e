Imports Microsoft.VisualBasic
Imports System.Drawing
'Definisce la singola entità da passare alla translate table
<System.Diagnostics.DebuggerStepThrough()> _
Public Class clsT9Symb

    ''' <summary>
    ''' Key is the button label as a string; Value holds the characters mapped to that button in
    ''' one table.
    ''' </summary>
    Public Key As String = ""
    Public Value As String = ""

    Public Sub New(ByVal Key As String, ByVal Value As String)
        Me.Key = Key
        Me.Value = Value
    End Sub
End Class


'Definisce la state class su cui fare attenzione
<System.Diagnostics.DebuggerStepThrough()> _
Public Class clsT9State

    'COSTANTI RELATIVE ALLA GENERAZIONE DELLO STATO
    Public Shared ForeColorPrincipal As Color = Color.Gold
    Public Shared ForeColorAlternate As Color = Color.Red
    Public Shared FontPrincipal As Font = New Font("Tahoma", 18, FontStyle.Bold)
    Public Shared FontAlternate As Font = New Font("Tahoma", 10, FontStyle.Bold)

    'Variabili generiche relative a un simbolo T9
    Public Shared oTimerClick As System.Timers.Timer = _
            New System.Timers.Timer(1500)
    ''' <summary>
    ''' Time of the last key press; InTimer measures its window from here.
    ''' </summary>
    Public Shared TimerStartTime As Date = Date.Now
    ''' <summary>
    ''' Holds two tables, "N" and "A", each a SortedList from key string to clsT9Symb; Init
    ''' fills them once.
    ''' </summary>
    Private Shared Map As New SortedList
    Private Shared Initialized As Boolean = False
    Private Shared oLock As New Object
    Public Shared LastKeyValue As String = ""

    'Definisce gli eventi che vengono richiamati dalla state class
    Public Shared Event TimerT9Elapsed()
    Public Shared Event TimerTStarted()
    Public Shared Event CurrentValueChanged(ByVal Value As String)

    Public Shared Sub Init()
        'Initialized only one time, locking object to protect from concurrent access
        SyncLock oLock
            ' The check runs under the lock, so the Elapsed handler is attached only once even
            ' when the first calls overlap.
            If Not Initialized Then

                'Adds handler to timers
                AddHandler oTimerClick.Elapsed, AddressOf CaptureTimerT9Elapsed

                Initialized = True

                ' Initialize start value definitions
                Dim MapSQ As New SortedList
                Dim MapAL As New SortedList
                ' Keys are strings, so the buttons "10" to "16" are found by their text;
                ' GetMap takes a String key.
                Dim Key As Object = "1"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                ' The doubled quote is the literal's escape, so the value is a double quote
                ' followed by a single quote.
                MapAL.Add(Key, New clsT9Symb(Key, """'"))
                Key = "2"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "ABC"))
                Key = "3"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "DEF"))
                Key = "4"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "GHI"))
                Key = "5"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "JKL"))
                Key = "6"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "MNO"))
                Key = "7"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "PQRS"))
                Key = "8"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "TUV"))
                Key = "9"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, "WXYZ"))
                Key = "0"
                MapSQ.Add(Key, New clsT9Symb(Key, Key))
                MapAL.Add(Key, New clsT9Symb(Key, " "))
                Key = "10"
                MapSQ.Add(Key, New clsT9Symb(Key, "+-"))
                MapAL.Add(Key, New clsT9Symb(Key, "&€"))
                Key = "11"
                MapSQ.Add(Key, New clsT9Symb(Key, "*/"))
                MapAL.Add(Key, New clsT9Symb(Key, "#$"))
                Key = "12"
                MapSQ.Add(Key, New clsT9Symb(Key, "@%"))
                MapAL.Add(Key, New clsT9Symb(Key, "\£"))
                Key = "13"
                MapSQ.Add(Key, New clsT9Symb(Key, ",.?"))
                MapAL.Add(Key, New clsT9Symb(Key, ";:!"))
                Key = "14"
                MapSQ.Add(Key, New clsT9Symb(Key, "()_"))
                MapAL.Add(Key, New clsT9Symb(Key, "[]|"))
                Key = "15"
                MapSQ.Add(Key, New clsT9Symb(Key, "°^"))
                MapAL.Add(Key, New clsT9Symb(Key, "§ç"))
                Key = "16"
                MapSQ.Add(Key, New clsT9Symb(Key, "àìò"))
                MapAL.Add(Key, New clsT9Symb(Key, "éèù"))
                ' These two names are the only Type values GetMap resolves.
                Map.Add("N", MapSQ)
                Map.Add("A", MapAL)
            End If
        End SyncLock
    End Sub

    'Cattura il click del timer T9
    Public Shared Sub CaptureTimerT9Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Elapsed runs on a thread-pool thread because no SynchronizingObject is set, so
        ' TimerT9Elapsed handlers must marshal to the UI themselves. Stopping here makes each
        ' press fire once, since AutoReset stays on. A signal raised before the latest press
        ' belongs to the previous period and is ignored.
        If e.SignalTime < TimerStartTime Then Return
        oTimerClick.Stop()
        RaiseEvent TimerT9Elapsed()
    End Sub

    Public Shared Sub StartTimerT9(ByVal Value As String)
        'Alla pressione del tasto, il timer diventa attivo e rimane
        'tale fin quando non termina
        LastKeyValue = Value
        ' Handlers run synchronously before the timer restarts, so they still see the previous
        ' TimerStartTime.
        RaiseEvent CurrentValueChanged(Value)
        RaiseEvent TimerTStarted()

        ' Start alone does not reset a running timer, so stopping first restarts the full 1500
        ' ms. Presses at 0 and 800 ms fire Elapsed once, at 2300 ms.
        oTimerClick.Stop()
        TimerStartTime = Date.Now
        oTimerClick.Start()
    End Sub

    'Ritorna True se il tasto è lo stesso dell'ultima pressione
    'e non è ancora trascorso un secondo
    Public Shared Function InTimer(ByVal Value As String) As Boolean
        'Se il tasto è lo stesso verifica il tempo trascorso
        If LastKeyValue = Value Then
            ' The window is 1000 ms while the timer runs 1500 ms, so the same key pressed
            ' again at 1200 ms counts as a new press even though Elapsed has not fired yet.
            Return (Date.Now - clsT9State.TimerStartTime).TotalMilliseconds < 1000
        End If

        'Altrimenti ritorna falso
        Return False
    End Function

    'Ritorna il simbolo della mappa indicata (N o A) per il tasto passato,
    'Nothing se non esiste
    Public Shared Function GetMap(ByVal Type As String, ByVal Key As String) As clsT9Symb
        ' Init is called on every lookup; after the first time it only takes the lock and
        ' returns.
        Dim Result As clsT9Symb = Nothing

        'Initialize translate table
        Init()

        'Cerca nella tabella il valore cercato
        If Map.ContainsKey(Type) Then
            Dim oT9Update As SortedList = CType(Map(Type), SortedList)
            If oT9Update.ContainsKey(Key) Then
                Result = CType(oT9Update(Key), clsT9Symb)
            End If
        End If

        Return Result
    End Function
End Class
