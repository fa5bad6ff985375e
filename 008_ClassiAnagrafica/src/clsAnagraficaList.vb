' Keeps a process-wide cache of clsAnagrafica objects, keyed by the id as a string and filled from
' the anagrafica table in name order. InitList fills it on the calling thread, either with every
' row or with one category. LoadListBackground does the same on a new thread. Every fill path and
' the List property take the same Lock, and a fill runs only while the collection is still
' Nothing. So the first fill that adds anything wins, and later calls do nothing until
' CollectionAnagrafica is set back to Nothing.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Public Class clsAnagraficaList
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Lock serialises lazy creation, lookups and fills. The public CollectionAnagrafica property
    ''' takes no lock, so code that assigns it directly bypasses this.
    ''' </summary>
    Private Shared Lock As New Object
    Private Shared oCollectionAnagrafica As Collection = Nothing
    Public Shared Property CollectionAnagrafica() As Collection
        Get
            Return oCollectionAnagrafica
        End Get
        Set(ByVal value As Collection)
            oCollectionAnagrafica = value
        End Set
    End Property
    ''' <summary>
    ''' The getter creates an empty collection on first use and returns Nothing for an unknown key.
    ''' Because of that, reading List before any InitList leaves a non-Nothing empty collection, and
    ''' every later InitList or background load then skips its query.
    ''' </summary>
    Public Shared Property List(ByVal Key As String) As clsAnagrafica
        Get
            SyncLock Lock
                If CollectionAnagrafica Is Nothing Then
                    CollectionAnagrafica = New Collection()
                End If
                If CollectionAnagrafica.Contains(Key) Then
                    Return CType(CollectionAnagrafica(Key), ClassiArticolo.ClassiArticoli.clsAnagrafica)
                Else
                    Return Nothing
                End If
            End SyncLock

        End Get
        Set(ByVal value As clsAnagrafica)
            SyncLock Lock
                If CollectionAnagrafica Is Nothing Then
                    CollectionAnagrafica = New Collection()
                End If
                ' Collection has no replace-by-key and Add throws on a duplicate key, so an
                ' existing entry is removed and re-added. The replaced item therefore moves to the
                ' end of the enumeration order.
                If CollectionAnagrafica.Contains(Key) Then
                    CollectionAnagrafica.Remove(Key)
                    CollectionAnagrafica.Add(value, Key)
                Else
                    CollectionAnagrafica.Add(value, Key)
                End If
            End SyncLock

        End Set
    End Property
    Public Shared Function InitList(ByVal Connection As IConnection) As Boolean
        Try
            SyncLock Lock
                If CollectionAnagrafica Is Nothing Then
                    ' Rows are ordered by rag_soc, or by "cognome nome" when rag_soc is null. For
                    ' example, cognome 'Rossi' with a null nome gives 'Rossi' || ' ' || ' ', which
                    ' trim turns into 'Rossi'.
                    Dim cSelect As String = "select * from anagrafica order by trim(decode(rag_soc,null,nvl(cognome,' ')||' '||nvl(nome,' '),rag_soc))"
                    Dim RS As IRecordSet = Connection.ExecuteQuery(cSelect)
                    Do While Not RS.EOF
                        ' A null id becomes 0, but the cache key is taken from the built object's
                        ' IdAnagrafica. An id of 42 is stored under the key "42".
                        Dim nIdAnagrafica As Long = NVL(RS.Fields("idanagrafica").Value, 0)
                        Dim oAnagrafica As clsAnagrafica = New clsAnagrafica(nIdAnagrafica, Connection, RS)
                        ' This setter takes Lock again while InitList already holds it. Monitor
                        ' locks are re-entrant on the same thread, so this does not block. If a
                        ' query returns no rows, the collection stays Nothing and the next call
                        ' queries again.
                        clsAnagraficaList.List(oAnagrafica.IdAnagrafica.ToString()) = oAnagrafica
                        RS.MoveNext()
                    Loop
                    RS.Close()
                End If
            End SyncLock
        Catch ex As Exception
            ' Any failure is reported only as False. Rows added before the failure stay cached,
            ' and because the collection now exists, later calls do not reload.
            Return False
        End Try
        Return True
    End Function
    Public Shared Function InitList(ByVal Connection As IConnection, ByVal IdCategoria As Long) As Boolean
        Try
            SyncLock Lock
                If CollectionAnagrafica Is Nothing Then
                    ' IdCategoria is a Long, so only digits are appended to the query text.
                    Dim cSelect As String = "select * from anagrafica where idcategoria = " & IdCategoria.ToString() & " order by trim(decode(rag_soc,null,nvl(cognome,' ')||' '||nvl(nome,' '),rag_soc))"
                    Dim RS As IRecordSet = Connection.ExecuteQuery(cSelect)
                    Do While Not RS.EOF
                        Dim nIdAnagrafica As Long = NVL(RS.Fields("idanagrafica").Value, 0)
                        Dim oAnagrafica As clsAnagrafica = New clsAnagrafica(nIdAnagrafica, Connection, RS)
                        clsAnagraficaList.List(oAnagrafica.IdAnagrafica.ToString()) = oAnagrafica
                        RS.MoveNext()
                    Loop
                    RS.Close()
                End If
            End SyncLock
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns as soon as the thread is started, and any error while starting it is swallowed. The
    ''' caller gets no completion signal and has to read List later.
    ''' </summary>
    Public Shared Sub LoadListBackground(ByVal Connection As IConnection, ByVal IdCategoria As Long)
        Try
            Dim oClsLoaderBackGround As clsLoaderBackGround = New clsLoaderBackGround(Connection, IdCategoria)
            Dim oThrLoaderBackGround As New System.Threading.Thread(AddressOf clsAnagraficaList.LoadListBackGroundDo)
            oThrLoaderBackGround.Start(oClsLoaderBackGround)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' par must be the clsLoaderBackGround passed to Thread.Start. The whole load runs under Lock,
    ''' so List readers block until it ends.
    ''' </summary>
    Private Shared Sub LoadListBackGroundDo(ByVal par As Object)
        Try
            SyncLock Lock
                If CollectionAnagrafica Is Nothing Then
                    Dim oLoaderBackGround As clsLoaderBackGround = par
                    ' A category of 0 or less loads every row, the same as the one-argument
                    ' InitList.
                    If oLoaderBackGround.IdCategoria > 0 Then
                        Dim cSelect As String = "select * from anagrafica where idcategoria = " & oLoaderBackGround.IdCategoria.ToString() & " order by trim(decode(rag_soc,null,nvl(cognome,' ')||' '||nvl(nome,' '),rag_soc))"
                        Dim RS As IRecordSet = oLoaderBackGround.Connection.ExecuteQuery(cSelect)
                        Do While Not RS.EOF
                            Dim nIdAnagrafica As Long = NVL(RS.Fields("idanagrafica").Value, 0)
                            Dim oAnagrafica As clsAnagrafica = New clsAnagrafica(nIdAnagrafica, oLoaderBackGround.Connection, RS)
                            clsAnagraficaList.List(oAnagrafica.IdAnagrafica.ToString()) = oAnagrafica
                            RS.MoveNext()
                        Loop
                        RS.Close()
                    Else
                        Dim cSelect As String = "select * from anagrafica order by trim(decode(rag_soc,null,nvl(cognome,' ')||' '||nvl(nome,' '),rag_soc))"
                        Dim RS As IRecordSet = oLoaderBackGround.Connection.ExecuteQuery(cSelect)
                        Do While Not RS.EOF
                            Dim nIdAnagrafica As Long = NVL(RS.Fields("idanagrafica").Value, 0)
                            Dim oAnagrafica As clsAnagrafica = New clsAnagrafica(nIdAnagrafica, oLoaderBackGround.Connection, RS)
                            clsAnagraficaList.List(oAnagrafica.IdAnagrafica.ToString()) = oAnagrafica
                            RS.MoveNext()
                        Loop
                        RS.Close()
                    End If
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Oracle's NVL for a field value: Value, or Default when it is DBNull or Nothing.
    ''' </summary>
    Private Shared Function NVL(ByVal Value As Object, ByVal [Default] As Object) As Object
        If Value Is Nothing OrElse IsDBNull(Value) Then Return [Default]
        Return Value
    End Function
    Private Delegate Sub delegateLoadListBackground(ByVal Connection As IConnection, ByVal IdCategoria As Long)
    ''' <summary>
    ''' Thread.Start accepts a single object argument, so this class carries the connection and the
    ''' category to LoadListBackGroundDo together.
    ''' </summary>
    Private Class clsLoaderBackGround
        Public Connection As IConnection = Nothing
        Public IdCategoria As Long = 0
        Public Sub New(ByVal oConn As IConnection, ByVal nIdCategoria As Long)
            Me.Connection = oConn
            Me.IdCategoria = nIdCategoria
        End Sub
    End Class
End Class
