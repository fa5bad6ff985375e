' Building a place type first asks the shared cache in clsBufferingTipoUbicazione for an instance
' with the same id. On a hit, the fields are copied from that instance. On a miss, Load reads the
' type row, then the pictures row, then builds the layout, and the new instance is offered to the
' cache. Property setters change only this object and raise FontChanged or ForeColorChanged. The
' cache is a shared dictionary keyed by id and guarded by one lock, and switching buffering on or
' off empties it.
Imports Priradex.Data

''' <summary>
''' One place type (table, room, seat map...): the TIPO_UBICAZIONE row with its font, colour and
''' size, the pictures of IMMAGINI_TIPO_UBICAZIONE and the layout. The class only loads; the
''' editor saves the rows itself. Id 0 is the 'BASE' row. While clsBufferingTipoUbicazione is on,
''' a type is read from the database once and later instances copy it.
''' </summary>
Public Class clsTipoUbicazione

    Public Event FontChanged(TipoUbicazione As clsTipoUbicazione)
    Public Event ForeColorChanged(TipoUbicazione As clsTipoUbicazione)

    Private nIdTipoUbicazione As Long = 0
    Private cDescr As String = ""
    Private lGestionePosti As Boolean = False
    Private nCapacita As Long = 0
    ''' <summary>
    ''' These defaults stay whenever the row is missing or a column is null: Tahoma 10, black, 100
    ''' by 100.
    ''' </summary>
    Private oFont As Font = New Font("Tahoma", 10)
    Private oForeColor As Color = Color.Black
    Private oSize As Size = New Size(100, 100)
    Private oImmagineEsterna As Image = Nothing
    Private oImmagineInterna As Image = Nothing
    Private oLayout As clsTipoUbicazioneLayout = Nothing

    Public Sub New(IdTipoUbicazione As Long, Connection As IConnection)
        nIdTipoUbicazione = IdTipoUbicazione
        ' GetBuffered answers Nothing while buffering is off, so every construction then reads the
        ' database.
        Dim oBuffered As clsTipoUbicazione = clsBufferingTipoUbicazione.GetBuffered(IdTipoUbicazione)
        ' On a hit, the Font, both images and the Layout are the same objects as the cached
        ' instance's, so changing the layout's contents shows in both instances. The setters
        ' replace only this instance's field.
        If oBuffered IsNot Nothing Then
            cDescr = oBuffered.Descr
            lGestionePosti = oBuffered.GestionePosti
            nCapacita = oBuffered.Capacita
            oFont = oBuffered.Font
            oForeColor = oBuffered.ForeColor
            oSize = oBuffered.Size
            oImmagineEsterna = oBuffered.ImmagineEsterna
            oImmagineInterna = oBuffered.ImmagineInterna
            oLayout = oBuffered.Layout
        Else
            ' Load runs before AddBuffered, so the cache holds a fully read object, or one left
            ' with defaults if the queries failed.
            Load(Connection)
            clsBufferingTipoUbicazione.AddBuffered(Me)
        End If
    End Sub

    Private Sub Load(Connection As IConnection)
        ' An exception stops reading at that point: fields already read keep their values and the
        ' rest keep their defaults.
        Try
            Dim oRs As IRecordSet = Connection.ExecuteQuery("select * from tipo_ubicazione where idtipo_ubicazione = :pID", New clsParameters(":pID", nIdTipoUbicazione))
            ' Only the first row is read, and when there is none every field keeps its default.
            If Not oRs.EOF Then
                If Not oRs.Fields("descr").IsNull Then cDescr = oRs.Fields("descr").Value.ToString()
                ' Any non-zero value means true, so 2 gives True.
                If Not oRs.Fields("posti").IsNull Then lGestionePosti = CLng(oRs.Fields("posti").Value) <> 0
                If Not oRs.Fields("capacita").IsNull Then nCapacita = CLng(oRs.Fields("capacita").Value)
                ' The font is replaced only when both name and size are present. Style flags are
                ' combined with Or, so bold 1 and italic 1 give Bold Or Italic.
                If Not oRs.Fields("font_name").IsNull AndAlso Not oRs.Fields("font_size").IsNull Then
                    Dim nStyle As FontStyle = FontStyle.Regular
                    If Not oRs.Fields("font_bold").IsNull AndAlso CLng(oRs.Fields("font_bold").Value) <> 0 Then nStyle = nStyle Or FontStyle.Bold
                    If Not oRs.Fields("font_italic").IsNull AndAlso CLng(oRs.Fields("font_italic").Value) <> 0 Then nStyle = nStyle Or FontStyle.Italic
                    If Not oRs.Fields("font_underline").IsNull AndAlso CLng(oRs.Fields("font_underline").Value) <> 0 Then nStyle = nStyle Or FontStyle.Underline
                    oFont = New Font(oRs.Fields("font_name").Value.ToString(), CSng(oRs.Fields("font_size").Value), nStyle)
                End If
                ' FromArgb takes a packed 32-bit value with alpha in the high byte, so the stored
                ' number must carry the alpha too.
                If Not oRs.Fields("fore_color").IsNull Then oForeColor = Color.FromArgb(CInt(oRs.Fields("fore_color").Value))
                If Not oRs.Fields("width").IsNull AndAlso Not oRs.Fields("height").IsNull Then
                    oSize = New Size(CInt(oRs.Fields("width").Value), CInt(oRs.Fields("height").Value))
                End If
            End If
            oRs.Close()

            oRs = Connection.ExecuteQuery("select * from immagini_tipo_ubicazione where idtipo_ubicazione = :pID", New clsParameters(":pID", nIdTipoUbicazione))
            If Not oRs.EOF Then
                If Not oRs.Fields("esterna").IsNull Then oImmagineEsterna = ClassiInterfaccia.clsReadWriteBLOB.GetImageFromFieldBlob(oRs.Fields("esterna"))
                If Not oRs.Fields("interna").IsNull Then oImmagineInterna = ClassiInterfaccia.clsReadWriteBLOB.GetImageFromFieldBlob(oRs.Fields("interna"))
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
        ' The layout is built outside the Try, so it is created even after a failed query, and its
        ' own exceptions reach the constructor.
        oLayout = New clsTipoUbicazioneLayout(nIdTipoUbicazione, Connection)
    End Sub

    ''' <summary>
    ''' Changing the id does not reload the data or re-key the cache entry.
    ''' </summary>
    Public Property IdTipoUbicazione() As Long
        Get
            Return nIdTipoUbicazione
        End Get
        Set(ByVal value As Long)
            nIdTipoUbicazione = value
        End Set
    End Property

    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property

    Public Property GestionePosti() As Boolean
        Get
            Return lGestionePosti
        End Get
        Set(ByVal value As Boolean)
            lGestionePosti = value
        End Set
    End Property

    Public Property Capacita() As Long
        Get
            Return nCapacita
        End Get
        Set(ByVal value As Long)
            nCapacita = value
        End Set
    End Property

    Public Property Font() As Font
        Get
            Return oFont
        End Get
        Set(ByVal value As Font)
            oFont = value
            ' Load and the cache copy assign oFont directly, so this event is raised only by later
            ' assignments.
            RaiseEvent FontChanged(Me)
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return oForeColor
        End Get
        Set(ByVal value As Color)
            oForeColor = value
            RaiseEvent ForeColorChanged(Me)
        End Set
    End Property

    Public Property Size() As Size
        Get
            Return oSize
        End Get
        Set(ByVal value As Size)
            oSize = value
        End Set
    End Property

    Public Property ImmagineEsterna() As Image
        Get
            Return oImmagineEsterna
        End Get
        Set(ByVal value As Image)
            oImmagineEsterna = value
        End Set
    End Property

    Public Property ImmagineInterna() As Image
        Get
            Return oImmagineInterna
        End Get
        Set(ByVal value As Image)
            oImmagineInterna = value
        End Set
    End Property

    Public Property Layout() As clsTipoUbicazioneLayout
        Get
            Return oLayout
        End Get
        Set(ByVal value As clsTipoUbicazioneLayout)
            oLayout = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Descr
    End Function

End Class

''' <summary>
''' Switch for the place-type cache. Setting it (True or False) empties the cache; while it is
''' True each type is read from the database once.
''' </summary>
Public Class clsBufferingTipoUbicazione

    ''' <summary>
    ''' The cache state is shared by all instances and threads, and oSyncLock guards both fields.
    ''' </summary>
    Private Shared lBufferingTipoUbicazione As Boolean = False
    Private Shared oBuffer As New Dictionary(Of Long, clsTipoUbicazione)
    Private Shared oSyncLock As New Object

    Private Sub New()

    End Sub

    Public Shared Property BufferingTipoUbicazione() As Boolean
        Get
            Return lBufferingTipoUbicazione
        End Get
        Set(ByVal Value As Boolean)
            ' Emptying the cache on every assignment means that turning buffering back on forces
            ' fresh reads.
            SyncLock oSyncLock
                lBufferingTipoUbicazione = Value
                oBuffer.Clear()
            End SyncLock
        End Set
    End Property

    Friend Shared Function GetBuffered(IdTipoUbicazione As Long) As clsTipoUbicazione
        SyncLock oSyncLock
            ' An instance is returned only while buffering is on.
            If lBufferingTipoUbicazione AndAlso oBuffer.ContainsKey(IdTipoUbicazione) Then Return oBuffer(IdTipoUbicazione)
        End SyncLock
        Return Nothing
    End Function

    Friend Shared Sub AddBuffered(TipoUbicazione As clsTipoUbicazione)
        SyncLock oSyncLock
            ' Index assignment replaces an existing entry for the same id instead of throwing, so
            ' two instances built at once for one id leave the later one cached.
            If lBufferingTipoUbicazione Then oBuffer(TipoUbicazione.IdTipoUbicazione) = TipoUbicazione
        End SyncLock
    End Sub

End Class
