' Tracks the print state of an order line in stampa_righe_ordini, keyed by idvend, with insertion
' and print times and a numeric state. The shared functions read the state alone, read the whole
' row into a new instance, or write the state, inserting the row first when it is missing. The
' constructors either copy values from the caller or, given an id and a connection, take them from
' GetClasseStatoStampaRigaOrdine. Instances store the connection, but no instance member uses it.
Imports priradex.data

Namespace ClassiArticoli
Public Class clsStatoStampaRigaOrdine
    Private oConnection As IConnection = Nothing
    Private nIdVend As Long = 0
    Private dDataIns As Date = Nothing
    Private dDataPrint As Date = Nothing
    Private nStato As Long = 0

    Public Sub New()
    End Sub
    Public Sub New(ByVal Connection As IConnection)
        oConnection = Connection
    End Sub

    ''' <summary>
    ''' Builds a temporary instance through the shared loader and copies its three values. A missing
    ''' row or a query error leaves them at their defaults, because the loader swallows errors.
    ''' </summary>
    Public Sub New(ByVal IdVend As Long, ByVal Connection As IConnection)
        Dim vValue As clsStatoStampaRigaOrdine = GetClasseStatoStampaRigaOrdine(IdVend, Connection)
        oConnection = Connection
        Me.IdVend = IdVend
        DataIns = vValue.DataIns
        DataPrint = vValue.DataPrint
        Stato = vValue.Stato
    End Sub

    Public Sub New(ByVal IdVend As Long, ByVal DataIns As Date, ByVal DataPrint As Date, ByVal Stato As Long)
        Me.IdVend = IdVend
        Me.DataIns = DataIns
        Me.DataPrint = DataPrint
        Me.Stato = Stato
    End Sub

    Public Sub New(ByVal IdVend As Long, ByVal DataIns As Date, ByVal DataPrint As Date, ByVal Stato As Long, ByVal Connection As IConnection)
        oConnection = Connection
        Me.IdVend = IdVend
        Me.DataIns = DataIns
        Me.DataPrint = DataPrint
        Me.Stato = Stato
    End Sub

    Public Property IdVend() As Long
        Get
            IdVend = nIdVend
        End Get
        Set(ByVal Value As Long)
            nIdVend = Value
        End Set
    End Property

    Public Property Stato() As Long
        Get
            Stato = nStato
        End Get
        Set(ByVal Value As Long)
            nStato = Value
        End Set
    End Property

    Public Property DataIns() As Date
        Get
            DataIns = dDataIns
        End Get
        Set(ByVal Value As Date)
            dDataIns = Value
        End Set
    End Property

    Public Property DataPrint() As Date
        Get
            DataPrint = dDataPrint
        End Get
        Set(ByVal Value As Date)
            dDataPrint = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns stato for IdVend, or 0 when the row is missing, stato is NULL or the query fails. A
    ''' caller therefore cannot tell a real state 0 from no record.
    ''' </summary>
    Public Shared Function GetStatoStampaRigaOrdine(ByVal IdVend As Long, ByVal Connection As IConnection) As Long
        Dim nValue As Long = 0
        Dim oRecordset As IRecordSet = Nothing
        Dim strSQL As String = ""

        Try
            strSQL = "select * from stampa_righe_ordini where idvend = " & IdVend.ToString
            oRecordset = Connection.ExecuteQuery(strSQL)
            If Not oRecordset.EOF Then
                If Not oRecordset.Fields("stato").IsNull Then
                    nValue = oRecordset.Fields("stato").Value
                End If
            End If
            oRecordset.Close()
        Catch ex As Exception
            nValue = 0
        End Try

        GetStatoStampaRigaOrdine = nValue
    End Function

    ''' <summary>
    ''' Returns a new instance that carries IdVend and the connection, and is never Nothing. Each
    ''' NULL column, a missing row and any query error leave the matching value at its default.
    ''' </summary>
    Public Shared Function GetClasseStatoStampaRigaOrdine(ByVal IdVend As Long, ByVal Connection As IConnection) As clsStatoStampaRigaOrdine
        Dim oValue As New clsStatoStampaRigaOrdine(Connection)
        Dim oRecordset As IRecordSet = Nothing
        Dim strSQL As String = ""

        oValue.IdVend = IdVend

        Try
            strSQL = "select * from stampa_righe_ordini where idvend = " & oValue.IdVend.ToString
            oRecordset = Connection.ExecuteQuery(strSQL)
            If Not oRecordset.EOF Then
                If Not oRecordset.Fields("data_ins").IsNull Then
                    oValue.DataIns = oRecordset.Fields("data_ins").Value
                End If
                If Not oRecordset.Fields("data_print").IsNull Then
                    oValue.DataPrint = oRecordset.Fields("data_print").Value
                End If
                If Not oRecordset.Fields("stato").IsNull Then
                    oValue.Stato = oRecordset.Fields("stato").Value
                End If
            End If
            oRecordset.Close()
        Catch ex As Exception
        End Try

        GetClasseStatoStampaRigaOrdine = oValue
    End Function

    ''' <summary>
    ''' Makes sure a row exists for IdVend, inserting one with only IDVEND when needed, and then
    ''' sets its STATO. No commit is issued here. Returns True when the update reports at least one
    ''' affected row, and False on any error.
    ''' </summary>
    Public Shared Function SetStatoStampaRigaOrdine(ByVal IdVend As Long, ByVal Connection As IConnection, ByVal Stato As Long) As Boolean
        Dim bValue As Boolean = False
        Dim oRecordset As IRecordSet = Nothing
        Dim bExists As Boolean = False
        Dim strSQL As String = ""

        Try
            strSQL = "select * from stampa_righe_ordini where idvend = " & IdVend.ToString
            oRecordset = Connection.ExecuteQuery(strSQL)
            ' This is True when the query found no row, which is the case that needs the insert
            ' below.
            bExists = oRecordset.EOF
            oRecordset.Close()
            If bExists Then
                strSQL = "insert into STAMPA_RIGHE_ORDINI (IDVEND) values (" & IdVend.ToString & ")"
                Connection.ExecuteNonQuery(strSQL, False)
            End If
            ' The update runs even right after an insert, so a new row gets its state in the same
            ' call.
            strSQL = "update STAMPA_RIGHE_ORDINI set STATO = " & Stato.ToString & " where IDVEND = " & IdVend.ToString
            Connection.ExecuteNonQuery(strSQL, False)
            bValue = Connection.ExecuteNonQuery(strSQL, False) > 0
        Catch ex As Exception
            bValue = False
        End Try

        SetStatoStampaRigaOrdine = bValue
    End Function

End Class
End Namespace
