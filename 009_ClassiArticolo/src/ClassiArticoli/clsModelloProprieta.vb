' Loads, caches, copies and saves a property model: a description row in NOMI_MODELLI_<Table> plus
' one row per property in MODELLI_<Table>, each holding the property id and a grid placement (row,
' column, spans, flow direction). The constructor that takes a table, an id and a connection
' checks a shared cache first. The cache group name is "NOMI_MODELLI_" plus the table, and the key
' is the id. On a miss it calls LoadModello and caches a clone; on a hit it copies the cached
' clone's fields. SaveModello rewrites the description and all property rows inside one
' transaction. clsCellProprieta carries the placement of one property.
Imports System.Windows.Forms

Namespace ClassiArticoli
Public Class clsModelloProprieta
    ''' <summary>
    ''' Used by every load and save; Clone and the cache-hit path hand the same connection object on
    ''' rather than opening another.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private cTable As String = ""
    Private nIdModello As Long = 0
    Private cDescr As String = ""
    ''' <summary>
    ''' Holds clsNomeProprietaBase items keyed by the property id as a string, so a property id can
    ''' appear only once.
    ''' </summary>
    Private oNomiProprieta As New Collection
    ''' <summary>
    ''' Recomputed by both load methods from the placements read; SaveModello writes real placements
    ''' only when this is Campi.
    ''' </summary>
    Private nTipoLayoutModello As DefTipoLayoutModello = DefTipoLayoutModello.Tabella

    ''' <summary>
    ''' Tabella is chosen when any loaded row has row 0 or column 0, Campi otherwise, including when
    ''' no rows were read.
    ''' </summary>
    Enum DefTipoLayoutModello As Long
        Tabella = 1
        Campi = 2
    End Enum

    ''' <summary>
    ''' Holds clsCellProprieta items in load order with no key; SaveModello pairs them with
    ''' properties by IdProprieta.
    ''' </summary>
    Private oTabsProprieta As New Collection

    ''' <summary>
    ''' Returns a clone of the cached entry, so callers can change it without touching the cache; it
    ''' returns Nothing on a miss or when the lookup throws.
    ''' </summary>
    Public Shared Function GetModelloOptimized(ByVal Table As String, ByVal IdModello As Long) As clsModelloProprieta
        Dim oRetModello As clsModelloProprieta = Nothing

        Try
            Dim oModello As clsModelloProprieta = clsSingletonCollection.Objects("NOMI_MODELLI_" & Table, IdModello.ToString)

            If oModello IsNot Nothing Then
                oRetModello = oModello.Clone
            End If
        Catch ex As Exception
            oRetModello = Nothing
        End Try

        Return oRetModello
    End Function

    ''' <summary>
    ''' Uses the same group name as the cache getter and setter, so it acts on every cached model of
    ''' that table at once.
    ''' </summary>
    Public Shared Sub ResetOptimize(ByVal Table As String)
        Call clsSingletonCollection.Reset("NOMI_MODELLI_" & Table)
    End Sub

    ''' <summary>
    ''' The entry is keyed by the model's own IdModello; any error, including a Nothing model, is
    ''' swallowed and the model is simply not cached.
    ''' </summary>
    Public Shared Sub SetModelloOptimized(ByVal Table As String, ByVal oModello As clsModelloProprieta)
        Try
            clsSingletonCollection.Objects("NOMI_MODELLI_" & Table, oModello.IdModello.ToString) = oModello
        Catch ex As Exception
            'Gestione dell'errore
        End Try
    End Sub

    Public Sub New()

    End Sub

    Public Sub New(ByVal Table As String, ByVal Connection As Priradex.Data.IConnection)
        Me.Table = Table
        Me.Connection = Connection
    End Sub

    ''' <summary>
    ''' Cache-backed constructor: a hit avoids any query, and a miss loads from the database and
    ''' primes the cache for the next caller with the same table and id.
    ''' </summary>
    Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Connection As Priradex.Data.IConnection)
        Dim oModello As clsModelloProprieta = Nothing

        Try
            oModello = GetModelloOptimized(Table, IdModello)
        Catch ex As Exception

        End Try

        If oModello Is Nothing Then
            Me.Table = Table
            Me.IdModello = IdModello
            Me.Connection = Connection

            ' With no connection, a blank table or an id of 0 or less, this only empties the
            ' collections, and that empty model is still cached below.
            Call LoadModello()

            ' A copy of Me is cached whether or not LoadModello found any rows.
            Call SetModelloOptimized(Table, Me.Clone)
        Else
            ' The connection passed in wins; the cached one is used only when the argument is
            ' Nothing.
            oConnection = Connection
            If oConnection Is Nothing AndAlso Not oModello.oConnection Is Nothing Then
                oConnection = oModello.oConnection
            End If

            cTable = oModello.cTable
            nIdModello = oModello.nIdModello
            cDescr = oModello.cDescr
            nTipoLayoutModello = oModello.nTipoLayoutModello

            ' Fresh collections are built from the cached clone's items so this instance shares no
            ' collection with anything else.
            oNomiProprieta = New Collection

            If Not oModello.oNomiProprieta Is Nothing Then
                For Each oNomeProprieta As clsNomeProprietaBase In oModello.oNomiProprieta
                    oNomiProprieta.Add(oNomeProprieta.Clone, oNomeProprieta.IdProprieta.ToString)
                Next
            End If

            oTabsProprieta = New Collection

            If Not oModello.oTabsProprieta Is Nothing Then
                For Each oCellProp As clsCellProprieta In oModello.oTabsProprieta
                    oTabsProprieta.Add(oCellProp.Clone)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' No connection is set, so LoadModello and SaveModello do nothing until Connection is
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Descrizione As String)
        Me.Table = Table
        Me.IdModello = IdModello
        Me.Descrizione = Descrizione
    End Sub

    Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Descrizione As String, ByVal Connection As Priradex.Data.IConnection)
        Me.Table = Table
        Me.IdModello = IdModello
        Me.Descrizione = Descrizione
        Me.Connection = Connection
    End Sub

    ''' <summary>
    ''' The passed collection is adopted as is, not copied, and TabsProprieta stays empty, so a save
    ''' of a Campi layout writes zero placements.
    ''' </summary>
    Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Descrizione As String, ByVal NomiProprieta As Collection, ByVal Connection As Priradex.Data.IConnection)
        Me.Table = Table
        Me.IdModello = IdModello
        Me.Descrizione = Descrizione
        Me.NomiProprieta = NomiProprieta
        Me.Connection = Connection
    End Sub

    ''' <summary>
    ''' Both collections are emptied first; when the guard fails the model ends up empty, while
    ''' Descrizione and TipoLayoutModello keep their old values.
    ''' </summary>
    Public Sub LoadModello()
        NomiProprieta.Clear()
        TabsProprieta.Clear()

        If Not Connection Is Nothing AndAlso Table.Trim <> "" AndAlso IdModello > 0 Then
            Try
                Dim cSql As String
                Dim oRs As Priradex.Data.IRecordSet

                cSql = "select * from " _
                    & "NOMI_MODELLI_" & Table _
                    & " where idmodello = " & IdModello.ToString

                oRs = Connection.ExecuteQuery(cSql)

                ' The description is overwritten only when a header row exists and its descr is
                ' not null; otherwise the previous text stays.
                If Not oRs.EOF AndAlso Not oRs.Fields("descr").IsNull Then
                    Descrizione = oRs.Fields("descr").Value.ToString
                End If

                oRs.Close()

                cSql = "select * from " _
                    & "MODELLI_" & Table _
                    & " where IDMODELLO = " & IdModello.ToString

                oRs = Connection.ExecuteQuery(cSql)

                Dim lPropTabella As Boolean = False

                Do While Not oRs.EOF

                    ' The property id is the Collection key, so a repeated idproprieta makes Add
                    ' throw, and the error goes on to the caller.
                    NomiProprieta.Add(New clsNomeProprietaBase("NOMI_PROPRIETA_" & Table, oRs.Fields("idproprieta").Value, Connection), oRs.Fields("idproprieta").Value.ToString)
                    TabsProprieta.Add(New clsCellProprieta(oRs.Fields("fila").Value, oRs.Fields("colonna").Value, oRs.Fields("num_file").Value, oRs.Fields("num_colonne").Value, oRs.Fields("idproprieta").Value, oRs.Fields("flow_direction").Value))

                    ' Example: cells (1,1) and (0,2) give Tabella because of the zero row; cells
                    ' (1,1) and (2,3) give Campi.
                    If oRs.Fields("fila").Value = 0 OrElse oRs.Fields("colonna").Value = 0 Then
                        lPropTabella = True
                    End If

                    oRs.MoveNext()
                Loop

                If lPropTabella = True Then
                    nTipoLayoutModello = DefTipoLayoutModello.Tabella
                Else
                    nTipoLayoutModello = DefTipoLayoutModello.Campi
                End If

                oRs.Close()

            Catch ex As Exception
                ' The exception reaches the caller with the collections possibly partly filled.
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a pseudo-model with id 0 that lists every property of NOMI_PROPRIETA_&lt;Table&gt;,
    ''' one per row, stacked in column 1.
    ''' </summary>
    Public Sub LoadModelloTutteLeProprieta()
        IdModello = 0

        NomiProprieta.Clear()
        TabsProprieta.Clear()

        ' The IdModello test always holds because it was set to 0 just above; only the connection
        ' and table decide.
        If Not Connection Is Nothing AndAlso Table.Trim <> "" AndAlso IdModello = 0 Then
            ' Unlike LoadModello, errors here are swallowed, which can leave the collections
            ' partly filled.
            Try
                Dim cSql As String
                Dim oRs As Priradex.Data.IRecordSet

                ' Picks up a description only if a header row with id 0 exists.
                cSql = "select * from " _
                    & "NOMI_MODELLI_" & Table _
                    & " where idmodello = " & IdModello.ToString

                oRs = Connection.ExecuteQuery(cSql)

                If Not oRs.EOF AndAlso Not oRs.Fields("descr").IsNull Then
                    Descrizione = oRs.Fields("descr").Value.ToString
                End If

                oRs.Close()

                'Carico la lista delle proprieta e me ne ritavvalo 1 per modello
                cSql = "select"
                cSql &= " idmodello,"
                cSql &= " idproprieta,"
                cSql &= " obbligatorio,"
                cSql &= " idstato_riga,"
                cSql &= " idattr,"
                cSql &= " data_ins,"
                cSql &= " data_agg,"
                ' The inner query orders by idproprieta and rownum numbers the outer rows from 1.
                ' Example: ids 5, 7 and 9 become cells (1,1), (2,1) and (3,1), each with num_file
                ' 3, the total property count.
                cSql &= " rownum as fila,"
                cSql &= " 1 as colonna,"
                cSql &= " (select count(*) from nomi_proprieta_" & Table & ") as num_file,"
                cSql &= " 1 as num_colonne,"
                cSql &= " 0 as flow_direction"
                cSql &= " from"
                cSql &= " ("
                cSql &= " select "
                cSql &= " 0 as idmodello, "
                cSql &= " idproprieta, "
                cSql &= " 0 as obbligatorio, "
                cSql &= " 0 as idstato_riga, "
                cSql &= " 0 as idattr, "
                cSql &= " sysdate as data_ins, "
                cSql &= " sysdate as data_agg "
                cSql &= " from nomi_proprieta_" & Table
                cSql &= " order by"
                cSql &= " idproprieta"
                cSql &= " )"

                oRs = Connection.ExecuteQuery(cSql)

                Dim lPropTabella As Boolean = False

                Do While Not oRs.EOF

                    NomiProprieta.Add(New clsNomeProprietaBase("NOMI_PROPRIETA_" & Table, oRs.Fields("idproprieta").Value, Connection), oRs.Fields("idproprieta").Value.ToString)
                    TabsProprieta.Add(New clsCellProprieta(oRs.Fields("fila").Value, oRs.Fields("colonna").Value, oRs.Fields("num_file").Value, oRs.Fields("num_colonne").Value, oRs.Fields("idproprieta").Value, oRs.Fields("flow_direction").Value))

                    If oRs.Fields("fila").Value = 0 OrElse oRs.Fields("colonna").Value = 0 Then
                        lPropTabella = True
                    End If

                    oRs.MoveNext()
                Loop

                ' Every row here has a row of at least 1 and column 1, so a successful load always
                ' ends as Campi.
                If lPropTabella = True Then
                    nTipoLayoutModello = DefTipoLayoutModello.Tabella
                Else
                    nTipoLayoutModello = DefTipoLayoutModello.Campi
                End If

                oRs.Close()

            Catch ex As Exception
                'Gestione dell'errore
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every statement succeeds and the transaction is committed; with no
    ''' connection, a blank table or an id of 0 or less it returns False and touches nothing.
    ''' </summary>
    Public Function SaveModello() As Boolean
        Dim lRetOK As Boolean = False

        If Not Connection Is Nothing AndAlso Table.Trim <> "" AndAlso IdModello > 0 Then
            Try
                Dim cSql As String = ""
                Dim lIns As Boolean = (IdModello = 0)

                Connection.BeginTransaction()

                If Not lIns = True Then
                    cSql = "select * from " _
                            & "NOMI_MODELLI_" & Table _
                            & " where IDMODELLO = " & IdModello.ToString

                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)

                    ' Insert versus update is decided by whether a header row with this id already
                    ' exists.
                    lIns = oRs.EOF

                    oRs.Close()
                End If

                If lIns = True Then
                    cSql = "insert into NOMI_MODELLI_" & Table
                    cSql &= " ("
                    cSql &= " DESCR"
                    cSql &= " )"
                    cSql &= " values"
                    cSql &= " ("
                    ' Single quotes are doubled for the SQL literal, so O'Neil is written as
                    ' 'O''Neil'.
                    cSql &= " '" & Descrizione.Replace("'", "''") & "'"
                    cSql &= " )"

                    ' IdModello is replaced by what ExecuteNonQuery returns for IDMODELLO, and the
                    ' save counts as failed if that is not positive.
                    IdModello = Connection.ExecuteNonQuery(cSql, "IDMODELLO", False)

                    lRetOK = (IdModello > 0)
                Else
                    cSql = "update NOMI_MODELLI_" & Table
                    cSql &= " set"
                    cSql &= " DESCR = '" & Descrizione.Replace("'", "''") & "'"
                    cSql &= " where"
                    cSql &= " IDMODELLO = " & IdModello.ToString

                    lRetOK = (Connection.ExecuteNonQuery(cSql, False) > 0)
                End If

                If lRetOK = True Then
                    'Qui devo cancellare le vecchie proprieta
                    cSql = "select * from " _
                            & "MODELLI_" & Table _
                            & " where IDMODELLO = " & IdModello.ToString

                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)

                    ' The delete runs only when rows exist, so its affected-row count must be
                    ' positive for the save to go on.
                    If Not oRs.EOF = True Then
                        'Esistono proprieta del modello della tabella, le cancello
                        cSql = "delete from " _
                            & "MODELLI_" & Table _
                            & " where IDMODELLO = " & IdModello.ToString

                        lRetOK = (Connection.ExecuteNonQuery(cSql, False) > 0)
                    End If

                    oRs.Close()

                    'Qui devo inserire le nuove proprieta
                    For Each oNomeProprieta As iNomeProprietaBase In NomiProprieta
                        Dim nRow As Long = 0
                        Dim nCol As Long = 0
                        Dim nRowSpan As Long = 0
                        Dim nColSpan As Long = 0
                        Dim nFlowDirection As FlowDirection = FlowDirection.TopDown

                        ' In a Tabella layout, placements are not looked up at all and every
                        ' property is written with zeros and the TopDown direction.
                        If TipoLayoutModello = DefTipoLayoutModello.Campi Then
                            For Each oCellProprieta As clsCellProprieta In oTabsProprieta
                                ' Only the first cell with the matching id is used; any later
                                ' duplicates are ignored.
                                If oCellProprieta.IdProprieta = oNomeProprieta.IdProprieta Then
                                    nRow = oCellProprieta.Row
                                    nCol = oCellProprieta.Col
                                    nRowSpan = oCellProprieta.RowSpan
                                    nColSpan = oCellProprieta.ColSpan
                                    nFlowDirection = oCellProprieta.FlowDirection

                                    Exit For
                                End If
                            Next
                        End If

                        cSql = "insert into MODELLI_" & Table
                        cSql &= " ("
                        cSql &= "  idmodello,"
                        cSql &= "  idproprieta,"
                        cSql &= "  obbligatorio,"
                        cSql &= "  fila,"
                        cSql &= "  colonna,"
                        cSql &= "  num_file,"
                        cSql &= "  num_colonne,"
                        cSql &= "  flow_direction"
                        cSql &= " )"
                        cSql &= " values"
                        cSql &= " ("
                        cSql &= " " & IdModello.ToString & ","
                        cSql &= " " & oNomeProprieta.IdProprieta.ToString & ","
                        cSql &= " 1,"
                        cSql &= " " & nRow.ToString & ","
                        cSql &= " " & nCol.ToString & ","
                        cSql &= " " & nRowSpan.ToString & ","
                        cSql &= " " & nColSpan.ToString & ","
                        ' The direction is stored as its integer value, which LoadModello passes
                        ' back into the clsCellProprieta constructor.
                        cSql &= " " & CInt(nFlowDirection).ToString
                        cSql &= " )"

                        lRetOK = (Connection.ExecuteNonQuery(cSql, False) > 0)

                        ' The first failed insert stops the loop, and the rollback below undoes
                        ' the header and delete as well.
                        If lRetOK = False Then
                            Exit For
                        End If
                    Next
                End If

                If lRetOK = True Then
                    Connection.EndTransaction()
                Else
                    Connection.RollBack()
                End If
            Catch ex As Exception
                ' After a rollback, IdModello may still hold the id returned by a rolled-back
                ' insert.
                Connection.RollBack()
                lRetOK = False
            End Try
        End If

        Return lRetOK
    End Function

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Public Property Table() As String
        Get
            Return cTable
        End Get
        Set(ByVal value As String)
            cTable = value
        End Set
    End Property

    Public Property IdModello() As Long
        Get
            Return nIdModello
        End Get
        Set(ByVal value As Long)
            nIdModello = value
        End Set
    End Property

    Public Property Descrizione() As String
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property

    Public Property NomiProprieta() As Collection
        Get
            Return oNomiProprieta
        End Get
        Set(ByVal value As Collection)
            oNomiProprieta = value
        End Set
    End Property

    Public Property TabsProprieta() As Collection
        Get
            Return oTabsProprieta
        End Get
        Set(ByVal value As Collection)
            oTabsProprieta = value
        End Set
    End Property

    Public Property TipoLayoutModello() As DefTipoLayoutModello
        Get
            Return nTipoLayoutModello
        End Get
        Set(ByVal value As DefTipoLayoutModello)
            nTipoLayoutModello = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the clone its own collections: property items are copied through their Clone under the
    ''' same id keys, and cells are rebuilt through the constructor; only the connection is shared.
    ''' </summary>
    Public Function Clone() As clsModelloProprieta
        Dim oModello As New clsModelloProprieta

        oModello.oConnection = oConnection
        oModello.cTable = cTable
        oModello.nIdModello = nIdModello
        oModello.cDescr = cDescr
        oModello.nTipoLayoutModello = nTipoLayoutModello
        oModello.oNomiProprieta = New Collection
        oModello.oTabsProprieta = New Collection

        For Each oNomeProprieta As clsNomeProprietaBase In oNomiProprieta
            oModello.oNomiProprieta.Add(oNomeProprieta.Clone, oNomeProprieta.IdProprieta.ToString)
        Next

        For Each oCellProp As clsCellProprieta In oTabsProprieta
            oModello.oTabsProprieta.Add(New clsCellProprieta(oCellProp.Row, oCellProp.Col, oCellProp.RowSpan, oCellProp.ColSpan, oCellProp.IdProprieta, oCellProp.FlowDirection))
        Next

        Return oModello
    End Function
End Class

''' <summary>
''' Placement of one property in the model grid; every field defaults to zero and the direction
''' defaults to TopDown.
''' </summary>
Public Class clsCellProprieta
    Private nRow As Long = 0
    Private nCol As Long = 0
    Private nRowSpan As Long = 0
    Private nColSpan As Long = 0
    Private nIdProprieta As Long = 0
    Private oFlowDirection As FlowDirection = FlowDirection.TopDown

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Argument order is row, column, row span, column span, property id, direction, which matches
    ''' the column order both load methods pass in.
    ''' </summary>
    Public Sub New(ByVal nRow As Long, ByVal nCol As Long, ByVal RowSpan As Long, ByVal ColSpan As Long, ByVal nIdProprieta As Long, ByVal FlowDirection As FlowDirection)
        Me.Row = nRow
        Me.Col = nCol
        Me.RowSpan = RowSpan
        Me.ColSpan = ColSpan
        Me.IdProprieta = nIdProprieta
        Me.FlowDirection = FlowDirection
    End Sub

    Public Function Clone() As clsCellProprieta
        ' Sets the backing fields directly, giving the same values as the constructor would.
        Return New clsCellProprieta With {.nRow = nRow, .nCol = nCol, .nRowSpan = nRowSpan, .nColSpan = nColSpan, .nIdProprieta = nIdProprieta, .oFlowDirection = oFlowDirection}
    End Function

    Public Property FlowDirection() As FlowDirection
        Get
            Return oFlowDirection
        End Get
        Set(ByVal value As FlowDirection)
            oFlowDirection = value
        End Set
    End Property

    Public Property Row() As Long
        Get
            Return nRow
        End Get
        Set(ByVal value As Long)
            nRow = value
        End Set
    End Property

    Public Property RowSpan() As Long
        Get
            Return nRowSpan
        End Get
        Set(ByVal value As Long)
            nRowSpan = value
        End Set
    End Property

    Public Property Col() As Long
        Get
            Return nCol
        End Get
        Set(ByVal value As Long)
            nCol = value
        End Set
    End Property

    Public Property ColSpan() As Long
        Get
            Return nColSpan
        End Get
        Set(ByVal value As Long)
            nColSpan = value
        End Set
    End Property

    Public Property IdProprieta() As Long
        Get
            Return nIdProprieta
        End Get
        Set(ByVal value As Long)
            nIdProprieta = value
        End Set
    End Property

End Class
End Namespace
