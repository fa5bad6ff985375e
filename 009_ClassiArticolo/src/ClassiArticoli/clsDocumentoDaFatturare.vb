' Represents a row of DOC_DA_FATTURARE, the queue of documents awaiting invoicing, keyed by IDDOC.
' An instance is either filled through the constructors and properties and then written with
' Create, or loaded by id through Init. Create inserts the row or overwrites an existing one. The
' shared ChangeStato and Archivia work on a row by id without an instance, setting its state or
' deleting it. Each write is followed by a separate commit statement on the same connection.
Imports priradex.data

Namespace ClassiArticoli
Public Class clsDocumentoDaFatturare
    ''' <summary>
    ''' Only the constructors that take a connection set this; Create and Init need an instance
    ''' built by one of them.
    ''' </summary>
    Private oConnection As IConnection = Nothing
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
    ''' Sets every field but no connection, so Create on this instance fails inside its Try and
    ''' returns False.
    ''' </summary>
    Public Sub New(ByVal IdDoc As Long, ByVal Stato As Long, ByVal Importo As Decimal, ByVal IdAnagrafica As Long, ByVal DataIns As Date, ByVal IdOperatore As Long, ByVal IdPostazione As Long)
        Me.IdDoc = IdDoc
        Me.Stato = Stato
        Me.Importo = Importo
        Me.IdAnagrafica = IdAnagrafica
        Me.DataIns = DataIns
        Me.IdOperatore = IdOperatore
        Me.IdPostazione = IdPostazione
    End Sub

    ''' <summary>
    ''' Stato and DataIns stay at their defaults, and Create writes neither of them.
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
    ''' Loads the row at once. If no row matches, every field except IdDoc keeps its default. A
    ''' query error reaches the caller because Init rethrows it.
    ''' </summary>
    Public Sub New(ByVal IdDoc As Long, ByVal Connection As IConnection)
        Me.IdDoc = IdDoc
        oConnection = Connection
        Init()
    End Sub

    ''' <summary>
    ''' Copies each column into its property, using 0 (or Nothing for data_ins) when the column is
    ''' NULL. IIf evaluates both branches, so .Value is read even for NULL columns, and only the
    ''' chosen result is kept.
    ''' </summary>
    Private Sub Init()
        Dim oRecordset As IRecordSet
        Dim strSQL As String

        Try
            strSQL = "select * from DOC_DA_FATTURARE where IDDOC = " & IdDoc.ToString
            oRecordset = oConnection.ExecuteQuery(strSQL)
            If Not oRecordset.EOF Then
                Me.Stato = IIf(oRecordset.Fields("stato").IsNull, 0, oRecordset.Fields("stato").Value)
                Me.Importo = IIf(oRecordset.Fields("importo").IsNull, 0, oRecordset.Fields("importo").Value)
                Me.IdAnagrafica = IIf(oRecordset.Fields("idanagrafica").IsNull, 0, oRecordset.Fields("idanagrafica").Value)
                ' Nothing assigned to a Date gives Date's default value.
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
    ''' Inserts or overwrites the row for IdDoc. A missing row is inserted with the amount,
    ''' anagrafica, operator and workstation, and stato and data_ins are left out of the column
    ''' list. An existing row gets those same values and stato goes back to 0. Returns True after
    ''' the commit; any error, including a missing connection, returns False.
    ''' </summary>
    Public Function Create() As Boolean
        Dim bValue As Boolean = False
        Dim oRecordset As IRecordSet
        Dim strSQL As String = ""
        Dim bEOF As Boolean

        Try
            strSQL = "select * from DOC_DA_FATTURARE where IDDOC = " & IdDoc.ToString
            oRecordset = oConnection.ExecuteQuery(strSQL)
            bEOF = oRecordset.EOF
            ' The recordset is closed before the write, and only its EOF flag decides the branch
            ' below.
            oRecordset.Close()
            If bEOF Then
                strSQL = "insert into DOC_DA_FATTURARE "
                strSQL = strSQL & " (IDDOC, IMPORTO, IDANAGRAFICA, IDOPERATORE, IDPOSTAZIONE)"
                strSQL = strSQL & " values"
                strSQL = strSQL & " ("
                strSQL = strSQL & " " & IdDoc.ToString & ","
                ' The comma is replaced with the dot SQL expects for decimals, so 12,50 becomes
                ' 12.50.
                strSQL = strSQL & " " & Importo.ToString.Replace(",", ".") & ","
                strSQL = strSQL & " " & IdAnagrafica.ToString & ","
                strSQL = strSQL & " " & IdOperatore.ToString & ","
                strSQL = strSQL & " " & IdPostazione.ToString
                strSQL = strSQL & " )"
                oConnection.ExecuteNonQuery(strSQL, False)
                oConnection.ExecuteNonQuery("commit", False)
                bValue = True
            Else
                strSQL = "update DOC_DA_FATTURARE"
                strSQL = strSQL & " set "
                ' Putting an existing document back in the queue resets it to state 0, while its
                ' data_ins keeps the original value.
                strSQL = strSQL & " stato = 0,"
                strSQL = strSQL & " importo = " & Importo.ToString.Replace(",", ".") & ","
                strSQL = strSQL & " idanagrafica = " & IdAnagrafica.ToString & ","
                strSQL = strSQL & " idoperatore = " & IdOperatore.ToString & ","
                strSQL = strSQL & " idpostazione = " & IdPostazione.ToString
                strSQL = strSQL & " where IDDOC = " & IdDoc.ToString
                oConnection.ExecuteNonQuery(strSQL, False)
                oConnection.ExecuteNonQuery("commit", False)
                bValue = True
            End If
        Catch ex As Exception
            bValue = False
        End Try

        Create = bValue
    End Function

    ''' <summary>
    ''' Sets STATO for the given IDDOC and commits. The result is True whenever no exception is
    ''' raised, including when no row matches, because the affected count is never read.
    ''' </summary>
    Public Shared Function ChangeStato(ByVal IdDoc As Long, ByVal NewStato As Long, ByVal oCon As IConnection) As Boolean
        Dim bValue As Boolean = False
        Dim sSQL As String = ""

        Try
            sSQL = ""
            sSQL = "update DOC_DA_FATTURARE"
            sSQL = sSQL & " set STATO = " & NewStato.ToString
            sSQL = sSQL & " where"
            sSQL = sSQL & " IDDOC = " & IdDoc.ToString
            ' The update and the commit are both sent through ExecuteQuery, and its return value
            ' is ignored.
            oCon.ExecuteQuery(sSQL)
            oCon.ExecuteQuery("commit")
            bValue = True
        Catch ex As Exception
            bValue = False
        End Try
        ChangeStato = bValue
    End Function

    ''' <summary>
    ''' Removes the row for IdDoc from the queue and commits. True means only that no error
    ''' occurred, not that a row existed.
    ''' </summary>
    Public Shared Function Archivia(ByVal IdDoc As Long, ByVal oCon As IConnection) As Boolean
        Dim bValue As Boolean = False
        Dim sSQL As String = ""

        Try
            sSQL = ""
            sSQL = "delete from DOC_DA_FATTURARE"
            sSQL = sSQL & " where"
            sSQL = sSQL & " IDDOC = " & IdDoc.ToString
            oCon.ExecuteQuery(sSQL)
            oCon.ExecuteQuery("commit")
            bValue = True
        Catch ex As Exception
            bValue = False
        End Try
        Archivia = bValue
    End Function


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
