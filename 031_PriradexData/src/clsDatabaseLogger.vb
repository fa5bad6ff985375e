' Writes request text to a log file away from the caller's thread and also defines the query
' parameter types. WriteRequest puts a string on a synchronized queue owned by one shared writer,
' which is created on first use. The writer's one-second timer then drains the queue, appending
' each entry as a line to a fixed file. clsParameters is an ordered list of clsParameter entries,
' and its constructors and Add overloads build each entry from a name and value plus an optional
' type, direction or size.
Imports System.IO
Imports System.Timers

Public Class clsDatabaseLoggerWriter

    ''' <summary>
    ''' Every entry goes to this one fixed path; AppendAllText creates the file if it does not exist
    ''' yet.
    ''' </summary>
    Dim cFileName As String = "c:\DatabaseLogger.txt"

    ''' <summary>
    ''' A synchronized wrapper lets callers on any thread enqueue while the timer thread dequeues.
    ''' </summary>
    Public Queue As Queue = System.Collections.Queue.Synchronized(New System.Collections.Queue)

    Private WithEvents TimerWriter As Timers.Timer = Nothing

    ''' <summary>
    ''' The timer starts at once with a 1000 ms interval, so an entry can wait up to about a second
    ''' before it is written.
    ''' </summary>
    Sub New()
        TimerWriter = New Timer(1000)
        TimerWriter.Start()
    End Sub

    ''' <summary>
    ''' Elapsed runs on a thread-pool thread. Stopping the timer first keeps a second Elapsed from
    ''' running while this one drains the queue; the timer restarts only once the queue is empty.
    ''' </summary>
    Private Sub TimerHandler(sender As Object, e As ElapsedEventArgs) Handles TimerWriter.Elapsed
        TimerWriter.Stop()
        While (Queue.Count > 0)
            ' Dequeue runs before the append, so an entry whose write throws is discarded and the
            ' loop carries on with the next one.
            Try
                File.AppendAllText(cFileName, Queue.Dequeue().ToString & vbCrLf)
            Catch ex As Exception

            End Try
        End While
        TimerWriter.Start()
    End Sub

End Class
Public Class clsDatabaseLogger
    Private Shared oWriter As clsDatabaseLoggerWriter = Nothing


    Public Shared ObjectLock As Object = New Object

    ''' <summary>
    ''' The getter creates the writer under ObjectLock, so concurrent first calls build only one
    ''' writer and start only one timer.
    ''' </summary>
    Public Shared Property Writer As clsDatabaseLoggerWriter
        Get
            SyncLock ObjectLock
                If (oWriter Is Nothing) Then
                    oWriter = New clsDatabaseLoggerWriter()
                End If
            End SyncLock
            Return oWriter
        End Get
        Set(value As clsDatabaseLoggerWriter)
            oWriter = value
        End Set
    End Property

    ''' <summary>
    ''' The private constructor means the class is used only through its shared members.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Only Request is queued. The call returns at once and swallows any exception, so logging
    ''' never fails the caller.
    ''' </summary>
    Shared Sub WriteRequest(Connection As IConnection, Request As String)
        Try
            Writer.Queue.Enqueue(Request)
        Catch ex As Exception

        End Try
    End Sub

End Class

Public Class clsParameters
    Implements IEnumerable(Of clsParameter)
    'Parametri della query se ve ne sono
    Public Parameters As New List(Of clsParameter)

    ''' <summary>
    ''' Both enumerators hand back the inner list's enumerator, so For Each yields parameters in the
    ''' order they were added.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of clsParameter) Implements IEnumerable(Of clsParameter).GetEnumerator
        Return Parameters.GetEnumerator()
    End Function
    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Parameters.GetEnumerator()
    End Function
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Each constructor adds exactly one parameter through the matching Add overload.
    ''' </summary>
    Public Sub New(oParameter As clsParameter)
        Add(oParameter)
    End Sub
    Public Sub New(Name As String, Value As Object)
        Add(Name, Value)
    End Sub
    Public Sub New(Name As String, Value As Object, Type As Object)
        Add(Name, Value, Type)
    End Sub
    Public Sub New(Name As String, Value As Object, Direction As System.Data.ParameterDirection)
        Add(Name, Value, Direction)
    End Sub
    Public Sub New(Name As String, Value As Object, Type As Object, Direction As System.Data.ParameterDirection)
        Add(Name, Value, Type, Direction)
    End Sub
    Public Sub New(Name As String, Value As Object, Size As Integer)
        Add(Name, Value, Size)
    End Sub

    ''' <summary>
    ''' Every other overload ends here and returns the added parameter, so the caller can adjust it
    ''' afterwards.
    ''' </summary>
    Public Function Add(oParameter As clsParameter) As clsParameter
        Parameters.Add(oParameter)
        Return oParameter
    End Function

    Public Function Add(Name As String, Value As Object) As clsParameter
        Dim oParameter As New clsParameter(Name, Value)
        Return Add(oParameter)
    End Function
    ''' <summary>
    ''' The type of the third argument tells these overloads apart: an Integer picks the Size form,
    ''' a ParameterDirection picks the Direction form, and any other value picks the Type form. For
    ''' example, Add("id", 5, 10) sets Size to 10, while Add("id", 5, ParameterDirection.Output)
    ''' sets Direction.
    ''' </summary>
    Public Function Add(Name As String, Value As Object, Type As Object) As clsParameter
        Dim oParameter As New clsParameter(Name, Value, Type)
        Return Add(oParameter)
    End Function
    Public Function Add(Name As String, Value As Object, Direction As System.Data.ParameterDirection) As clsParameter
        Dim oParameter As New clsParameter(Name, Value, Direction)
        Return Add(oParameter)
    End Function
    Public Function Add(Name As String, Value As Object, Type As Object, Direction As System.Data.ParameterDirection) As clsParameter
        Dim oParameter As New clsParameter(Name, Value, Type, Direction)
        Return Add(oParameter)
    End Function
    Public Function Add(Name As String, Value As Object, Size As Integer) As clsParameter
        Dim oParameter As New clsParameter(Name, Value, Size)
        Return Add(oParameter)
    End Function
End Class

''' <summary>
''' Each constructor sets only the fields it receives, so the rest keep these defaults.
''' </summary>
Public Class clsParameter
    Public Name As String = ""
    Public Value As Object = Nothing
    Public Size As Integer = -1
    Public Type As Object = Nothing
    ''' <summary>
    ''' Direction is held as Object, so it stays Nothing until a ParameterDirection is given.
    ''' </summary>
    Public Direction As Object = Nothing

    Public Sub New()


    End Sub
    ''' <summary>
    ''' Passes on Size -1, the same value as the field default.
    ''' </summary>
    Public Sub New(Name As String, Value As Object)
        Me.New(Name, Value, -1)

    End Sub
    Public Sub New(Name As String, Value As Object, Size As Integer)
        Me.Name = Name
        Me.Value = Value
        Me.Size = Size
    End Sub
    Public Sub New(Name As String, Value As Object, Type As Object)
        Me.Name = Name
        Me.Value = Value
        Me.Type = Type
    End Sub
    Public Sub New(Name As String, Value As Object, Direction As System.Data.ParameterDirection)
        Me.Name = Name
        Me.Value = Value
        Me.Direction = Direction
    End Sub
    Public Sub New(Name As String, Value As Object, Type As Object, Direction As System.Data.ParameterDirection)
        Me.Name = Name
        Me.Value = Value
        Me.Type = Type
        Me.Direction = Direction
    End Sub
    Public Sub New(Name As String, Value As Object, Type As Object, Direction As System.Data.ParameterDirection, Size As Integer)
        Me.Name = Name
        Me.Value = Value
        Me.Type = Type
        Me.Direction = Direction
        Me.Size = Size
    End Sub

End Class
