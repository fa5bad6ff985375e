' Describes price list types and per-list discounts. clsTipoListino turns a type id into its
' description, sale or purchase kind, parent type, percentage and rounding. It first checks the
' shared clsSingletonCollection under the key TIPO_LISTINO and otherwise reads the tipo_listino
' table, then stores a clone there so later instances with the same id skip the query.
' clsScontoListino holds one discount percentage per price list id from sconti_listino. Its Save
' overloads all funnel into the three-argument version, which inserts, updates or writes nothing.
Imports Priradex.Data

Namespace ClassiArticoli
Public Class clsTipoListino
    Private nIdTipoListino As Long = 0
    Private cDescr As String = ""
    Private cIdValuta As String = ""
    ''' <summary>
    ''' The constructors assign this field directly, so only the Connection property setter opens
    ''' the connection.
    ''' </summary>
    Private oConnection As IConnection
    Private nTipo As TipologiaTipoListino = TipologiaTipoListino.Vendita
    Private nIdTipoParent As Long = 0
    Private nPerc As Decimal = 0
    Private nArrotondamento As Decimal = 0

    ''' <summary>
    ''' The connection is used only when the cache has no entry for this id.
    ''' </summary>
    Sub New(ByVal IdTipoListino As Long, ByVal Connection As IConnection)
        Me.oConnection = Connection
        Me.nIdTipoListino = IdTipoListino
        Me.InitTipoListino()
    End Sub

    ''' <summary>
    ''' Builds an instance purely from values, with no connection and no database access; IdValuta
    ''' stays at its initial value.
    ''' </summary>
    Sub New(ByVal IdTipoListino As Long, ByVal Descr As String, ByVal Tipo As TipologiaTipoListino, ByVal IdTipoParent As Long, ByVal Perc As Decimal, ByVal Arrotondamento As Decimal)
        Me.nIdTipoListino = IdTipoListino
        Me.cDescr = Descr
        Me.nTipo = Tipo
        Me.nIdTipoParent = IdTipoParent
        Me.nPerc = Perc
        Me.nArrotondamento = Arrotondamento
    End Sub

    ''' <summary>
    ''' Copies every field except cIdValuta; Clone sets that one afterwards.
    ''' </summary>
    Sub New(ByVal TipoListino As clsTipoListino)
        Me.nIdTipoListino = TipoListino.IdTipoListino
        Me.cDescr = TipoListino.Descr
        Me.oConnection = TipoListino.Connection
        Me.nTipo = TipoListino.nTipo
        Me.nIdTipoParent = TipoListino.nIdTipoParent
        Me.nPerc = TipoListino.nPerc
        Me.nArrotondamento = TipoListino.nArrotondamento
    End Sub

    ''' <summary>
    ''' Assigning a connection that is not open opens it immediately.
    ''' </summary>
    Public Property Connection() As IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal vNewValue As IConnection)
            Me.oConnection = vNewValue
            If Me.oConnection IsNot Nothing AndAlso Me.oConnection.State <> ConnectionState.Open Then
                Me.oConnection.Open()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Goes through the copy constructor and then reassigns every field, which also carries
    ''' cIdValuta across.
    ''' </summary>
    Public Function Clone() As clsTipoListino
        Return New clsTipoListino(Me) With {.nIdTipoListino = nIdTipoListino, .cDescr = cDescr, .cIdValuta = cIdValuta, .oConnection = oConnection, .nTipo = nTipo, .nIdTipoParent = nIdTipoParent, .nPerc = nPerc, .nArrotondamento = nArrotondamento}
    End Function

    ''' <summary>
    ''' Checks the cache first and queries only on a miss. A failing cache read is ignored and
    ''' treated as a miss.
    ''' </summary>
    Private Sub InitTipoListino()
        Dim oTemp As clsTipoListino = Nothing
        Try
            oTemp = clsSingletonCollection.Objects("TIPO_LISTINO", IdTipoListino)
        Catch ex As Exception
        End Try
        ' On a cache hit the type fields are copied, but cIdValuta is not, and the method returns
        ' before touching the database.
        If oTemp IsNot Nothing Then
            cDescr = oTemp.Descr
            nTipo = oTemp.nTipo
            nIdTipoParent = oTemp.nIdTipoParent
            nPerc = oTemp.nPerc
            nArrotondamento = oTemp.nArrotondamento
            Exit Sub
        End If
        Try
            ' nIdTipoListino is a Long, so the concatenation adds only digits.
            Dim cQuery As String = "select * from tipo_listino where idtipo_listino = " & Me.nIdTipoListino
            Dim rs As IRecordSet = Connection.ExecuteQuery(cQuery)
            ' With no row, the field defaults stay in place. They are still cached below, so later
            ' instances with this id get the same defaults without querying.
            If Not rs.EOF Then
                If Not rs.Fields("descr").IsNull Then Me.cDescr = rs.Fields("descr").Value.ToString
                If Not rs.Fields("tipo").IsNull Then
                    Me.nTipo = rs.Fields("tipo").Value
                Else
                    Me.nTipo = TipologiaTipoListino.Vendita
                End If
                If Not rs.Fields("idtipo_parent").IsNull Then
                    Me.nIdTipoParent = rs.Fields("idtipo_parent").Value
                    If Not rs.Fields("perc").IsNull Then
                        Me.nPerc = rs.Fields("perc").Value
                    Else
                        Me.nPerc = 0
                    End If
                Else
                    ' Without a parent, -1 marks "no parent" and the percentage is forced to 0,
                    ' whatever perc holds.
                    Me.nIdTipoParent = -1
                    Me.nPerc = 0
                End If
                If Not rs.Fields("arrotondamento").IsNull Then
                    Me.nArrotondamento = rs.Fields("arrotondamento").Value
                Else
                    ' A null rounding value defaults to 2.
                    Me.nArrotondamento = 2
                End If
            End If
            rs.Close()
            ' Reached only if the query did not throw, so a failed read leaves the cache untouched
            ' and the next instance retries.
            clsSingletonCollection.Objects("TIPO_LISTINO", IdTipoListino) = Me.Clone()
        Catch ex As Exception

        End Try
    End Sub

    Public ReadOnly Property IdTipoListino() As Long
        Get
            Return Me.nIdTipoListino
        End Get
    End Property

    Public ReadOnly Property Tipologia() As TipologiaTipoListino
        Get
            Return Me.nTipo
        End Get
    End Property

    Public ReadOnly Property Descr() As String
        Get
            Return Me.cDescr
        End Get
    End Property

    Public Property IdValuta() As String
        Get
            Return Me.cIdValuta
        End Get
        Set(ByVal vNewValue As String)
            Me.cIdValuta = vNewValue
        End Set
    End Property

    Public ReadOnly Property IdTipoListinoParent() As Long
        Get
            Return Me.nIdTipoParent
        End Get
    End Property

    Public ReadOnly Property Perc() As Decimal
        Get
            Return Me.nPerc
        End Get
    End Property

    Public Property Arrotondamento() As Decimal
        Get
            Return nArrotondamento
        End Get
        Set(ByVal vNewValue As Decimal)
            nArrotondamento = vNewValue
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Descr
    End Function

    ''' <summary>
    ''' These values match tipo_listino.tipo; the clsListinoArticolo lookup constructor selects tipo
    ''' = 0, which is Vendita.
    ''' </summary>
    Public Enum TipologiaTipoListino As Long
        Vendita = 0
        Acquisto = 1
    End Enum

    ''' <summary>TIPO_LISTINO ids: 0 sale prices, 1 purchase prices (costs).</summary>
    Public Enum DefTipiListino As Long
        Vendita = 0
        COSTI = 1
        Listino_Acquisto = 1
    End Enum

End Class

''' <summary>
''' Holds the discount percentage of one price list, keyed by IdListino in sconti_listino.
''' </summary>
Public Class clsScontoListino

    Private oConnection As IConnection
    Private nIdListino As Long = 0
    Private nPercSconto As Decimal = 0

    ''' <summary>
    ''' Loads the percentage at construction; if no row exists, it stays 0.
    ''' </summary>
    Sub New(ByVal IdListino As Long, ByVal Connection As IConnection)
        Me.IdListino = IdListino
        Me.Connection = Connection
        Me.InitScontoListino()
    End Sub

    ''' <summary>
    ''' Stores no connection, so saving requires an overload that receives one.
    ''' </summary>
    Sub New(ByVal IdListino As Long, ByVal Percentuale As Decimal)
        Me.IdListino = IdListino
        Me.Percentuale = Percentuale
    End Sub

    Sub New(ByVal IdListino As Long, ByVal Percentuale As Decimal, ByVal Connection As IConnection)
        Me.IdListino = IdListino
        Me.Percentuale = Percentuale
        Me.Connection = Connection
    End Sub

    Public Property Connection() As IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal vnewValue As IConnection)
            Me.oConnection = vnewValue
        End Set
    End Property

    Public Property IdListino() As Long
        Get
            Return Me.nIdListino
        End Get
        Set(ByVal vnewValue As Long)
            Me.nIdListino = vnewValue
        End Set
    End Property

    Public Property Percentuale() As Decimal
        Get
            Return Me.nPercSconto
        End Get
        Set(ByVal vnewValue As Decimal)
            Me.nPercSconto = vnewValue
        End Set
    End Property

    Private Sub InitScontoListino()
        Try
            Dim cQuery As String
            cQuery = "select * from sconti_listino where idlistino = " & IdListino.ToString
            Dim rs As IRecordSet = Connection.ExecuteQuery(cQuery)
            If Not rs.EOF Then
                Percentuale = rs.Fields("perc_sconto").Value
            End If
            rs.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each overload fills the missing arguments from the instance. None of them changes the
    ''' instance's own IdListino or Percentuale.
    ''' </summary>
    Public Function Save() As Boolean
        Return Save(Me.IdListino, Me.Percentuale, Me.Connection)
    End Function

    Public Function Save(ByVal IdListino As Long) As Boolean
        Return Save(IdListino, Me.Percentuale, Me.Connection)
    End Function

    Public Function Save(ByVal Percentuale As Decimal) As Boolean
        Return Save(Me.IdListino, Percentuale, Me.Connection)
    End Function

    Public Function Save(ByVal IdListino As Long, ByVal Connection As IConnection) As Boolean
        Return Save(IdListino, Me.Percentuale, Connection)
    End Function

    Public Function Save(ByVal Percentuale As Decimal, ByVal Connection As IConnection) As Boolean
        Return Save(Me.IdListino, Percentuale, Connection)
    End Function

    ''' <summary>
    ''' Reads the current row first. It inserts if the row is missing, updates if the stored value
    ''' is null or different, and otherwise returns True without writing.
    ''' </summary>
    Public Function Save(ByVal IdListino As Long, ByVal Percentuale As Decimal, ByVal Connection As IConnection)
        Dim bRet As Boolean = False
        Try
            Dim cQuery As String
            Dim rs As IRecordSet
            cQuery = "select * from sconti_listino where idlistino = " & IdListino.ToString
            rs = Connection.ExecuteQuery(cQuery)
            If rs.EOF Then
                cQuery = "insert into sconti_listino (idlistino, perc_sconto) values ("
                cQuery &= IdListino.ToString & ","
                ' ToString follows the current culture, so a decimal comma is swapped for the dot
                ' SQL expects; for example 12,5 becomes 12.5.
                cQuery &= Percentuale.ToString.Replace(",", ".")
                cQuery &= ")"
                bRet = Connection.ExecuteNonQuery(cQuery, False) > 0
                ' COMMIT runs on the same connection right after the write, so it also commits
                ' anything else pending there.
                Connection.ExecuteNonQuery("COMMIT", False)
            ElseIf rs.Fields("perc_sconto").IsNull OrElse rs.Fields("perc_sconto").Value <> Percentuale Then
                cQuery = "update sconti_listino "
                cQuery &= " set "
                cQuery &= "perc_sconto = " & Percentuale.ToString.Replace(",", ".")
                cQuery &= " where idlistino = " & IdListino.ToString
                bRet = Connection.ExecuteNonQuery(cQuery, False) > 0
                Connection.ExecuteNonQuery("COMMIT", False)
            Else
                bRet = True
            End If
            rs.Close()
        Catch ex As Exception
            ' Any exception, including a failed read, makes the result False.
            bRet = False
        End Try
        Return bRet
    End Function

End Class

End Namespace
