Namespace ClassiArticoli
''' <summary>
''' Classe base statica per implementare lo schema Singleton
''' </summary>
''' <remarks></remarks>
Public Class clsSingletonCollection

	''' <summary>
	''' Collezione di Colezioni per gestire la collezione singleton
	''' </summary>
	''' <remarks></remarks>
	Private Shared oCollection As SortedList = Nothing

	''' <summary>
	''' Elemento di lock
	''' </summary>
	''' <remarks></remarks>
	Private Shared Lock As New Object

	''' <summary>
	''' Costruttore privato per impedire la creazione
	''' di infinite istanze di classi singleton
	''' </summary>
	''' <remarks></remarks>
	Private Sub New()
	End Sub

	''' <summary>
	''' Reset di una specifica parte della collezione
	''' </summary>
	''' <remarks></remarks>
	Public Shared Sub Reset(ByVal ObjectId As String)
		' Drops one group, so the next read of CollectionObject recreates it empty.
		SyncLock Lock
			While Cols.Contains(ObjectId)
				Cols.Remove(ObjectId)
			End While
		End SyncLock
	End Sub

	''' <summary>
	''' Permette di resettare la collezione
	''' </summary>
	''' <remarks></remarks>
	Public Shared Sub Reset()
		SyncLock Lock
			If Cols Is Nothing Then
				Cols = New SortedList
			End If
			Cols.Clear()
			' Requests a full collection right after the groups are released.
			GC.Collect()
		End SyncLock
	End Sub


	''' <summary>
	''' Collezione di oggetti
	''' </summary>
	''' <remarks></remarks>
	Private Shared Property Cols() As SortedList
		Get
			If oCollection Is Nothing Then
				oCollection = New SortedList
			End If
			Return oCollection
		End Get
		Set(ByVal value As SortedList)
			oCollection = value
		End Set
	End Property

	''' <summary>
	''' Collezione di oggetti di una determinata tipologia
	''' </summary>
	''' <remarks></remarks>
	Public Shared Property CollectionObject(ByVal Key As String) As SortedList
		Get
			' Reading an unknown key adds an empty group and returns it. The result is never
			' Nothing, and callers may add to it directly.
			SyncLock Lock
				If Cols Is Nothing Then
					Cols = New SortedList
				End If
				If Cols.Contains(Key) Then
					Return Cols.GetByIndex(Cols.IndexOfKey(Key))
				Else
					Cols.Add(Key, New SortedList)
					Return Cols.GetByIndex(Cols.IndexOfKey(Key))
				End If
			End SyncLock
		End Get
		Set(ByVal value As SortedList)
			SyncLock Lock
				If Cols Is Nothing Then
					Cols = New SortedList
				End If
				' Replaces the whole group for this key, and the objects previously stored under it
				' are dropped.
				If Cols.Contains(Key) Then
					Cols.Remove(Key)
					Cols.Add(Key, value)
				Else
					Cols.Add(Key, value)
				End If
			End SyncLock
		End Set
	End Property

	''' <summary>
	''' Oggetto singleton specifico
	''' </summary>
	''' <remarks></remarks>
	Public Shared Property Objects(ByVal Key As String, ByVal ObjectId As Object) As Object
		Get
			' An unknown Key still creates an empty group. ObjectIds in one group are sorted, so
			' they must be mutually comparable and not Nothing.
			Dim Coll As SortedList = CollectionObject(Key)
			If Coll.Contains(ObjectId) Then
				Return Coll.GetByIndex(Coll.IndexOfKey(ObjectId))
			Else
				Return Nothing
			End If
		End Get
		Set(ByVal value As Object)
			SyncLock Lock
				Dim Coll As SortedList = CollectionObject(Key)
				If Coll.Contains(ObjectId) Then
					Coll.Remove(ObjectId)
					Coll.Add(ObjectId, value)
				Else
					Coll.Add(ObjectId, value)
				End If
			End SyncLock
		End Set
	End Property

End Class
End Namespace
