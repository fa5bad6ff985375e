' Loads the cards attached to one document from CARDS_DOCUMENTI and keeps them in a sorted list
' keyed by position. Setting IdDoc alone loads nothing; only the constructor that takes a
' connection reads the rows.
Namespace ClassiArticoli
 Public Class clsCardsDocumento
  Private nIdDoc As Long = 0
  Private oList As SortedList = New SortedList
  Public Sub New()
  End Sub
  Public Property IdDoc() As Long
   Get
    Return nIdDoc
   End Get
   Set(value As Long)
    nIdDoc = value
   End Set
  End Property
  Public Sub New(IdDoc As Long, Connection As Priradex.Data.IConnection)
   Me.IdDoc = IdDoc
   InitCardsDocumento(Connection)
  End Sub
  ''' <summary>
  ''' Rows missing either the type or the code are skipped. An error stops reading and is passed
  ''' on to the caller.
  ''' </summary>
  Private Sub InitCardsDocumento(Connection As Priradex.Data.IConnection)
   Dim cSql As String
   Dim oRs As Priradex.Data.IRecordSet

   Try
    cSql = "select * from CARDS_DOCUMENTI where IDDOC = :pIDDOC"
    oRs = Connection.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
    While Not oRs.EOF
     If Not oRs.Fields("idtipo_card").IsNull AndAlso Not oRs.Fields("card_code").IsNull Then
      Dim lIdTipoCard As Long = oRs.Fields("idtipo_card").Value
      Dim cCardCode As String = oRs.Fields("card_code").Value.ToString
      ' Each row builds its own clsTipoCard, which is copied from the shared type cache when that
      ' id has been loaded before.
      Dim oCard As clsCard = New clsCard(New clsTipoCard(lIdTipoCard, Connection), cCardCode)
      AddCard(oCard)
     End If
     oRs.MoveNext()
    End While
    oRs.Close()
   Catch ex As Exception
    Throw
   End Try
  End Sub
  Public Property List As SortedList
   Get
    Return oList
   End Get
   Set(value As SortedList)
    oList = value
   End Set
  End Property
  Public Sub AddCard(oCard As clsCard)
   ' Keys run 1, 2, 3 in insertion order, so with two cards held the next one gets key 3. If List
   ' was replaced by one whose keys are not 1..Count, Count + 1 may already exist and Add throws.
   oList.Add(oList.Count + 1, oCard)
  End Sub
 End Class
End Namespace
