' Looks up, once at construction, the latest data_ins in v_vendite for the given article among
' rows whose document in v_documenti has idtip_doc 20, and exposes it read-only. Nothing refreshes
' the value afterwards, so a new instance is needed to see later rows.
Imports Priradex.Data
Imports System
Imports System.Linq

Namespace ClassiArticoli
Public Class clsArticoloUltimoInventario

    Private nIdArticolo As Long
    ''' <summary>
    ''' DateTime.MinValue means no inventory was found; when the query throws, the error is
    ''' passed on to the caller by the Catch below.
    ''' </summary>
    Private dUltimoInventario As DateTime = DateTime.MinValue

    Public Sub New(ByVal IdArticolo As Long, ByVal Connection As IConnection)
        nIdArticolo = IdArticolo
        InitUltimoInventario(Connection)
    End Sub

    Private Sub InitUltimoInventario(ByVal Connection As IConnection)
        Try
            Dim sSQL As String = ""
            Dim oRecordSet As IRecordSet = Nothing
            sSQL = "select max(v.data_ins) as ultimo_inventario from"
            sSQL &= " v_vendite v, v_documenti d"
            sSQL &= " where"
            sSQL &= " d.idtip_doc = " & 20L
            sSQL &= " and"
            sSQL &= " v.idarticolo = " & nIdArticolo.ToString
            sSQL &= " and"
            sSQL &= " v.iddoc = d.iddoc"
            oRecordSet = Connection.ExecuteQuery(sSQL)
            ' With no matching rows, max() yields one row with a null value, which the IsNull
            ' branch maps to MinValue; the EOF branch covers a provider that returns no row at
            ' all.
            If oRecordSet.EOF Then
                dUltimoInventario = DateTime.MinValue
            Else
                If oRecordSet.Fields("ultimo_inventario").IsNull Then
                    dUltimoInventario = DateTime.MinValue
                Else
                    dUltimoInventario = oRecordSet.Fields("ultimo_inventario").Value
                End If
            End If
            oRecordSet.Close()
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public ReadOnly Property IdArticolo() As Long
        Get
            Return nIdArticolo
        End Get

    End Property

    Public ReadOnly Property DataUltimoInventario() As DateTime
        Get
            Return dUltimoInventario
        End Get

    End Property
End Class
End Namespace
