' Loads all card types, or only those with enabled = 1, ordered by id, into a sorted list keyed by
' type id. Each entry is built through clsTipoCard's id constructor and so goes through its shared
' cache.
Namespace ClassiArticoli
 Public Class clsTipiCards
  Private oListTipiCard As SortedList = New SortedList
  Public Sub New()
   oListTipiCard = New SortedList
  End Sub
  Public Sub New(Connection As Priradex.Data.IConnection)
   oListTipiCard = New SortedList
   InitTipiCards(Connection, False)
  End Sub
  Public Sub New(Connection As Priradex.Data.IConnection, lOnlyEnabled As Boolean)
   oListTipiCard = New SortedList
   InitTipiCards(Connection, lOnlyEnabled)
  End Sub
  Private Sub InitTipiCards(Connection As Priradex.Data.IConnection, lOnlyEnabled As Boolean)
   Dim cSql As String
   Dim oRs As Priradex.Data.IRecordSet

   oListTipiCard = New SortedList

   ' Any error ends loading silently and leaves the types read so far in the list.
   Try
    cSql = "select * from tipi_card " & IIf(lOnlyEnabled, " where enabled = 1 ", "") & "order by idtipo_card"
    oRs = Connection.ExecuteQuery(cSql)
    While Not oRs.EOF
     Dim oTC As clsTipoCard = New clsTipoCard(CLng(oRs.Fields("idtipo_card").Value), Connection)
     ' Skips a repeated id, which would make SortedList.Add throw.
     If Not oListTipiCard.ContainsKey(oTC.IdTipoCard) Then
      oListTipiCard.Add(oTC.IdTipoCard, oTC)
     End If
     oRs.MoveNext()
    End While
    oRs.Close()
   Catch ex As Exception

   End Try
  End Sub
  Public Property TipiCard As SortedList
   Get
    Return oListTipiCard
   End Get
   Set(value As SortedList)
    oListTipiCard = value
   End Set
  End Property
 End Class
End Namespace
