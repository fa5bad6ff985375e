' Holds one till's identity and settings, filled either from constructor arguments or from queries
' over the dblink_concession and dblink_cinema links. InitServerCassa finds the server that owns
' the till through nId and builds a clsServerCassaConcession from that row. It then calls
' InitCassaFlags to read IdCassaBox. InitCassaVar separately reloads Nome, Comm and both message
' paths from sync_casse. Every loader keys its query on the id, so the id has to be set before any
' of them is called.
Imports System.Data.OleDb
Imports Priradex.Data

Public Class clsCassaConcession
    Private nId As Long = 0
    Private cNome As String = ""
    Private cServer As String = ""
    Private cComm As String = ""
    Private nOperatoreLoggato As Long = 0
    Private dDataOraLoggato As Date

    ''' <summary>
    ''' Set only by InitServerCassa, and only when the server lookup returns a row; otherwise it
    ''' stays Nothing.
    ''' </summary>
    Public ServerConcession As clsServerCassaConcession
    Public PathScambioMessaggi As String = ""
    Public PathRicezioneMessaggi As String = ""

    ''' <summary>
    ''' Stays 0 unless InitCassaFlags finds a non-null idcassa for this till.
    ''' </summary>
    Public IdCassaBox As Long = 0
    Public Offline As Boolean = False

    Public Sub New()

    End Sub

    Public Sub New(Id As Long)
        nId = Id
    End Sub

    ''' <summary>
    ''' Nome, Server and Comm are set through their properties, while the two message paths are
    ''' stored exactly as given, with no trimming and no trailing separator added.
    ''' </summary>
    Public Sub New(Id As Long, Nome As String, Comm As String, Server As String, ScambioMessaggi As String, RicezioneMessaggi As String)
        nId = Id
        Me.Nome = Nome
        Me.Server = Server
        Me.Comm = Comm
        PathScambioMessaggi = ScambioMessaggi
        PathRicezioneMessaggi = RicezioneMessaggi
    End Sub

    Public Sub InitServerCassa(Connection As IConnection)
        Try
            Dim cQuery As String
            Dim oRs As IRecordSet
            ' Grouping by idserver collapses repeated sync_casse rows for the same till into a
            ' single server id for the outer equality.
            cQuery = "select * from sync_servers@dblink_concession where idserver = (select idserver from sync_casse@dblink_concession where idcassa = " & nId.ToString & " group by idserver)"
            oRs = Connection.ExecuteQuery(cQuery)
            If oRs.EOF = False Then
                ' The path_config column becomes the server's PathSendMessages, which also fixes
                ' the folder where that server will look for configura_sistema.ini.
                ServerConcession = New clsServerCassaConcession(oRs.Fields("nome").Value.ToString, oRs.Fields("path_mdb").Value.ToString, oRs.Fields("path_config").Value.ToString)
                ServerConcession.IdServer = oRs.Fields("idserver").Value
            End If
            oRs.Close()
            ' Runs only after the server row is read and its recordset closed; because the whole
            ' body shares one Try, an earlier exception skips it.
            InitCassaFlags(Connection)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub InitCassaFlags(Connection As IConnection)
        Try
            ' A missing or closed connection leaves IdCassaBox unchanged instead of running the
            ' query.
            If Connection Is Nothing = False AndAlso Connection.State = ConnectionState.Open Then
                Dim cQuery As String
                Dim oRs As IRecordSet
                cQuery = "select * from casse_link_conc@dblink_cinema where num_cassa_conc = " & Id.ToString
                cQuery = "select * from MM_CASSE_BOX_CONC@dblink_cinema where numcassa_conc = " & Id.ToString
                oRs = Connection.ExecuteQuery(cQuery)
                ' Only the first returned row is read, and a null idcassa keeps the previous
                ' IdCassaBox.
                If oRs.EOF = False AndAlso oRs.Fields("idcassa").IsNull = False Then
                    IdCassaBox = oRs.Fields("idcassa").Value
                End If
                oRs.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub InitCassaVar(Connection As IConnection)
        Dim cQuery As String
        Dim oRs As IRecordSet
        ' An id of 0 or below skips the query and leaves every field as it was.
        If Id > 0 Then
            cQuery = "select * from sync_casse@dblink_concession where idcassa = " & Id.ToString
            oRs = Connection.ExecuteQuery(cQuery)
            If oRs.EOF = False Then
                Nome = oRs.Fields("nome").Value
                Comm = oRs.Fields("porta_com").Value
                ' The paths go through ToString, so a DBNull path column becomes an empty string.
                PathScambioMessaggi = oRs.Fields("path_invio").Value.ToString
                PathRicezioneMessaggi = oRs.Fields("path_ricezione").Value.ToString
            End If
            oRs.Close()
        End If
    End Sub

    ''' <summary>
    ''' ID Cassa
    ''' </summary>
    Public Property Id As Long
        Get
            Return nId
        End Get
        Set(Value As Long)
            nId = Value
        End Set
    End Property

    ''' <summary>
    ''' Nome - Come viene chiamata la cassa
    ''' </summary>
    Public Property Nome As String
        Get
            Return cNome
        End Get
        Set(Value As String)
            cNome = Value
        End Set
    End Property

    ''' <summary>
    ''' Server - Macchina dove e' installata la cassa (MDB)
    ''' </summary>
    Public Property Server As String
        Get
            Return cServer
        End Get
        Set(Value As String)
            cServer = Value
        End Set
    End Property

    ''' <summary>
    ''' COM - Che porta COM usa la cassa
    ''' </summary>
    Public Property Comm As String
        Get
            Return cComm
        End Get
        Set(Value As String)
            cComm = Value
        End Set
    End Property

    ''' <summary>
    ''' 0 - Cassa libera - Con un operatore loggato
    ''' </summary>
    Public Property OperatoreLoggato As Long
        Get
            Return nOperatoreLoggato
        End Get
        Set(Value As Long)
            nOperatoreLoggato = Value
        End Set
    End Property

    ''' <summary>
    ''' LoadCasse fills this in two steps, date first and then time, and only while OperatoreLoggato
    ''' is above 0.
    ''' </summary>
    Public Property OperatoreLoggatoDataOra As Date
        Get
            Return dDataOraLoggato
        End Get
        Set(Value As Date)
            dDataOraLoggato = Value
        End Set
    End Property

End Class
