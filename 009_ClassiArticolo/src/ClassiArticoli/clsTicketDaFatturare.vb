' Represents a row of TIK_DA_FATTURARE, a queue of tickets awaiting invoicing that link to a
' document through IDDOC. Rows are keyed by an IDTICKET that Create gets back from the insert
' call. An instance is either built from values and written with Create, or loaded by ticket id
' through Init. Create always inserts and then stores the returned id. The shared ChangeStato and
' Archivia set a ticket's state or delete it by id without loading it, and each write is followed
' by a separate commit on the same connection.
Imports priradex.data

Namespace ClassiArticoli
Public Class clsTicketDaFatturare
    Private oConnection As IConnection = Nothing
    Private nIdTicket As Long = 0
    Private nIdDoc As Long = 0
    Private nStato As Long = 0
    Private nImporto As Decimal = Nothing
    Private nIdAnagrafica As Long = 0
    Private dDataIns As Date = Nothing
    Private nIdOperatore As Long = 0
    Private nIdPostazione As Long = 0

    Public Sub New()
    End Sub

    ''' <summary>
    ''' IdTicket stays 0 until Create succeeds; Stato and DataIns are neither set here nor written
    ''' by Create.
    ''' </summary>
    Public Sub New(ByVal IdDoc As Long, ByVal Importo As Decimal, ByVal IdAnagrafica As Long, ByVal IdOperatore As Long, ByVal IdPostazione As Long, ByVal Connection As IConnection)
        Me.IdDoc = IdDoc
        Me.Importo = Importo
        Me.IdAnagrafica = IdAnagrafica
        Me.IdOperatore = IdOperatore
        Me.IdPostazione = IdPostazione
        oConnection = Connection
    End Sub


    ''' <summary>
    ''' Loads the ticket at once. A query error reaches the caller because Init rethrows it, while a
    ''' missing row leaves every field except IdTicket at its default.
    ''' </summary>
    Public Sub New(ByVal IdTicket As Long, ByVal Connection As IConnection)
        Me.IdTicket = IdTicket
        oConnection = Connection
        Init()
    End Sub

    ''' <summary>
    ''' Copies each column into its property, using 0 (or Nothing for data_ins) when the column is
    ''' NULL. IIf evaluates both branches, so each .Value is read even for NULL columns.
    ''' </summary>
    Private Sub Init()
        Dim oRecordset As IRecordSet
        Dim strSQL As String

        Try
            strSQL = "select * from TIK_DA_FATTURARE where IDTICKET = " & IdTicket.ToString
            oRecordset = oConnection.ExecuteQuery(strSQL)
            If Not oRecordset.EOF Then
                Me.IdDoc = IIf(oRecordset.Fields("iddoc").IsNull, 0, oRecordset.Fields("iddoc").Value)
                Me.Stato = IIf(oRecordset.Fields("stato").IsNull, 0, oRecordset.Fields("stato").Value)
                Me.Importo = IIf(oRecordset.Fields("importo").IsNull, 0, oRecordset.Fields("importo").Value)
                Me.IdAnagrafica = IIf(oRecordset.Fields("idanagrafica").IsNull, 0, oRecordset.Fields("idanagrafica").Value)
                Me.DataIns = IIf(oRecordset.Fields("data_ins").IsNull, Nothing, oRecordset.Fields("data_ins").Value)
                Me.IdOperatore = IIf(oRecordset.Fields("idoperatore").IsNull, 0, oRecordset.Fields("idoperatore").Value)
                Me.IdPostazione = IIf(oRecordset.Fields("idpostazione").IsNull, 0, oRecordset.Fields("idpostazione").Value)
            End If
            oRecordset.Close()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Always inserts a new row and never checks for an existing one, so two calls queue two
    ''' tickets for the same IdDoc. Stato and data_ins are not in the column list. Returns True
    ''' after the commit; an error, including a missing connection, returns False and leaves
    ''' IdTicket as it was.
    ''' </summary>
    Public Function Create() As Boolean
        Dim bValue As Boolean = False
        Dim strSQL As String = ""

        Try
            strSQL = ""
            strSQL = "insert into TIK_DA_FATTURARE "
            strSQL = strSQL & " (IDDOC, IMPORTO, IDANAGRAFICA, IDOPERATORE, IDPOSTAZIONE)"
            strSQL = strSQL & " values"
            strSQL = strSQL & " ("
            strSQL = strSQL & " " & IdDoc.ToString & ","
            ' The comma decimal separator becomes a dot, so 7,25 is written as 7.25.
            strSQL = strSQL & " " & Importo.ToString.Replace(",", ".") & ","
            strSQL = strSQL & " " & IdAnagrafica.ToString & ","
            strSQL = strSQL & " " & IdOperatore.ToString & ","
            strSQL = strSQL & " " & IdPostazione.ToString
            strSQL = strSQL & " )"
            ' This overload gets the IDTICKET column name, and its result becomes this object's
            ' IdTicket, so the id is known only once this line returns.
            Me.IdTicket = oConnection.ExecuteNonQuery(strSQL, "IDTICKET", False)
            oConnection.ExecuteNonQuery("commit", False)
            bValue = True
        Catch ex As Exception
            bValue = False
        End Try

        Create = bValue
    End Function

    ''' <summary>
    ''' Sets STATO for one ticket and commits. True means only that no error was raised, since the
    ''' affected row count is never read.
    ''' </summary>
    Public Shared Function ChangeStato(ByVal IdTicket As Long, ByVal NewStato As Long, ByVal oCon As IConnection) As Boolean
        Dim bValue As Boolean = False
        Dim sSQL As String = ""

        Try
            sSQL = ""
            sSQL = "update TIK_DA_FATTURARE"
            sSQL = sSQL & " set STATO = " & NewStato.ToString
            sSQL = sSQL & " where"
            sSQL = sSQL & " IDTICKET = " & IdTicket.ToString
            oCon.ExecuteQuery(sSQL)
            oCon.ExecuteQuery("commit")
            bValue = True
        Catch ex As Exception
            bValue = False
        End Try
        ChangeStato = bValue
    End Function

    ''' <summary>
    ''' Deletes the ticket from the queue and commits. The result is True even when no ticket had
    ''' that id.
    ''' </summary>
    Public Shared Function Archivia(ByVal IdTiket As Long, ByVal oCon As IConnection) As Boolean
        Dim bValue As Boolean = False
        Dim sSQL As String = ""

        Try
            sSQL = ""
            sSQL = "delete from TIK_DA_FATTURARE"
            sSQL = sSQL & " where"
            sSQL = sSQL & " IDTICKET = " & IdTiket.ToString
            oCon.ExecuteQuery(sSQL)
            oCon.ExecuteQuery("commit")
            bValue = True
        Catch ex As Exception
            bValue = False
        End Try
        Archivia = bValue
    End Function


    Public Property IdTicket() As Long
        Get
            Return nIdTicket
        End Get
        Set(ByVal Value As Long)
            nIdTicket = Value
        End Set
    End Property

    Public Property IdDoc() As Long
        Get
            Return nIdDoc
        End Get
        Set(ByVal Value As Long)
            nIdDoc = Value
        End Set
    End Property

    Public Property Stato() As Long
        Get
            Return nStato
        End Get
        Set(ByVal Value As Long)
            nStato = Value
        End Set
    End Property

    Public Property Importo() As Decimal
        Get
            Return nImporto
        End Get
        Set(ByVal Value As Decimal)
            nImporto = Value
        End Set
    End Property

    Public Property IdAnagrafica() As Long
        Get
            Return nIdAnagrafica
        End Get
        Set(ByVal Value As Long)
            nIdAnagrafica = Value
        End Set
    End Property

    Public Property DataIns() As Date
        Get
            Return dDataIns
        End Get
        Set(ByVal Value As Date)
            dDataIns = Value
        End Set
    End Property

    Public Property IdOperatore() As Long
        Get
            Return nIdOperatore
        End Get
        Set(ByVal Value As Long)
            nIdOperatore = Value
        End Set
    End Property

    Public Property IdPostazione() As Long
        Get
            Return nIdPostazione
        End Get
        Set(ByVal Value As Long)
            nIdPostazione = Value
        End Set
    End Property

End Class
End Namespace
