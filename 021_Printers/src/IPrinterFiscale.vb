' Declares the members a fiscal printer driver offers to the rest of the program. These cover
' serial-port settings, opening and status checks, the calls that print a fiscal receipt line by
' line, non-fiscal documents, returns, credit notes and invoices, and period reports. Most methods
' return a Boolean, with ErrorNumber, ExternalErrorCode and ErrorDescription held alongside for
' the detail. Document calls carry IdDoc, and line calls IdVend or IdPag, which are the same ids
' WriteLog accepts, so a log entry can be tied to the document that produced it. Open and close
' pairs such as ApriScontrino and ChiudiScontrino bracket the line calls for one IdDoc.
Imports System.IO.Ports
Imports System.Drawing
Imports Priradex.Data

Public Interface IPrinterFiscale
#Region "DSL"
    ''' <summary>
    ''' Only six distinct values exist, 1 to 6, and every other member is an alias, so Piccola,
    ''' SMALL and CONDENSED are all 3. Code that receives a TypeFont cannot tell which alias was
    ''' written, and ToString on an alias returns one of the names sharing that value, not
    ''' necessarily the one used.
    ''' </summary>
    Enum TypeFont
        Normal = 1
        Bold = 2
        Length42 = 3
        DoubleHeight = 4
        DoubleWidth = 5
        Italian = 6
        ' Names the callers use for the same six fonts.
        Normale = Normal
        Font1 = Normal
        Medio = Normal
        FONT_NORMALE_NO_FISC = Normal
        NotModifiable22Caratteri = Normal
        FontBold = Bold
        fontSectionA = Bold
        fontSectionB = Normal
        CONDENSED = Length42
        SMALL = Length42
        Piccola = Length42
        Piccolo = Length42
        LITTLE_POS = Length42
        BIG = DoubleHeight
        BIG_POS = DoubleHeight
        Grande = DoubleHeight
        Large = DoubleHeight
        Large3Doubles = DoubleHeight
        FONT_NORMAL_CENTRATO_DOPPIO = DoubleHeight
        DOUBLE_WIDTH = DoubleWidth
        BIG_STRETCHED = DoubleWidth
        LargeDoubleWidth = DoubleWidth
    End Enum

    ''' <summary>
    ''' The first five members take the implicit values 0 to 4 (Cash 0, CreditCard 1, Check 2,
    ''' Ticket 3, Prepaid 4), and the aliases reuse them: Vitual is 1 and Coupon is 3, so an
    ''' implementation sees them exactly as CreditCard and Ticket.
    ''' </summary>
    Enum DefTypePayment
        Cash
        CreditCard
        Check
        Ticket
        Prepaid
        ' Payment kinds of the document's payment modes, printed as the kind the printer knows:
        ' an electronic (virtual) payment as a card, a coupon as a ticket.
        Vitual = CreditCard
        Coupon = Ticket
        PrePagato = Prepaid
    End Enum

    ''' <summary>
    ''' Bar code symbologies passed as RigaBarCode's Tipo (the printers' own codes).
    ''' </summary>
    Enum EANTypes
        BarCode_CODE39 = 4
    End Enum

    ''' <summary>
    ''' Document states of a KUBE F printer reported in ExternalErrorCode, after the
    ''' KubeFExternalErrorCodeDef codes 0-4.
    ''' </summary>
    Enum enumKubeFStatus
        StoFinendoDocumento = 5
        ''' <summary>
        ''' The following members number on from 5, giving this one 6,
        ''' StoChiudendoDocumentoPagamentoInCorso 7 and StoStampandoDatiPrevendita 8, so inserting a
        ''' member here would shift the later values.
        ''' </summary>
        StoChiudendoDocumento
        StoChiudendoDocumentoPagamentoInCorso
        StoStampandoDatiPrevendita
    End Enum
#End Region

#Region "Properties"
    Property IdPrinter() As Long
    Property ComPort() As Integer
    Property BaudRate() As Integer
    ''' <summary>
    ''' Parity and StopBit use the System.IO.Ports enums, which is what that import is for, while
    ''' DataBits is a plain Byte.
    ''' </summary>
    Property Parity() As Parity
    Property DataBits() As Byte
    Property StopBit() As StopBits
    Property ErrorNumber() As Integer
    Property ExternalErrorCode() As Integer
    Property ErrorDescription() As String

    Property OpenComPort() As Integer

    Function Open() As Boolean
    Function CloseComPort() As Boolean
    Function IsOpen() As Boolean

    WriteOnly Property DisplayText() As String


    Function CheckStatus(ByVal AutoReset As Boolean) As Boolean
    Function CheckStatusInStampa() As Boolean

    Property ControlloCarta() As Boolean
    ReadOnly Property NumeroMatricolaFiscale() As String


    ' Scontrino Fiscale
    Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean
    ''' <summary>
    ''' Takes an explicit Quantita, unlike the overload above, and keeps amounts and quantities as
    ''' Decimal so currency values stay exact.
    ''' </summary>
    Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean
    Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal ImportoSconto As Decimal) As Boolean
    Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean
    Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String) As Boolean
    ''' <summary>
    ''' An alias such as Coupon or PrePagato arrives here already as its base value, Ticket or
    ''' Prepaid.
    ''' </summary>
    Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal TypePayment As DefTypePayment) As Boolean
    ''' <summary>
    ''' Tipo is a plain Integer, so an EANTypes member must be converted:
    ''' CInt(EANTypes.BarCode_CODE39) gives 4.
    ''' </summary>
    Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean
    Function RigaImage(ByVal IdDoc As Long, ByVal Image As Image) As Boolean

    Function ApriScontrino(ByVal IdDoc As Long) As Boolean
    Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean
    Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean
    Function TaglioParziale(ByVal IdDoc As Long) As Boolean
    Function TaglioTotale(ByVal IdDoc As Long) As Boolean
    Function ApriCassetto(ByVal IdDoc As Long) As Boolean
    Function ImpostaDataOra(ByVal dDataOra As Date) As Boolean
    Function GetDataOra() As Date
    Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean
    Function LeggiReparti() As Boolean
    Function AzzeraReparti() As Boolean

    Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean
    Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean
    Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean
    Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As TypeFont) As Boolean
    Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As Decimal, ByVal Font As TypeFont) As Boolean

    ''' <summary>
    ''' Besides the Boolean result, cCommand and nError are ByRef, so an implementation can hand
    ''' back a command string and an error number through them.
    ''' </summary>
    Function StampaGiornalePeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean
    Function StampaChiusuraPeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean


    ReadOnly Property Modello() As String

    Property Connection() As Priradex.Data.IConnection
    ''' <summary>
    ''' Takes the same document, sale and payment ids as the printing calls, plus the printer id,
    ''' the calling function's name, its parameters and the printer's response.
    ''' </summary>
    Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, ByVal Value As Decimal, ByVal IdPrinter As Long, ByVal FunctionName As String, ByVal Params As String, ByVal Log As String, ByVal Response As String) As Boolean

    Function GetLastScontrino() As String()


    Property CheckLastDescProd() As String
    Property CheckLastReparto() As Integer
    Property CheckLastDescPagamento() As String

    Function Reso(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean

    Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean
    Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean

    Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As Decimal, ByVal Idfattura As Long) As Boolean
    Function ChiudiFattura(ByVal IdDoc As Long) As Boolean

#End Region

    ''' <summary>
    ''' Dispose is a plain member, not IDisposable, so a variable typed as IPrinterFiscale cannot go
    ''' in a Using block and Dispose must be called explicitly.
    ''' </summary>
    Sub Dispose()
End Interface
