' Pairs an ID, a description and an optional value; ToString returns only the description for
' display.
Namespace ClassiArticoli
Public Class clsSingleStandardItem

	Public ID As Long = 0
	Public Descr As String = ""
	Public Value As Object

	Public Sub New(ID As Long, Descr As String, Optional ByVal Value As Object = Nothing)
		Me.ID = ID
		Me.Descr = Descr
		Me.Value = Value
	End Sub

	Public Overrides Function ToString() As String
		Return Descr
	End Function

End Class
End Namespace
