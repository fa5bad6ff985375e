Imports ClassiInterfaccia
Imports System.Drawing
Imports System.Windows.Forms
Imports Priradex.Data
Imports Priradex.Data.SqlClient
Imports Newtonsoft.Json

Namespace ClassiArticoli

    ''' <summary>
    ''' Contract for a tax-free refund plug-in. Issue takes the whole document, while the later
    ''' steps take only its id. When a call returns False, the cause can be read afterwards through
    ''' ProviderError.
    ''' </summary>
    Public Interface ITaxFreeProvider

        'Deve ritornare il codice del provider TaxFree
        Function ProviderCode() As String

        'Deve ritornare la descrizione del provider TaxFree
        Function ProviderDesc() As String

        'Deve ritornare l'icona del provider TaxFree
        'Può anche non ritornare una immagine, ma in questo caso, il pulsante TaxFree non viene caricato
        Function ProviderImage() As Image

        'Deve restituire l'errore eventuale
        Function ProviderError() As Exception

        'Deve inizializzare il provider
        Function Init(ByVal Connection As IConnection) As Boolean

        'Deve emettere il TaxFree per il documento
        Function Issue(ByVal Documento As clsDocumento) As Boolean

        'Deve lanciare la ReIssue (generare un documento di storno di un documento di tipo 'TF')
        'Ritorna true se la ReIssue è andata a buon fine
        Function ReIssue(ByVal IdDoc As Long) As Boolean

        'Deve lanciare la ReIssue (generare un documento ReIssue di un documento di tipo 'TF')
        'Ritorna true se la ReIssue Print è andata a buon fine
        Function RePrint(ByVal IdDoc As Long) As Boolean

        'Deve annullare un TaxFree Documento preventivamente emesso
        Function Void(ByVal IdDoc As Long) As Boolean

        'Deve ritornare se un documento è tax free elegibile o meno rispetto al calcolo
        'delle stampe che verranno controllate successivamente
        Function Elegible(ByVal Documento As clsDocumento, ByVal Verbose As Boolean) As Boolean

        'Ritorna vero se il documento è di tipo TAXFREE e NON ancora annullato
        Function CheckDocumentoIsTaxFree(ByVal IdDoc As Long) As Boolean

        'Ritorna vero se il documento è di tipo TAXFREE e annullato
        Function CheckDocumentoIsTaxFreeAnnullato(ByVal IdDoc As Long) As Boolean
        ''' <summary>
        ''' Unlike the other checks, this takes a reference string and returns a Long instead of a
        ''' Boolean.
        ''' </summary>
        Function CheckRifDocumentoIsTaxFree(ByVal cRif As String) As Long
        Function ReIssueSearch() As Boolean

        'Ritorna il codice identificativo univoco del taxfree associato al documento
        'ritorna "" se il documento selezionato non è legato al taxfree
		Function ProviderRefID() As String
	End Interface

End Namespace
