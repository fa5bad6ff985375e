Imports System.Windows.Forms
Imports Priradex.Data

Namespace ClassiArticoli
    ''' <summary>
    ''' Generic plug-in function with hooks for setup, configuration and propagation, plus an
    ''' interactive Execute.
    ''' </summary>
    Public Interface IFunzioneGenerica
        Function Codice() As String
        Function Azione() As String
        Function Descrizione() As String
        Function NomeDll() As String
        Function ExecuteOnSetup(ByVal Connection As IConnection, ByVal Silent As Boolean) As Boolean
        Function ExecuteOnCONFIG(ByVal Connection As IConnection) As Boolean
        ''' <summary>
        ''' Receives both a source and a target connection.
        ''' </summary>
        Function ExecuteOnPropagazione(ByVal SourceConnection As IConnection, ByVal TargetConnection As IConnection) As Boolean
        ''' <summary>
        ''' Esegue la funzione con la interazione con l'utente
        ''' </summary>
        ''' <param name="Documento">Documento corrente o Nothing se non presente nessun doc a box</param>
        ''' <param name="Connection">Connessione corrente per eventuale interazione con i dati</param>
        ''' <param name="AzioneAttuale">La stringa dell'azione corrente</param>
        ''' <remarks>Se il documento è già chiuso o di tipo COM, non è modificabile: ReOpne richiamare il metodo</remarks>
        Function Execute(ByVal Documento As clsDocumento, ByVal Connection As IConnection, ByVal AzioneAttuale As String) As Object
        Function Initialize(ByVal Connection As IConnection) As Boolean
        ''' <summary>
        ''' This is an interface function that takes a connection. It is not Object.Finalize and the
        ''' garbage collector never calls it.
        ''' </summary>
        Function Finalize(ByVal Connection As IConnection) As Boolean
    End Interface
End Namespace
