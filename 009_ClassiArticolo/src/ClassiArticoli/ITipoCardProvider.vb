' Declares the contract for a card provider. It has methods to initialise with a connection, read
' and check a card against a document, and confirm a transaction and a print. ErrorException
' exposes an exception object.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

Namespace ClassiArticoli
    Public Interface ITipoCardProvider


        Function ChiaveDll() As String
        Function Init(ByVal Connection As IConnection) As Boolean
        Function Check(ByVal Connection As IConnection, ByVal Card As clsCard, ByVal Documento As clsDocumento) As Boolean
        Function ReadImplemented() As Boolean
        Function Read(ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByVal TipoCard As clsTipoCard) As clsCard

        Function ConfirmTransaction(ByVal Connection As IConnection, ByVal Card As clsCard, ByVal Documento As clsDocumento) As Boolean
        Function ConfirmPrint(ByVal Connection As IConnection, ByVal Card As clsCard, ByVal Documento As clsDocumento) As Boolean

        Function ErrorException() As Exception

        ''' <summary>
        ''' Params and lResultEvent are ByRef, so handlers can change the arguments and the result
        ''' the raiser sees.
        ''' </summary>
        Event CardProviderEvent(ByRef Params() As Object, ByRef lResultEvent As Boolean)


    End Interface
End Namespace
