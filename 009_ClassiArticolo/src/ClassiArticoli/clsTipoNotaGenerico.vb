' Holds the description of a note type, identified by a type table name and an idtipo. The
' constructor that takes a description just stores it. The one without a description reads it from
' the type table through the connection, so Table, IdTipo and Connection are set before that read.
Imports Priradex
Imports Priradex.Data
Imports C = Priradex.Data

Namespace ClassiArticoli
    <Serializable()> _
    Public Class clsTipoNotaGenerico
        Implements ITipoNota

        Private oConnection As IConnection = Nothing

        Private nIdTipo As Long
        Private cDescr As String = ""
        Private cTable As String = ""

        ''' <summary>
        ''' Sets Descr directly, without touching the database.
        ''' </summary>
        Public Sub New(ByVal Table As String, ByVal IdTipo As Long, ByVal Descr As String, ByVal Connection As IConnection)
            Me.Connection = Connection
            Me.Table = Table

            Me.IdTipo = IdTipo

            Me.Descr = Descr
        End Sub

        Public Sub New(ByVal Table As String, ByVal IdTipo As Long, ByVal Connection As IConnection)
            Me.Connection = Connection
            Me.Table = Table

            Me.IdTipo = IdTipo

            InitTipoNota()
        End Sub

        Public Property Connection() As IConnection Implements ITipoNota.Connection
            Get
                Return oConnection
            End Get
            Set(ByVal value As IConnection)
                oConnection = value
            End Set
        End Property

        Public Property Descr() As String Implements ITipoNota.Descr
            Get
                Return cDescr
            End Get
            Set(ByVal value As String)
                cDescr = value
            End Set
        End Property

        Public Property IdTipo() As Long Implements ITipoNota.IdTipo
            Get
                Return nIdTipo
            End Get
            Set(ByVal value As Long)
                nIdTipo = value
            End Set
        End Property

        Public Property Table() As String Implements ITipoNota.Table
            Get
                Return cTable
            End Get
            Set(ByVal value As String)
                cTable = value
            End Set
        End Property

        ''' <summary>
        ''' Takes descr from the first row whose idtipo matches; for example, Table
        ''' TIPO_NOTE_VENDITE with IdTipo 3 queries that table for idtipo 3. With no row, a null
        ''' descr or any exception, Descr keeps its empty default.
        ''' </summary>
        Private Sub InitTipoNota()
            Try
                Dim cSQL As String = "select * from " & Table & " where idtipo = " & IdTipo.ToString
                Dim oRec As IRecordSet = Connection.ExecuteQuery(cSQL)
                If Not oRec.EOF Then
                    If Not oRec.Fields("descr").IsNull Then
                        Descr = oRec.Fields("descr").Value.ToString
                    End If
                End If
                oRec.Close()
            Catch ex As Exception

            End Try
        End Sub

    End Class
End Namespace
