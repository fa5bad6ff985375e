Imports Priradex.Data

Namespace ClassiArticoli
    ''' <summary>
    ''' Interfaccia per Classi gestione dei Tipo nota
    ''' </summary>
    Public Interface ITipoNota

        ''' <summary>
        ''' The connection is held as a property rather than passed to each call.
        ''' </summary>
        Property Connection() As IConnection

        Property IdTipo() As Long

        Property Descr() As String

        Property Table() As String

    End Interface
End Namespace
