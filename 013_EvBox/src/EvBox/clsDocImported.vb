' Represents one imported document, identified by Idimport and reached through Connection. Header
' values come from DOC_IMPORTED_ORIGINAL, the linked document ids from DOC_IMPORTED_DETAILS, and
' the raw file contents from the CONTENS column of DOC_IMPORTED_DATA. Reads and writes swallow
' their exceptions, so a failure leaves defaults, Nothing or False instead of raising. Saving
' contents only works when Connection is a CConnectionOracle, because it relies on that class's
' SaveStream.
Imports Priradex.Data
Imports System.IO

Namespace EvBox
Public Class clsDocImported

  Private oConnection As IConnection

  Private nIdImport As Long = 0
  Private dDataIns As DateTime = DateTime.MinValue
  Private lImported As Boolean = False
  Private dDataImport As DateTime = DateTime.MinValue
  Private cFileName As String = ""

  ''' <summary>
  ''' Keyed by IdDoc, so the SortedList keeps linked documents in ascending document id order.
  ''' </summary>
  Private oLinkedDocuments As New SortedList

  Public Sub New()
    MyBase.new()
  End Sub

  Public Sub New( ByVal Connection As IConnection )
    MyBase.new()
    Me.Connection = Connection
  End Sub

  ''' <summary>
  ''' Neither argument is stored here, so Connection and Idimport stay at their defaults until set
  ''' through the properties.
  ''' </summary>
  Public Sub New( ByVal Connection As IConnection, ByVal IdImport As Long )
    MyBase.new()

  End Sub

  ''' <summary>
  ''' Replaces LinkedDocuments first, so a failed query leaves an empty list rather than stale
  ''' links; header fields with a null column keep their previous values.
  ''' </summary>
  Private Sub LoadImport()
    LinkedDocuments = New SortedList
    Try

      Dim Sql As String = "select * from DOC_IMPORTED_ORIGINAL where IDIMPORT = " & Idimport.ToString
      Dim rs As IRecordSet = Connection.ExecuteQuery(Sql)
      If Not rs.EOF Then
        If Not rs.Fields("data_ins").IsNull Then
          DataIns = CDate(rs.Fields("data_ins").Value)
        End If
        If Not rs.Fields("data_imp").IsNull Then
          DataImport = CDate(rs.Fields("data_imp").Value)
        End If
        If Not rs.Fields("imported").IsNull Then
          ' A stored 1 gives True; any other non-null value, such as 0 or 2, gives False.
          Imported = (rs.Fields("imported").Value = 1)
        End If
        If Not rs.Fields("file_name").IsNull Then
          FileName = CStr(rs.Fields("file_name").Value)
        End If
      End If
      rs.Close()

      Sql = "select * from DOC_IMPORTED_DETAILS where IDIMPORT = " & Idimport.ToString & " order by IDDOC"
      rs = Connection.ExecuteQuery(Sql)
      While Not rs.EOF
        Dim Link As New clsImportDocLink(CLng(rs.Fields("idimport").Value), CLng(rs.Fields("iddoc").Value))
        ' A second row with the same IDDOC makes Add throw, which the catch below absorbs, leaving
        ' only the links added before it.
        LinkedDocuments.Add(Link.IdDoc, Link)
        rs.MoveNext()
      End While
      rs.Close()
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Returns Nothing when no row matches, when CONTENS is null, or when the query fails; otherwise
  ''' a MemoryStream over the stored bytes.
  ''' </summary>
  Public Function GetContensStream() As Stream
    Dim oContens As Stream = Nothing
    Try

      Dim Sql As String = "select * from DOC_IMPORTED_DATA where IDIMPORT = " & Idimport.ToString
      Dim rs As IRecordSet = Connection.ExecuteQuery(Sql)
      If Not rs.EOF Then
        If Not rs.Fields("contens").IsNull Then
          oContens = New MemoryStream(CType(rs.Fields("contens").Value, Byte()))
        End If
      End If

    Catch ex As Exception

    End Try
    Return oContens
  End Function

  Public Function GetContensTextLines() As String()
    Dim cRet() As String
    Try

      Dim Sql As String = "select * from DOC_IMPORTED_DATA where IDIMPORT = " & Idimport.ToString
      Dim rs As IRecordSet = Connection.ExecuteQuery(Sql)
      If Not rs.EOF Then
        If Not rs.Fields("contens").IsNull Then
          Dim oBytes() As Byte = CType(rs.Fields("contens").Value, Byte())
          Dim oStream As New MemoryStream(oBytes)

          ' The bytes go through a temporary file so File.ReadAllLines can split them into lines
          ' with its default encoding detection.
          Dim cFilename As String = My.Computer.FileSystem.GetTempFileName
          Dim fs As New FileStream(cFilename, FileMode.Create)

          fs.Write(oBytes, 0, oBytes.Length)
          fs.Flush()
          fs.Close()

          cRet = File.ReadAllLines(cFilename)
          Try
            ' A delete failure is ignored, since the lines have already been read.
            If File.Exists(cFilename) Then My.Computer.FileSystem.DeleteFile(cFilename)
          Catch ex As Exception

          End Try

        End If
      End If

    Catch ex As Exception

    End Try
    Return cRet
  End Function

  Public Function SaveContens(ByVal Contens As MemoryStream) As Boolean
    SaveContens = False
    Try
      ' If Connection is not a CConnectionOracle the cast throws, and the catch turns that into
      ' False.
      SaveContens = CType(Connection, Priradex.Data.oracle.CConnectionOracle).SaveStream("DOC_IMPORTED_DATA", "CONTENS", "IDIMPORT = " & Idimport.ToString, Contens)
    Catch ex As Exception
      SaveContens = False
    End Try
  End Function

  Public Function SaveContens(ByVal FileName As String) As Boolean
    SaveContens = False
    Try
      Dim oContens As MemoryStream
      Using fs As FileStream = File.Open(FileName, FileMode.Open)
      ' CType to Integer throws OverflowException for files longer than Integer.MaxValue bytes, so
      ' such files end in False.
      oContens = New MemoryStream(CType(fs.Length, Integer))
      oContens.SetLength(fs.Length)
      fs.Read(oContens.GetBuffer, 0, fs.Length)
      End Using
      SaveContens = CType(Connection, Priradex.Data.oracle.CConnectionOracle).SaveStream("DOC_IMPORTED_DATA", "CONTENS", "IDIMPORT = " & Idimport.ToString, oContens)
    Catch ex As Exception
      SaveContens = False
    End Try
  End Function

#Region "Properties"

  Public Property Connection() As IConnection
    Get
      Return Me.oConnection
    End Get
    Set(ByVal Value As IConnection)
      Me.oConnection = Value
    End Set
  End Property

  Public Property Idimport() As Long
    Get
      Return Me.nIdImport
    End Get
    Set(ByVal Value As Long)
      Me.nIdImport = Value
    End Set
  End Property

  Public Property DataIns() As DateTime
    Get
      Return Me.dDataIns
    End Get
    Set(ByVal Value As DateTime)
      Me.dDataIns = Value
    End Set
  End Property

  Public Property DataImport() As DateTime
    Get
      Return Me.dDataImport
    End Get
    Set(ByVal Value As DateTime)
      Me.dDataImport = Value
    End Set
  End Property

  Public Property Imported() As Boolean
    Get
      Return Me.lImported
    End Get
    Set(ByVal Value As Boolean)
      Me.lImported = Value
    End Set
  End Property

  Public Property FileName() As String
    Get
      Return Me.cFileName
    End Get
    Set(ByVal Value As String)
      Me.cFileName = Value
    End Set
  End Property

  Public Property LinkedDocuments() As SortedList
    Get
      Return Me.oLinkedDocuments
    End Get
    Set(ByVal Value As SortedList)
      Me.oLinkedDocuments = Value
    End Set
  End Property
#End Region

End Class

''' <summary>
''' Pairs an import id with one linked document id; fields default to 0 when a constructor leaves
''' them unset.
''' </summary>
Public Class clsImportDocLink

  Public IdImport As Long = 0
  Public IdDoc As Long = 0

  Public Sub New()
    MyBase.new()
  End Sub

  Public Sub New(ByVal IdImport As Long)
    MyBase.new()
    Me.IdImport = IdImport
  End Sub

  Public Sub New(ByVal IdImport As Long, ByVal IdDoc As Long)
    MyBase.new()
    Me.IdImport = IdImport
    Me.IdDoc = IdDoc
  End Sub

End Class
End Namespace
