Imports Priradex.Data

Namespace ClassiArticoli
    ''' <summary>
    ''' Payment terminal plug-in. Most operations return a Boolean and pass the failure back through
    ''' the ByRef oExitCode argument.
    ''' </summary>
    Public Interface IModPagProvider

        ''' <summary>
        ''' Raised with a text message while an operation is in progress.
        ''' </summary>
        Event Operation(ByVal Message As String)

        'Ritorna il codice del provider
        ReadOnly Property Codice() As String
        'Ritorna la descrizione del provider
        ReadOnly Property Descrizione() As String
        'Ritorna il nome della Dll
        ReadOnly Property NomeDll() As String

        'True se la modalità di pagamento aspetta la conferma dell'operatore per inviare l'impulso di pagamento
        Property PagamentoParzialeAbilitato() As String

		''' <summary>
		''' Paga and Storno each come in two forms: one for a single document and one for a list of
		''' documents paid together.
		''' </summary>
		Property HideMode() As Boolean

		'Installa una ModPag su un pos    
		Function Install(ByVal Connection As IConnection, ByVal IdModPag As Int64, ByRef oExitCode As Exception) As Boolean
		'DeInstalla una ModPag su un pos    
		Function UnInstall(ByVal Connection As IConnection, ByRef oExitCode As Exception) As Boolean

		'Collega un Pos a una Postazione
		Function LinkPostazioneModPag(ByVal Connection As IConnection, ByVal IdPostazione As Int64, ByVal IdModPag As Int64, ByRef oExitCode As Exception) As Boolean
		'Scollega un Pos  da una Postazione
		Function UnLinkPostazioneModPag(ByVal Connection As IConnection, ByVal IdPostazione As Int64, ByVal IdModPag As Int64, ByRef oExitCode As Exception) As Boolean

		'Esegue un controllo sullo stato del pos
		Function Check(ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByRef oExitCode As Exception) As Boolean
		'Esegue un pagamento di un documento
		Function Paga(ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByRef oExitCode As Exception) As Boolean
		'Esegue un pagamento di un chiusura documento
		Function Paga(ByVal Connection As IConnection, ByVal Documenti As List(Of clsDocumento), ByRef oExitCode As Exception) As Boolean
		'Esegue uno storno
		Function Storno(ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByRef oExitCode As Exception) As Boolean
		'Esegue uno storno su pagamento cumulativo
		Function Storno(ByVal Connection As IConnection, ByVal Documenti As List(Of clsDocumento), ByRef oExitCode As Exception) As Boolean

		''' <summary>
		''' Takes a connection, while ModPagSpecificoUsed takes none.
		''' </summary>
		Function GetModPagSpecifico(ByVal Connection As IConnection) As clsModPag
		Function ModPagSpecificoUsed() As clsModPag

		Function AssignIdPag(ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByVal Pagamento As clsPagamento) As Boolean

		Function SomethingToPrint(ByVal Connection As IConnection, ByVal Documento As clsDocumento) As String()

		''' <summary>
		''' Returns a Decimal amount. The error, if any, is passed back through oExitCode.
		''' </summary>
		Function GetValorePagato(ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByRef oExitCode As Exception) As Decimal

		Function Reset(ByVal Connection As IConnection) As Boolean


	End Interface
End Namespace
