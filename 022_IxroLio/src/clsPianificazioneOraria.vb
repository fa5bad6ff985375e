''' <summary>
''' Keeps a set of time windows keyed by the long time string of their start, so adding a window
''' whose start formats the same replaces the one stored there. Each Add and Remove detaches the
''' event handler from a window being dropped. Add attaches the handler to a new window when that
''' window's AllertsFrequency is above zero at that moment. The handler turns a window's
''' AlertStatoChanged into FasciaOrariaStarted or FasciaOrariaEnded. It and CurrentFasciaOraria both
''' read StatoFasciaOraria, which advances the window's own run schedule.
''' </summary>
Public Class clsPianificazioneOraria

    Public Event FasciaOrariaStarted(FasciaOraria As clsFasciaOraria)
    Public Event FasciaOrariaEnded(FasicaOraria As clsFasciaOraria)

    Private oFasceOrarie                                                                                                                As New Collection

    Public Sub New()
        FasceOrarie.Clear()
    End Sub

    Public Property FasceOrarie() As Collection
        Get
            Return oFasceOrarie
        End Get
        Set(ByVal Value As Collection)
            oFasceOrarie = Value
        End Set
    End Property

    Public Sub Add(FasciaOraria As clsFasciaOraria)
        Dim oFasciaExisting																																					As clsFasciaOraria = Nothing
        ' The key is the current culture's formatting of the time of day, so two windows starting
        ' at the same second on different dates collide.
        If FasceOrarie.Contains(FasciaOraria.StartTime.ToLongTimeString) Then
            oFasciaExisting = CType(FasceOrarie.Item(FasciaOraria.StartTime.ToLongTimeString), clsFasciaOraria)
            If oFasciaExisting.AllertsFrequency > 0 Then
                RemoveHandler oFasciaExisting.AlertStatoChanged, AddressOf CaptureFasciaOrariaStatoChanged
            End If
            FasceOrarie.Remove(FasciaOraria.StartTime.ToLongTimeString)
        End If
        ' AllertsFrequency must be set before adding; setting it later leaves the window without
        ' this handler.
        If FasciaOraria.AllertsFrequency > 0 Then
            AddHandler FasciaOraria.AlertStatoChanged, AddressOf CaptureFasciaOrariaStatoChanged
        End If
        FasceOrarie.Add(FasciaOraria, FasciaOraria.StartTime.ToLongTimeString)
    End Sub

    ''' <summary>
    ''' The window built here starts with AllertsFrequency zero and gets no handler.
    ''' </summary>
    Public Sub Add(StartTime As Date, EndTime As Date)
        Dim oFasciaExisting																																					As clsFasciaOraria = Nothing
        If FasceOrarie.Contains(StartTime.ToLongTimeString) Then
            oFasciaExisting = CType(FasceOrarie.Item(StartTime.ToLongTimeString), clsFasciaOraria)
            If oFasciaExisting.AllertsFrequency > 0 Then
                RemoveHandler oFasciaExisting.AlertStatoChanged, AddressOf CaptureFasciaOrariaStatoChanged
            End If
            FasceOrarie.Remove(StartTime.ToLongTimeString)
        End If
        FasceOrarie.Add(New clsFasciaOraria(StartTime, EndTime), StartTime.ToLongTimeString)
    End Sub
    Public Sub Add(StartTime As Date, EndTime As Date, Frequency As Date)
        Dim oFasciaExisting																																					As clsFasciaOraria = Nothing
        Dim oFascia																																									As New clsFasciaOraria(StartTime, EndTime, Frequency)
        If FasceOrarie.Contains(oFascia.StartTime.ToLongTimeString) Then
            oFasciaExisting = CType(FasceOrarie.Item(oFascia.StartTime.ToLongTimeString), clsFasciaOraria)
            If oFasciaExisting.AllertsFrequency > 0 Then
                RemoveHandler oFasciaExisting.AlertStatoChanged, AddressOf CaptureFasciaOrariaStatoChanged
            End If
            FasceOrarie.Remove(oFascia.StartTime.ToLongTimeString)
        End If
        ' A window just built by the constructor has AllertsFrequency zero, so this check does not
        ' attach the handler here.
        If oFascia.AllertsFrequency > 0 Then
            AddHandler oFascia.AlertStatoChanged, AddressOf CaptureFasciaOrariaStatoChanged
        End If
        FasceOrarie.Add(oFascia, oFascia.StartTime.ToLongTimeString)
    End Sub

    ''' <summary>
    ''' Removes whatever window is stored under the same start key, which need not be the instance
    ''' passed.
    ''' </summary>
    Public Sub Remove(FasciaOraria As clsFasciaOraria)
        Dim oFasciaExisting																																					As clsFasciaOraria = Nothing
        If FasceOrarie.Contains(FasciaOraria.StartTime.ToLongTimeString) Then
            oFasciaExisting = CType(FasceOrarie.Item(FasciaOraria.StartTime.ToLongTimeString), clsFasciaOraria)
            If oFasciaExisting.AllertsFrequency > 0 Then
                RemoveHandler oFasciaExisting.AlertStatoChanged, AddressOf CaptureFasciaOrariaStatoChanged
            End If
            FasceOrarie.Remove(oFasciaExisting.StartTime.ToLongTimeString)
        End If
    End Sub
    Public Sub Remove(StartTime As Date)
        Dim oFasciaExisting																																					As clsFasciaOraria = Nothing
        If FasceOrarie.Contains(StartTime.ToLongTimeString) Then
            oFasciaExisting = CType(FasceOrarie.Item(StartTime.ToLongTimeString), clsFasciaOraria)
            If oFasciaExisting.AllertsFrequency > 0 Then
                RemoveHandler oFasciaExisting.AlertStatoChanged, AddressOf CaptureFasciaOrariaStatoChanged
            End If
            FasceOrarie.Remove(oFasciaExisting.StartTime.ToLongTimeString)
        End If
    End Sub

    ''' <summary>
    ''' Receives the state the window left. The new state comes from reading StatoFasciaOraria
    ''' again, which recomputes it, may update the window's last-run time and may raise
    ''' AlertStatoChanged again before the comparison.
    ''' </summary>
    Private Sub CaptureFasciaOrariaStatoChanged(FasciaOraria As clsFasciaOraria, OldStato As clsFasciaOraria.EnumStatoFasciaOraria)
        If FasciaOraria.StatoFasciaOraria = clsFasciaOraria.EnumStatoFasciaOraria.Mentre Then
            If OldStato = clsFasciaOraria.EnumStatoFasciaOraria.Prima Or OldStato = clsFasciaOraria.EnumStatoFasciaOraria.Indefinito Then
                RaiseEvent FasciaOrariaStarted(FasciaOraria)
            End If
        ElseIf FasciaOraria.StatoFasciaOraria = clsFasciaOraria.EnumStatoFasciaOraria.Dopo Then
            ' Ended is raised when the window reads Dopo after any of the other three states.
            If OldStato = clsFasciaOraria.EnumStatoFasciaOraria.Prima Or OldStato = clsFasciaOraria.EnumStatoFasciaOraria.Mentre Or OldStato = clsFasciaOraria.EnumStatoFasciaOraria.Indefinito Then
                RaiseEvent FasciaOrariaEnded(FasciaOraria)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first window, in insertion order, whose read gives Mentre, or Nothing if none
    ''' does. Each window visited is read, so it may record a run and raise its event.
    ''' </summary>
    Private ReadOnly Property CurrentFasciaOraria() As clsFasciaOraria
        Get
            Dim oCurrentFasciaOraria																																As clsFasciaOraria = Nothing
            For Each oFasciaOraria As clsFasciaOraria In FasceOrarie
                If oFasciaOraria.StatoFasciaOraria = clsFasciaOraria.EnumStatoFasciaOraria.Mentre Then
                    oCurrentFasciaOraria = oFasciaOraria
                    Exit For
                End If
            Next

            Return oCurrentFasciaOraria
        End Get
    End Property
End Class
