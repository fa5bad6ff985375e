' Loads a customer-registry category (id, description, registry type) and keeps one shared
' instance per id in a process-wide cache under the "CATEGORIA_ANAGRAFICA" key. The constructor
' checks that cache first. On a hit it copies the cached instance's fields; on a miss it reads the
' database through InitCategoriaAnagrafica and then registers itself. The shared
' GetCategoriaPerTipoAnagrafica functions find the lowest category id for a registry type and
' build it through the same constructor, so repeated lookups reuse cached data.
Imports Priradex.Data
Imports System.Data
Imports ClassiArticolo.ClassiArticoli
Namespace ClassiArticoli
Public Class clsCategoriaAnagrafica
    Public Sub New(ByVal IdCategoria As Long, ByVal Connection As Priradex.Data.IConnection)
        Dim oSingleton As clsCategoriaAnagrafica = Nothing
        Try
            ' A lookup that throws is treated the same as a cache miss.
            oSingleton = clsSingletonCollection.Objects("CATEGORIA_ANAGRAFICA", IdCategoria)
        Catch ex As Exception
        End Try
        If oSingleton Is Nothing Then
            nIdCategoria = IdCategoria
            oConnection = Connection
            If Not IsNothing(oConnection) Then
                InitCategoriaAnagrafica()
            End If
            ' Registration is skipped only when loading threw. With no connection, or with no
            ' matching row, the instance is still cached with its default empty values.
            If Not bErroreCaricamento Then clsSingletonCollection.Objects("CATEGORIA_ANAGRAFICA", IdCategoria) = Me
        Else
            ' On a cache hit the new instance shares the cached connection and registry-type
            ' object rather than copying them, and the Connection argument is ignored.
            nIdCategoria = oSingleton.nIdCategoria
            oConnection = oSingleton.oConnection
            cDescr = oSingleton.cDescr
            oTipoAnagrafica = oSingleton.oTipoAnagrafica
        End If
    End Sub
    ''' <summary>
    ''' Set by InitCategoriaAnagrafica on any exception, so the constructor does not cache a partly
    ''' loaded instance.
    ''' </summary>
    Private bErroreCaricamento As Boolean = False
    Private Sub InitCategoriaAnagrafica()
        Try
            Dim cSql As String = "select * from categoria_anagrafica where idcategoria = " & nIdCategoria.ToString
            Dim oRs As IRecordSet = Nothing

            If Not IsNothing(oConnection) Then
                ' Opens the connection if it is not already open and leaves it open afterwards.
                If oConnection.State <> ConnectionState.Open Then oConnection.Open()
            End If

            If Not IsNothing(oConnection) Then
                If oConnection.State = ConnectionState.Open Then
                    oRs = oConnection.ExecuteQuery(cSql)
                    ' When no row matches, the id stays as passed and the description and type
                    ' keep their defaults.
                    If Not oRs.EOF Then
                        nIdCategoria = oRs.Fields("idcategoria").Value
                        cDescr = oRs.Fields("descr").Value.ToString
                        oTipoAnagrafica = New clsTipoAnagrafica(oRs.Fields("tipo_anagrafica").Value.ToString, oConnection)
                    End If
                    oRs.Close()
                End If
            End If
        Catch ex As Exception
            bErroreCaricamento = True
        End Try
    End Sub


#Region "Proprieta"
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Private nIdCategoria As Long = 0
    Public ReadOnly Property IdCategoria() As Long
        Get
            Return nIdCategoria
        End Get
    End Property

    Private cDescr As String = ""
    Public ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property

    Private oTipoAnagrafica As clsTipoAnagrafica = Nothing
    Public ReadOnly Property TipoAnagrafica() As clsTipoAnagrafica
        Get
            Return oTipoAnagrafica
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Wraps the string in a clsTipoAnagrafica and defers to the overload below; a failure while
    ''' building that object also yields Nothing.
    ''' </summary>
    Public Shared Function GetCategoriaPerTipoAnagrafica(ByVal cTipoAnagrafica As String, ByVal Connection As Priradex.Data.IConnection) As clsCategoriaAnagrafica
        Dim oCategoriaAnagrafica As clsCategoriaAnagrafica = Nothing

        Try
            oCategoriaAnagrafica = GetCategoriaPerTipoAnagrafica(New clsTipoAnagrafica(cTipoAnagrafica, Connection), Connection)
        Catch ex As Exception
            oCategoriaAnagrafica = Nothing
        End Try
        Return oCategoriaAnagrafica
    End Function

    Public Shared Function GetCategoriaPerTipoAnagrafica(ByVal TipoAnagrafica As clsTipoAnagrafica, ByVal Connection As Priradex.Data.IConnection) As clsCategoriaAnagrafica
        Dim oCategoriaAnagrafica As clsCategoriaAnagrafica = Nothing

        Try
            Dim cSql As String
            Dim oRs As Priradex.Data.IRecordSet

            ' The aggregate returns a single row. When no category has this type, min yields null,
            ' and the IsNull check below turns that into Nothing. Example: if categories 4 and 9
            ' share the type, category 4 is returned.
            cSql = "select min(idcategoria) as idcategoria" & _
                   " from categoria_anagrafica " & _
                   " where tipo_anagrafica = :pTIPO_ANAGRAFICA"
            Dim oParameters As New Priradex.Data.clsParameters(":pTIPO_ANAGRAFICA", TipoAnagrafica.Tipo)
            oRs = Connection.ExecuteQuery(cSql, oParameters)
            If Not oRs.EOF Then
                If Not oRs.Fields("idcategoria").IsNull Then
                    If oRs.Fields("idcategoria").Value > 0 Then
                        oCategoriaAnagrafica = New clsCategoriaAnagrafica(oRs.Fields("idcategoria").Value, Connection)
                    End If
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            oCategoriaAnagrafica = Nothing
        End Try

        Return oCategoriaAnagrafica
    End Function

    Public Function Clone() As clsCategoriaAnagrafica
        ' Passing Nothing skips the database read, but the constructor may still copy from the
        ' cache; the assignments below overwrite those fields either way.
        Dim oRet As New clsCategoriaAnagrafica(nIdCategoria, Nothing)
        oRet.oConnection = Me.oConnection
        oRet.nIdCategoria = Me.nIdCategoria
        oRet.cDescr = Me.cDescr
        ' The registry type is cloned so that changes made through the copy do not reach the
        ' original.
        oRet.oTipoAnagrafica = If(Me.oTipoAnagrafica Is Nothing, Nothing, Me.oTipoAnagrafica.Clone)

        Return oRet
    End Function
End Class
End Namespace
