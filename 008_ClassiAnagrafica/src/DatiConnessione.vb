' Declares the contracts that pluggable modules implement: one checks and links customer records
' and sends or cancels documents, the other captures a QR code for a record. Both share an Init,
' ExecuteOnSetup and Close lifecycle, with each call receiving the caller's IConnection. A check
' module reports which defCheckAnagraficaActions it supports through ActionsEnabled. The two
' delegates connect queue sending with PDF generation and progress messages.
Imports Priradex.Data

Public Enum defCheckAnagraficaActions
    None = 0
    Capture = 1
    Check = 2
    SendDocument = 3
    StornoDocument = 4
    SendQueueDocuments = 5
    SendDocumentWithPdf = 6
    ' Names the callers (013, 014) ask the modules for.
    SendOne = SendDocument
    SendDocuments = 7
    PrintDocument = 8
    ExpEFDocumento = 9
    SendEFDocuments = 10
    GetDocumentHTML = 11
    SendDocumentBase64EncodedPDF = 12
    FatturaElettronica = 13
    CheckEmissioneFatturaElettronica = 14
    STAMPA_FATTURA_ELETTRONICA = 15
End Enum

Public Delegate Sub delegateEventSendDocuments(message As String)
''' <summary>
''' Receives the reference data in the same shape GetReferenceData returns and yields the PDF text
''' for one document.
''' </summary>
Public Delegate Function delegateGetStringPdf(Connection As IConnection, IdDoc As Long, oListReference As Dictionary(Of Long, Dictionary(Of String, Object))) As String

Public Interface ICheckDatiAnagrafici
    ReadOnly Property Codice() As String
    ReadOnly Property Tipo() As String
    ReadOnly Property Descrizione() As String
    ReadOnly Property NomeDll() As String
    Function Init(Connection As IConnection) As Boolean
    Function ExecuteOnSetup(Connection As IConnection, Silent As Boolean) As Boolean
    Function Close(Connection As IConnection) As Boolean
    Function ActionsEnabled(Connection As IConnection) As List(Of defCheckAnagraficaActions)
    ''' <summary>
    ''' Both Check overloads hand any failure back through oExitCode alongside the returned result.
    ''' </summary>
    Function Check(Connection As IConnection, checkAnagrafica As clsCheckAnagrafica, ByRef oExitCode As Exception) As clsCheckAnagrafica
    Function Check(Connection As IConnection, IdAnagrafica As Long, ByRef oExitCode As Exception) As clsCheckAnagrafica
    Function AnagraficaIsChecked(Connection As IConnection, IdAnagrafica As Long) As Boolean
    Function LinkAnagrafica(Connection As IConnection, checkAnagrafica As clsCheckAnagrafica, ByRef oExitCode As Exception) As clsCheckAnagrafica

    Function PreSendDocument(Connection As IConnection, IdDoc As Long) As Boolean
    Function SendDocument(Connection As IConnection, IdDoc As Long, StringPdf As String) As Boolean
    Function PostSendDocument(Connection As IConnection, IdDoc As Long) As Boolean
    Function StornoDocument(Connection As IConnection, IdDoc As Long, StringPdf As String) As Boolean
    ''' <summary>
    ''' Takes a delegate, so the caller supplies the PDF text for each queued document.
    ''' </summary>
    Function SendQueueDocuments(Connection As IConnection, DataRef As Date, GetStringPdfFunction As delegateGetStringPdf) As Boolean
    Function GetReferenceData(Connection As IConnection, IdDoc As Long) As Dictionary(Of Long, Dictionary(Of String, Object))
    Function GetTypeDocumentsEnabled() As List(Of Long)
    ''' <summary>
    ''' Carries a plain text message for each step of a send.
    ''' </summary>
    Event EventSendDocuments As delegateEventSendDocuments
End Interface


Public Interface ICaptureQrCodeAnagrafica
    ReadOnly Property Codice() As String
    ReadOnly Property Descrizione() As String
    ReadOnly Property NomeDll() As String
    ReadOnly Property Image() As Drawing.Image
    Function Init(Connection As IConnection) As Boolean
    Function ExecuteOnSetup(Connection As IConnection, Silent As Boolean) As Boolean
    Function Close(Connection As IConnection) As Boolean
    Function CaptureQrCodeAnagrafica() As clsQrCodeAnagrafica
End Interface
