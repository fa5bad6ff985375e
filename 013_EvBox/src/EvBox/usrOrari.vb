Namespace EvBox
''' <summary>
''' The time-slot column of the table view (usrVenditaUbicazioni): one clsSingoloOrario button per
''' slot; the pressed slot is OrarioSelected and raises OrarioSelectedChanged.
''' </summary>
Public Class usrOrari
    Inherits FlowLayoutPanel

    Public Event OrarioSelectedChanged(ByVal oOrario As clsSingoloOrario, ByVal oUsrOrari As usrOrari)

    Private oOrarioSelected As clsSingoloOrario = Nothing
    Private lViewTrackNow As Boolean = False

    Public Sub New()
        Me.FlowDirection = FlowDirection.TopDown
        Me.WrapContents = False
        Me.AutoScroll = True
    End Sub

    ''' <summary>True while the slots are the standard ones (no shifts read from the database).</summary>
    Public Property OrariStandard As Boolean = True

    Public Property ViewTrackNow() As Boolean
        Get
            Return lViewTrackNow
        End Get
        Set(ByVal value As Boolean)
            lViewTrackNow = value
            For Each o As clsSingoloOrario In Me.Controls
                o.ViewTrackNow = value
            Next
        End Set
    End Property

    Public Property OrarioSelected() As clsSingoloOrario
        Get
            Return oOrarioSelected
        End Get
        Set(ByVal value As clsSingoloOrario)
            oOrarioSelected = value
        End Set
    End Property

    Public ReadOnly Property OrariCount() As Integer
        Get
            Return Me.Controls.Count
        End Get
    End Property

    Public Sub ResetOrari()
        Me.Controls.Clear()
        oOrarioSelected = Nothing
    End Sub

    Public Sub AddOrario(ByVal Inizio As DateTime, ByVal Fine As DateTime)
        Dim o As New clsSingoloOrario
        o.Inizio = Inizio
        o.Fine = Fine
        o.ViewTrackNow = lViewTrackNow
        o.Size = New Size(Math.Max(50, Me.Width - 10), 40)
        AddHandler o.Click, AddressOf CaptureOrarioClick
        Me.Controls.Add(o)
        If oOrarioSelected Is Nothing Then oOrarioSelected = o
    End Sub

    ''' <summary>One slot covering the whole day (no date: the day comes from the day picker).</summary>
    Public Sub InitOrarioUnico()
        ResetOrari()
        AddOrario(Date.MinValue, Date.MinValue.AddDays(1).AddSeconds(-1))
    End Sub

    ''' <summary>The standard slots: one per hour of the day.</summary>
    Public Sub InitOrariStandard()
        ResetOrari()
        OrariStandard = True
        For h As Integer = 0 To 23
            AddOrario(Date.MinValue.AddHours(h), Date.MinValue.AddHours(h + 1).AddSeconds(-1))
        Next
    End Sub

    ''' <summary>Selects the slot holding the current time of day.</summary>
    Public Sub SetOrarioCorrente()
        Dim tNow As TimeSpan = Now.TimeOfDay
        For Each o As clsSingoloOrario In Me.Controls
            If o.Inizio.TimeOfDay <= tNow AndAlso (o.Fine.TimeOfDay >= tNow OrElse o.Fine.Date > o.Inizio.Date) Then
                oOrarioSelected = o
                Exit For
            End If
        Next
    End Sub

    Private Sub CaptureOrarioClick(ByVal sender As Object, ByVal e As EventArgs)
        oOrarioSelected = CType(sender, clsSingoloOrario)
        RaiseEvent OrarioSelectedChanged(oOrarioSelected, Me)
    End Sub
End Class
End Namespace
