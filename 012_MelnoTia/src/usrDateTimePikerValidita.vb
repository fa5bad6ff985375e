''' <summary>
''' Wraps a start picker (dtINIZIO) and an end picker (dtFINE) into one validity-period editor.
''' Callers configure it through write-only setters, which pass min and max limits, the initial
''' value, the value type and the enabled state to the matching picker. Each change on either picker
''' is re-raised as one of four events, and every event carries the type and value of both pickers,
''' so a subscriber can judge the whole range from a single notification.
''' </summary>
Public Class usrDateTimePikerValidita


    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
    ''' <summary>
    ''' Sets the start picker's lower limit directly; nothing here keeps the start and end limits
    ''' consistent with each other.
    ''' </summary>
    WriteOnly Property InizioMinData() As Date
        Set(ByVal value As Date)
            dtINIZIO.MinDate = value
        End Set
    End Property
    WriteOnly Property FineMinData() As Date
        Set(ByVal value As Date)
            dtFINE.MinDate = value
        End Set
    End Property
    WriteOnly Property InizioMaxData() As Date
        Set(ByVal value As Date)
            dtINIZIO.MaxDate = value
        End Set
    End Property
    WriteOnly Property FineMaxData() As Date
        Set(ByVal value As Date)
            dtFINE.MaxDate = value
        End Set
    End Property
    ''' <summary>
    ''' Default property indexed by the enabled state, so a caller can write ctl(True) = date. A
    ''' Date Nothing equals Date.MinValue, so passing either sets the start to Immediato.
    ''' </summary>
    Default WriteOnly Property InitialDataInizio(ByVal Enabled As Boolean) As Date
        Set(ByVal value As Date)
            ' Example: ctl(False) = Nothing takes this branch, so the start type becomes
            ' Immediato, its Value is left as it was, and the picker is then disabled.
            If value = Nothing Then
                dtINIZIO.TipoValore() = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
            Else
                Me.dtINIZIO.TipoValore() = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
                dtINIZIO.Value = value
            End If
            ' Enabled is applied in both branches, so the index argument alone decides whether the
            ' user can edit the start.
            dtINIZIO.Enabled = Enabled
        End Set
    End Property
    WriteOnly Property InitialDataFine(ByVal Enabled As Boolean) As Date
        Set(ByVal value As Date)
            ' A missing end date becomes Indefinito, not Immediato as for the start.
            If value = Nothing Then
                Me.dtFINE.TipoValore() = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito
            Else
                Me.dtFINE.TipoValore() = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
                dtFINE.Value = value
            End If
            ' The same rule holds for the end picker: the index argument sets Enabled whatever
            ' date was passed.
            dtFINE.Enabled = Enabled
        End Set
    End Property
    Private Sub dtINIZIO_TipoValueIsChanged(ByVal Tipo As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Value As Date) Handles dtINIZIO.TipoValueIsChanged
        ' The inner handler's Tipo and Value arguments are ignored; the event reads both pickers'
        ' current state instead, start first, then end.
        RaiseEvent TipoInizioChanged(dtINIZIO.TipoValore, dtINIZIO.Value, dtFINE.TipoValore, dtFINE.Value)
    End Sub
    Private Sub dtFINE_TipoValueIsChanged(ByVal Tipo As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Value As Date) Handles dtFINE.TipoValueIsChanged
        RaiseEvent TipoFineChanged(dtINIZIO.TipoValore, dtINIZIO.Value, dtFINE.TipoValore, dtFINE.Value)
    End Sub

    Private Sub dtINIZIO_ValueIsChanged(ByVal Value As Date) Handles dtINIZIO.ValueIsChanged
        ' Value changes go out on separate events from type changes, so subscribers can tell which
        ' picker and which kind of change fired.
        RaiseEvent InizioChanged(dtINIZIO.TipoValore, dtINIZIO.Value, dtFINE.TipoValore, dtFINE.Value)
    End Sub
    Private Sub dtFINE_ValueIsChanged(ByVal Value As Date) Handles dtFINE.ValueIsChanged
        RaiseEvent FineChanged(dtINIZIO.TipoValore, dtINIZIO.Value, dtFINE.TipoValore, dtFINE.Value)
    End Sub

    Event InizioChanged(ByVal TipoInizio As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Inizio As DateTime, ByVal TipoFine As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Fine As DateTime)
    Event FineChanged(ByVal TipoInizio As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Inizio As DateTime, ByVal TipoFine As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Fine As DateTime)
    Event TipoInizioChanged(ByVal TipoInizio As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Inizio As DateTime, ByVal TipoFine As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Fine As DateTime)
    Event TipoFineChanged(ByVal TipoInizio As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Inizio As DateTime, ByVal TipoFine As ClassiArticolo.ClassiArticoli.TipoValoreData, ByVal Fine As DateTime)
End Class
