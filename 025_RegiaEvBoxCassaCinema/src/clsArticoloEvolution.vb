' Pairs an article id with its description, and ToString returns the description so list controls
' show it.
Imports IConnection

Public Class clsArticoloEvolution
  Public IdArticolo As Long = 0
  Public Descrizione As String = ""


  Public Sub New(ByVal IdArticolo As Long, ByVal Descrizione As String)
    Me.IdArticolo = IdArticolo
    Me.Descrizione = Descrizione
  End Sub

  Public Overrides Function ToString() As String
    Return Me.Descrizione
  End Function

End Class
