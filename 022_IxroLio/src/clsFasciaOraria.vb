''' <summary>
''' Models a daily time window and reports, on each read of StatoFasciaOraria, whether the current
''' time of day falls before, inside or after it. Inside the window a read yields Mentre only when a
''' run is due, and Indefinito between runs. A run is due once per calendar day when
''' FrequenzaEsecuzione is unset, and once per elapsed frequency otherwise; each Mentre result
''' records the run time. Every read compares its result with the previous one and raises
''' AlertStatoChanged on a change. Setting AllertsFrequency above zero starts a timer whose ticks
''' perform such reads, so changes are raised without a caller polling.
''' </summary>
Public Class clsFasciaOraria

    Public Enum EnumStatoFasciaOraria
        Indefinito = 0
        Prima = 1
        Mentre = 2
        Dopo = 3
    End Enum

    Private oStartTime                                                                                                                  As Date
    Private oEndTime                                                                                                                    As Date

    ''' <summary>
    ''' Result of the previous StatoFasciaOraria read; AlertStatoChanged fires only when a new read
    ''' differs from it.
    ''' </summary>
    Private nStatoAlerts                                                                                                                As EnumStatoFasciaOraria = EnumStatoFasciaOraria.Indefinito
    Private nFrequenzaVerificaStato                                                                                                     As Long = 0
    Private oTimerAlerts                                                                                                                As Timers.Timer


    ''' <summary>
    ''' Gap between runs inside the window, held in the time-of-day part of a Date; the default Date
    ''' value means one run per day.
    ''' </summary>
    Private oFrequenzaEsecuzione                                                                                                        As Date = Nothing
    ''' <summary>
    ''' Time of the last read that returned Mentre; the default Date value means no run has happened
    ''' yet.
    ''' </summary>
    Private oLastExecution                                                                                                              As Date = Nothing

    Public Sub New(StartTime As Date, EndTime As Date)
        Me.StartTime = StartTime
        Me.EndTime = EndTime
    End Sub

    Public Sub New(StartTime As Date, EndTime As Date, Frequenza As Date)
        Me.StartTime = StartTime
        Me.EndTime = EndTime
        FrequenzaEsecuzione = Frequenza
    End Sub

    ''' <summary>
    ''' Moves hour, minute and second onto the default date, dropping the day and the milliseconds,
    ''' so windows compare by time of day alone at whole-second precision; for example 14:30:15.800
    ''' on any day becomes 14:30:15 on the default date.
    ''' </summary>
    Private Function GetOnlyTimeFromDate(oDateTime As Date) As Date
        Dim dTime																																										As New Date
        dTime = dTime.AddHours(oDateTime.Hour)
        dTime = dTime.AddMinutes(oDateTime.Minute)
        dTime = dTime.AddSeconds(oDateTime.Second)
        Return dTime
    End Function


    Public Property StartTime() As Date
        Get
            Return oStartTime
        End Get
        Set(ByVal Value As Date)
            oStartTime = Value
        End Set
    End Property
    Public Property EndTime() As Date
        Get
            Return oEndTime
        End Get
        Set(ByVal Value As Date)
            oEndTime = Value
        End Set
    End Property
    Public Property FrequenzaEsecuzione() As Date
        Get
            Return oFrequenzaEsecuzione
        End Get
        Set(ByVal Value As Date)
            oFrequenzaEsecuzione = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading this property has side effects: it may update the last-run time and raise
    ''' AlertStatoChanged. Every caller, including the timer and any other class that polls it,
    ''' therefore shares and advances the same run schedule.
    ''' </summary>
    Public ReadOnly Property StatoFasciaOraria() As EnumStatoFasciaOraria
        Get
            Dim dNow																																								As Date = getTime()
            Dim nStato																																							As EnumStatoFasciaOraria = EnumStatoFasciaOraria.Indefinito
            ' Only time of day is compared; the date parts of StartTime and EndTime are ignored,
            ' and both ends of the window are inclusive.
            If GetOnlyTimeFromDate(dNow) < GetOnlyTimeFromDate(StartTime) Then
                nStato																																							= EnumStatoFasciaOraria.Prima

            ElseIf GetOnlyTimeFromDate(dNow) >= GetOnlyTimeFromDate(StartTime) And GetOnlyTimeFromDate(dNow) <= GetOnlyTimeFromDate(EndTime) Then
                ' With no frequency, only the first read inside the window on each calendar day
                ' returns Mentre; later reads that day leave nStato at Indefinito.
                If FrequenzaEsecuzione = Nothing Then
                    If oLastExecution = Nothing Then
                        nStato																																					= EnumStatoFasciaOraria.Mentre
                        oLastExecution																																	= dNow
                    ElseIf oLastExecution.Date <> dNow.Date Then
                        nStato																																					= EnumStatoFasciaOraria.Mentre
                        oLastExecution																																	= dNow

                    End If

                Else
                    If oLastExecution = Nothing Then
                        nStato																																					= EnumStatoFasciaOraria.Mentre
                        oLastExecution																																	= dNow
                    Else

                        ' The hour, minute and second counts each cover the whole gap since the
                        ' last run, not remainders, and are checked against the matching frequency
                        ' component from hours down. For a five-minute frequency with the last run
                        ' at 10:00:00, a read at 10:04:59 gives 0 hours and 4 minutes, so nothing
                        ' is due. A read at 10:05:30 gives 0 hours, 5 minutes and 330 seconds
                        ' above 0, so it returns Mentre.
                        Dim nElapsedTime																																			As Long = DateDiff(Microsoft.VisualBasic.DateInterval.Hour, oLastExecution, dNow)
                        Dim nElapsedMinutes																																		As Long = DateDiff(Microsoft.VisualBasic.DateInterval.Minute, oLastExecution, dNow)
                        Dim nElapsedSeconds																																		As Long = DateDiff(Microsoft.VisualBasic.DateInterval.Second, oLastExecution, dNow)
                        If nElapsedTime > FrequenzaEsecuzione.Hour Then
                            nStato																																					= EnumStatoFasciaOraria.Mentre
                            oLastExecution																																	= dNow
                        ElseIf nElapsedTime = FrequenzaEsecuzione.Hour Then
                            If nElapsedMinutes > FrequenzaEsecuzione.Minute Then
                                nStato																																			= EnumStatoFasciaOraria.Mentre
                                oLastExecution																																= dNow
                            ElseIf nElapsedMinutes = FrequenzaEsecuzione.Minute Then
                                If nElapsedSeconds > FrequenzaEsecuzione.Second Then
                                    nStato																																		= EnumStatoFasciaOraria.Mentre
                                    oLastExecution																																= dNow
                                End If
                            End If
                        End If


                    End If

                End If

            ElseIf GetOnlyTimeFromDate(dNow) > GetOnlyTimeFromDate(EndTime) Then
                nStato																																							= EnumStatoFasciaOraria.Dopo
            End If

            ' Between runs the read yields Indefinito, so inside the window the stored state moves
            ' between Mentre and Indefinito, and each move raises the event with the state it
            ' left.
            If nStato <> nStatoAlerts Then
                Dim nOldStato																																						As EnumStatoFasciaOraria = nStatoAlerts
                nStatoAlerts																																						= nStato
                RaiseEvent AlertStatoChanged(Me, nOldStato)
            End If

            Return nStato
        End Get
    End Property

    Private Function getTime() As Date
        Return Now()
    End Function

    ''' <summary>
    ''' True when any of hour, minute or second is non-zero, so a midnight time counts as undefined.
    ''' </summary>
    Private ReadOnly Property IsTimeDefined(dTime As Date) As Boolean
        Get
            Try
                Return (dTime.Hour + dTime.Minute + dTime.Second) > 0
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Builds a summary label. For start 08:00, end 12:30, a frequency of 00:15:00 and
    ''' AllertsFrequency 5000 it yields "08.00-12.30 ogni 15' 5sec."; with no frequency the middle
    ''' part is " Unica".
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Dim sText																																								As String=""
            If IsTimeDefined(StartTime) Then
                sText																																							= Format(StartTime.Hour, "00") & "." & Format(StartTime.Minute, "00")
                ' The end time is shown only after a defined start time, so a window starting at
                ' midnight has no range text at all.
                If IsTimeDefined(EndTime) Then
                    sText																																						&= "-" & Format(EndTime.Hour, "00") & "." & Format(EndTime.Minute, "00")
                End If
            End If

            If FrequenzaEsecuzione = Nothing Then
                sText																																							&= " Unica"
            Else

                sText																																							&= " ogni "
                If FrequenzaEsecuzione.Hour > 0 Then

                    If FrequenzaEsecuzione.Minute > 0 Then
                        If FrequenzaEsecuzione.Second > 0 Then

                            sText																																				&= Format(FrequenzaEsecuzione.Hour, "00") & "h " & Format(FrequenzaEsecuzione.Minute, "00") & "' " & Format(FrequenzaEsecuzione.Second, "00") & "'' "
                        Else

                            sText																																				&= Format(FrequenzaEsecuzione.Hour, "00") & "h " & Format(FrequenzaEsecuzione.Minute, "00") & "'"
                        End If
                    Else
                        ' Hours with seconds but no minutes still print the minute field, as 00'.
                        If FrequenzaEsecuzione.Second > 0 Then
                            sText																																				&= Format(FrequenzaEsecuzione.Hour, "00") & "h " & Format(FrequenzaEsecuzione.Minute, "00") & "' " & Format(FrequenzaEsecuzione.Second, "00") & "'' "
                        Else

                            sText																																				&= Format(FrequenzaEsecuzione.Hour, "00") & "h"
                        End If
                    End If


                ElseIf FrequenzaEsecuzione.Minute > 0 Then
                    If FrequenzaEsecuzione.Second > 0 Then

                        sText																																					&= Format(FrequenzaEsecuzione.Minute, "00") & "' " & Format(FrequenzaEsecuzione.Second, "00") & "'' "
                    Else

                        sText																																					&= Format(FrequenzaEsecuzione.Minute, "00") & "'"
                    End If

                ElseIf FrequenzaEsecuzione.Second > 0 Then

                    sText																																						&= Format(FrequenzaEsecuzione.Second, "00") & "'' "
                End If
            End If

            ' The alert interval is shown in seconds, rounded to a whole number.
            If AllertsFrequency > 0 Then
                sText																																							&= " " & (Math.Round(AllertsFrequency / 1000, 0)).ToString & "sec."
            End If

            Return sText
        End Get
    End Property

    Public Event AlertStatoChanged(FasciaOraria As clsFasciaOraria, StatoPrecedente As EnumStatoFasciaOraria)
    ''' <summary>
    ''' Milliseconds between automatic state checks; zero or less means no timer. The timer interval
    ''' is capped at 10000, so a value of 60000 still checks every ten seconds. The timer is created
    ''' only when none exists, so a later positive value is stored but leaves a running timer's
    ''' interval unchanged.
    ''' </summary>
    Public Property AllertsFrequency() As Long
        Get
            Return nFrequenzaVerificaStato
        End Get
        Set(ByVal Value As Long)
            nFrequenzaVerificaStato = Value

            If nFrequenzaVerificaStato > 0 Then
                If oTimerAlerts Is Nothing Then
                    oTimerAlerts = New Timers.Timer(Math.Min(nFrequenzaVerificaStato, 10000))
                    AddHandler oTimerAlerts.Elapsed, AddressOf OnTimerAlertsEllapsed
                    oTimerAlerts.Start()
                End If
            Else
                ' Detaching, stopping and disposing before clearing the reference lets a later
                ' positive value start a fresh timer.
                If oTimerAlerts IsNot Nothing Then
                    RemoveHandler oTimerAlerts.Elapsed, AddressOf OnTimerAlertsEllapsed
                    oTimerAlerts.Stop()
                    oTimerAlerts.Dispose()
                    oTimerAlerts = Nothing
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Runs on a thread-pool thread of System.Timers.Timer; the property read does all the work and
    ''' raises AlertStatoChanged from that thread when the state changes.
    ''' </summary>
    Private Sub OnTimerAlertsEllapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
        Dim Stato																																										As EnumStatoFasciaOraria = Me.StatoFasciaOraria
    End Sub


End Class
