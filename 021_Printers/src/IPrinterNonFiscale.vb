''' <summary>
''' Declares the calls for a non-fiscal printer: opening, initializing and closing it, checking its
''' state and paper, printing text and lines, moving the feed, switching font styles, cutting,
''' opening the drawer, barcodes and sound. Each style comes as separate Enable and Disable members
''' rather than one flag parameter. Failures are described through ErrorMessage, and ShowErrors is a
''' writable switch beside it.
''' </summary>
Public Interface IPrinterNonFiscale

#Region "Proprietà di sola lettura"
    ReadOnly Property ErrorMessage() As String
#End Region

#Region "Proprieta Scrivibili"
    Property ShowErrors() As Boolean
#End Region

#Region "Metodi"
    ''' <summary>
    ''' WaitResponse is optional and False by default, so a call with only Text does not ask to wait
    ''' for a reply.
    ''' </summary>
    Sub SendCommand(ByVal Text As String, Optional ByVal WaitResponse As Boolean = False)
    Function CreateCommand(ByVal Command As String, ByVal Number As Long) As String
    Function InitPrinter() As Boolean
    ''' <summary>
    ''' Unlike the other setup calls it is a Sub and returns no success value.
    ''' </summary>
    Sub ResetDefaultSettings()
    Function Open() As Boolean
    Function Close() As Boolean
    Function ControllaStatoStampante() As Boolean
    Function ControlloQuasiFineCarta() As Boolean

    Function Print(ByVal Text As String) As Boolean
    Function PrintLine(ByVal Text As String) As Boolean
    Function AvanzaLinea(ByVal nRighe As Long) As Boolean
    Function AvanzaPagina() As Boolean
    Function Tab() As Boolean
    Function SpostaInizio() As Boolean

    Function FontNumber(ByVal Number As Long) As Boolean
    Function FontSize(ByVal Size As Long) As Boolean
    Function FontBoldEnable() As Boolean
    Function FontBoldDisable() As Boolean
    Function FontUnderlineEnable() As Boolean
    Function FontUnderlineDisable() As Boolean
    Function FontNegativeEnable() As Boolean
    Function FontNegativeDisable() As Boolean
    Function FontReverseEnable() As Boolean
    Function FontReverseDisable() As Boolean
    Function FontDoubleUnderlineEnable() As Boolean
    Function FontDoubleUnderlineDisable() As Boolean

    Function RotazioneAbilitata() As Boolean
    Function RotazioneDisabilitata() As Boolean
    Function AperturaCassetto() As Boolean
    Function TaglioParziale() As Boolean
    Function TaglioTotale() As Boolean

    Function BarCode(ByVal Text As String) As Boolean
    Function Sound() As Boolean

#End Region
End Interface
