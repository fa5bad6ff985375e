''' <summary>
''' Declares the steps of issuing a fiscal receipt: two InitEmissione overloads (by document id or
''' by an already loaded document), then communication, receipt opening, header, row, footer and
''' payment printing, closing, display and cut. Each step returns Boolean, and LastException carries
''' the failure detail.
''' </summary>
Public Interface IEmettitoreScontrinoFiscale
    Function InitEmissione(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long, ByVal Printer As Printers.IPrinterFiscale, ByVal oClientPC As ClassiInterfaccia.ClientPC, ByVal Operatore As ClasseOperatore.clsOperatore) As Object
    Function InitEmissione(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal Printer As Printers.IPrinterFiscale, ByVal oClientPC As ClassiInterfaccia.ClientPC, ByVal Operatore As ClasseOperatore.clsOperatore) As Object
    Function OpenComunication() As Boolean
    Function CloseComunication() As Boolean
    Function OpenFiscalDocument() As Boolean
    Function PrintHeaders() As Boolean
    Function PrintRows() As Boolean
    Function PrintFooters() As Boolean
    Function PrintPayments() As Boolean
    Function CloseFiscalDocument() As Boolean
    Function PrintOnDisplay() As Boolean
    Function Cut() As Boolean
    Property LastException() As Exception
End Interface
