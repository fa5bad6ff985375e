''' <summary>
''' One article of a place type's list (a TIPO_UBICAZIONE_ARTICOLI row): articles with the same
''' IsShared form a group sharing the Min/Max quantity; Ordine is the list position.
''' </summary>
Public Class clsTipoUbicazioneArticolo

    Public Property IdArticolo As Long = 0
    Public Property DscArticolo As String = ""
    Public Property IsShared As Long = 0
    Public Property Min As Long = 0
    Public Property Max As Long = 0
    Public Property Ordine As Long = 0

End Class
