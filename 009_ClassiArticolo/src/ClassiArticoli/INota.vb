' Contract for a note that exposes its connection, id, ITipoNota, table name, id-field name and
' its Righe as a SortedList.
Imports Priradex.Data
Imports System.Windows.Forms

Namespace ClassiArticoli
    Public Interface INota
        Property Connection() As IConnection
        Property Id() As Int64
        Property TipoNota() As ITipoNota
        Property Table() As String
        Property FieldId() As String
        Property Righe() As SortedList
    End Interface

End Namespace
