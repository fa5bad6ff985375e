''' <summary>
''' Declares a checker that pairs with each step of IEmettitoreScontrinoFiscale. Every Check method
''' receives the emitter, a Boolean Result and two integers, StepCounter and MaxCounter, and returns
''' Boolean. The initialization check instead returns Object and also gets the connection, document
''' and fiscal printer. CheckPrintSingleRow also takes one document row, and the emitter has no
''' single-row counterpart for it. What is done with the result and the counters is left to
''' implementers.
''' </summary>
Public Interface IControlloreEmettitoreScontrinoFiscale
    ''' <summary>
    ''' Takes the same connection, document and fiscal printer types as the document overload of
    ''' InitEmissione, and returns Object like it.
    ''' </summary>
    Function CheckInitEmissione(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer, ByVal Connection As Priradex.Data.IConnection, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal Printer As Printers.IPrinterFiscale) As Object
    Function CheckOpenComunication(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckCloseComunication(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckOpenFiscalDocument(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckPrintHeaders(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckPrintRows(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    ''' <summary>
    ''' The extra Riga parameter lets a check be made per document row, while the emitter itself
    ''' prints all rows in one PrintRows call.
    ''' </summary>
    Function CheckPrintSingleRow(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer, ByVal Riga As ClassiArticolo.ClassiArticoli.clsRigaDocumento) As Boolean
    Function CheckPrintFooters(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckPrintPayments(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckCloseFiscalDocument(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckPrintOnDisplay(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
    Function CheckCut(ByVal Emettitore As IEmettitoreScontrinoFiscale, ByVal Result As Boolean, ByVal StepCounter As Integer, ByVal MaxCounter As Integer) As Boolean
End Interface
