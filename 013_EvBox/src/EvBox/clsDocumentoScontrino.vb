' Represents a receipt document as a Collection of row objects plus a document type and a
' currency, and derives its totals by summing values over the rows. Every constructor clears the
' rows first and then assigns the connection, whose setter tries to open it. The constructors that
' take an IdDoc then read the documenti row to build the type and currency objects. The
' type-and-currency constructor builds those objects directly for an unsaved document with IdDoc
' 0. Totals are recomputed on every read, so they always match the current contents of
' RigheScontrino.
Imports Priradex.Data
Namespace EvBox
Public Class clsDocumentoScontrino

    ''' <summary>
    ''' Holds the rows. Each total getter casts every element to clsRigaScontrino, so adding an
    ''' object of any other type makes those getters throw InvalidCastException.
    ''' </summary>
    Private oRigheScontrino As New Microsoft.VisualBasic.Collection

    Private oConnection As IConnection
    Private nIdDoc As Long = 0
    Private oValuta As ClassiArticolo.ClassiArticoli.clsValuta
    Private oTipoDocumento As ClassiArticolo.ClassiArticoli.clsTipoDocumento
    Private nStato As Long = 0
    Private dDataIns As Date = Nothing
    Private dDataAgg As Date = Nothing

    Private oMittente As ClassiArticolo.ClassiArticoli.clsAnagrafica
    Private oDestinatario As ClassiArticolo.ClassiArticoli.clsAnagrafica

    Public Sub New()
        ResetScontrino()
    End Sub

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        ResetScontrino()
        Me.Connection = Connection
    End Sub

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long)
        ResetScontrino()
        Me.Connection = Connection
        Me.IdDoc = IdDoc
        InitScontrino()
    End Sub


    ''' <summary>
    ''' Builds a new, unsaved document. No documenti row is read, and the type and currency objects
    ''' load themselves from the given ids through the same connection.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdTipoDocumento As Long, ByVal IdValuta As String)
        ResetScontrino()
        Me.Connection = Connection
        Me.IdDoc = 0
        Me.oTipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(IdTipoDocumento, Me.Connection)
        Me.oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(IdValuta, Me.Connection)
    End Sub

    ''' <summary>
    ''' Has the same effect as the (Connection, IdDoc) constructor; only the parameter order
    ''' differs.
    ''' </summary>
    Public Sub New(ByVal IdDoc As Long, ByVal Connection As Priradex.Data.IConnection)
        ResetScontrino()
        Me.Connection = Connection
        Me.IdDoc = IdDoc
        InitScontrino()
    End Sub

    ''' <summary>
    ''' Runs before the connection is set. The row collection already exists here because field
    ''' initializers run ahead of the constructor body.
    ''' </summary>
    Private Sub ResetScontrino()
        Me.IdDoc = 0
        Me.RigheScontrino.Clear()
    End Sub

    Private Sub InitScontrino()
        Try
            ' If no documenti row has this id, or a column is null, the matching type or currency
            ' stays Nothing, so readers of Valuta and TipoDocumento must handle Nothing.
            Dim cSql As String = "select * from documenti where iddoc = " & Me.IdDoc.ToString
            Dim rs As IRecordSet = Me.Connection.ExecuteQuery(cSql)
            If Not rs.EOF Then
                If Not rs.Fields("idtipo_documento").IsNull Then
                    Me.oTipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(rs.Fields("idtipo_documento").Value, Me.Connection)
                End If
                If Not rs.Fields("idvaluta").IsNull Then
                    Me.oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(rs.Fields("idvaluta").Value.ToString, Me.Connection)
                End If
            End If
            rs.Close()
        Catch ex As Exception
            ' Rethrows the original exception unchanged, so a load failure reaches the
            ' constructor's caller.
            Throw
        End Try
    End Sub

    Public Property IdDoc() As Long
        Get
            IdDoc = Me.nIdDoc
        End Get
        Set(ByVal Value As Long)
            Me.nIdDoc = Value
        End Set
    End Property

    Public Property Stato() As Long
        Get
            Stato = Me.nStato
        End Get
        Set(ByVal Value As Long)
            Me.nStato = Value
        End Set
    End Property

    Public Property Connection() As IConnection
        Get
            Connection = Me.oConnection
        End Get
        Set(ByVal Value As IConnection)
            Me.oConnection = Value
            ' A failure to open is ignored here and only surfaces when a later query runs against
            ' this connection.
            Try
                If Me.oConnection IsNot Nothing AndAlso Me.oConnection.State <> ConnectionState.Open Then
                    Me.oConnection.Open()
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Property RigheScontrino() As Microsoft.VisualBasic.Collection
        Get
            RigheScontrino = Me.oRigheScontrino
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            Me.oRigheScontrino = Value
        End Set
    End Property

    Public ReadOnly Property Imponibile() As Decimal
        Get
            Dim dRet As Decimal = 0
            Dim oItem As clsRigaScontrino
            For Each oItem In Me.RigheScontrino
                dRet += oItem.Imponibile
            Next
            Return dRet
        End Get
    End Property

    Public ReadOnly Property Importo() As Decimal
        Get
            Dim dRet As Decimal = 0
            Dim oItem As clsRigaScontrino
            For Each oItem In Me.RigheScontrino
                dRet += oItem.Importo
            Next
            Return dRet
        End Get
    End Property

    ''' <summary>
    ''' Sums the per-row difference between Importo and Imponibile, which equals Importo minus
    ''' Imponibile for the whole receipt. For example, rows of 12.20/10.00 and 5.50/5.00 give 2.20 +
    ''' 0.50 = 2.70.
    ''' </summary>
    Public ReadOnly Property TotaleIVA() As Decimal
        Get
            Dim dRet As Decimal = 0
            Dim oItem As clsRigaScontrino
            For Each oItem In Me.RigheScontrino
                dRet += oItem.Importo - oItem.Imponibile
            Next
            Return dRet
        End Get
    End Property

    Public ReadOnly Property Valuta() As ClassiArticolo.ClassiArticoli.clsValuta
        Get
            Return Me.oValuta
        End Get
    End Property

    Public ReadOnly Property TipoDocumento() As ClassiArticolo.ClassiArticoli.clsTipoDocumento
        Get
            Return Me.oTipoDocumento
        End Get
    End Property

End Class
End Namespace
