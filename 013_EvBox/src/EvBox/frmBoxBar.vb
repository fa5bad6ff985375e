' Declares the designer-managed part of the frmBoxBar form: its disposal routine, the WithEvents
' controls and components laid out on it, and the fields that hold the form's working state.
' Dispose releases the designer's component container and then hands off to frmBase, so anything
' registered in that container goes away with the form. Controls are declared WithEvents, so
' Handles clauses bind to whichever instance each field holds at the time. Apart from the five
' Shared fields, no field here is initialized, so each starts as Nothing, zero, False or its
' type's default until it is assigned.
#Region " Imports "



Imports Priradex.Data
Imports ClassiAnagrafica.clsAnagrafica
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.clsGiacenze
Imports ClassiArticolo.mdlBaseClasses
Imports ClassiInterfaccia
Imports ClassiInterfaccia.ClientPC
Imports Printers
Imports Priradex.Data.SQLClient
Imports libPrintDocuments
Imports ClassiInterfaccia.mdlInterfaccia
Imports HardwareInterfaces
Imports ClassiArticolo.Cards
Imports ClassiAnagrafica

#End Region

Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the container throws, so
        ' frmBase still gets its own cleanup; the exception still propagates afterwards.
        Try
            ' disposing is False when the call comes from the finalizer, and other managed objects
            ' may already be finalized by then, so the container is touched only on an explicit
            ' Dispose.
            If disposing Then
                ' Guards against components never having been assigned, since it is declared
                ' without an initializer.
                If Not components Is Nothing Then
                    ' Disposing the container disposes every component added to it; controls
                    ' parented to the form are released through the base Control disposal instead.
                    components.Dispose()
                End If
            End If
        Finally
            ' Runs last so frmBase releases the window handle and child controls after this
            ' class's own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new instance to a WithEvents field detaches every Handles-bound handler from the
    ''' old object and attaches it to the new one, and setting it to Nothing leaves those handlers
    ''' unbound. Friend scope makes these controls reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents usrCALCList As usrCalculatorList
    Friend WithEvents pnlMAIN As System.Windows.Forms.Panel
    Friend WithEvents PanelTASTIERA As System.Windows.Forms.Panel
    Friend WithEvents PanelCALCDOC As System.Windows.Forms.Panel
    Friend WithEvents PanelCALC As System.Windows.Forms.Panel
    Friend WithEvents usrCALC As usrCalculator
    Friend WithEvents PanelTOP As System.Windows.Forms.Panel
    Friend WithEvents PanelBOT As System.Windows.Forms.Panel
    Friend WithEvents usrTastieraBox As usrTastieraBox
    Friend WithEvents PanelDOC As System.Windows.Forms.Panel
    ''' <summary>
    ''' Typed with a class nested in frmBoxBar rather than the plain clsBoxButton, so the designer
    ''' instantiates that nested type here; lblResto below is declared the same way.
    ''' </summary>
    Friend WithEvents btnEMETTI As frmBoxBar.clsBtnEmetti
    Friend WithEvents btnUNDO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents UsrModPag As usrModPag
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblBottomMessage As ClassiInterfaccia.clsLabel
    Friend WithEvents PanelRESTO As System.Windows.Forms.Panel
    Friend WithEvents PanelBotResto As System.Windows.Forms.Panel
    Friend WithEvents PanelTopResto As System.Windows.Forms.Panel
    Friend WithEvents lblLastPag As ClassiInterfaccia.clsLabel
    Friend WithEvents lblLastPagDesc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblResto As frmBoxBar.clsButtonResto
    Friend WithEvents PanelUltimoScontrino As System.Windows.Forms.Panel
    Friend WithEvents lblLastImporto As ClassiInterfaccia.clsLabel
    Friend WithEvents lblLastImportoDesc As ClassiInterfaccia.clsLabel
    Friend WithEvents btnFunzioni As ClassiInterfaccia.clsBoxButton
    Friend WithEvents usrTagliValuta As usrTagliValuta
    Friend WithEvents btnPausa As ClassiInterfaccia.clsTimeSpanBoxButton
    Friend WithEvents btnIntegrazione As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlRestartPausa As clsPanelMarginGradient
    Friend WithEvents pctRestartPausa As System.Windows.Forms.PictureBox
    Friend WithEvents panelMenuTop As System.Windows.Forms.Panel
    Friend WithEvents UsrMenuBeforePrint As usrMenuBeforePrint
    Friend WithEvents UsrVirtualModPagPanel As usrVirtualModPagPanel
    Friend WithEvents btnOpenCashDrawer As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMenuBACK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnScrollLEFT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnScrollRIGHT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMove As System.Windows.Forms.Panel
    Friend WithEvents btnStorno As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlResto As System.Windows.Forms.Panel
    Friend WithEvents pnlPagato As System.Windows.Forms.Panel
    Friend WithEvents btnSconto As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBtnEmissione As System.Windows.Forms.Panel
    Friend WithEvents btnEmiSubTotale As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnBarCode As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBarCode As System.Windows.Forms.Panel
    Friend WithEvents lblBarCode As ClassiInterfaccia.clsLabel
    Friend WithEvents txtBarCode As System.Windows.Forms.TextBox
    Friend WithEvents clsPanelBarCodeARTICOLI As ClassiInterfaccia.clsPanelBarCode
    Friend WithEvents btnCloseBarCode As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pctBarCodeFound As System.Windows.Forms.PictureBox
    Friend WithEvents btnOrdini As ClassiInterfaccia.clsBoxButton
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread through the message loop, so their handlers
    ''' may touch controls directly, but ticks are delayed while that thread is busy.
    ''' </summary>
    Friend WithEvents TimerBARCODE_Auto As System.Windows.Forms.Timer
    ''' <summary>
    ''' FileSystemWatcher raises its events on a thread-pool thread unless SynchronizingObject is
    ''' set, and one file write can raise more than one Changed event.
    ''' </summary>
    Friend WithEvents FileSystemWatcherCINEMA As System.IO.FileSystemWatcher
    Friend WithEvents lblVersione As System.Windows.Forms.Label
    Friend WithEvents FileSystemWatcherCommand As System.IO.FileSystemWatcher
    Friend WithEvents btnIconize As ClassiInterfaccia.clsBoxButton
    Friend WithEvents TimerDEBUG As System.Windows.Forms.Timer
    Friend WithEvents btnProposizioneMenu As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListProposizioneMenu As System.Windows.Forms.ImageList
    Friend WithEvents TimerProposizioneMenu As System.Windows.Forms.Timer
    Friend WithEvents btnRicerca As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCards As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRicercaFull As ClassiInterfaccia.clsBoxButton
#End Region

    Private nOpacity As Integer
    ''' <summary>
    ''' Instance connection, separate from the Shared oConCinema further down, which is common to
    ''' every instance of the form.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    Private cConnectionName As String
    Private oLocalitaSearch As ClassiAnagrafica.clsLocalitaSearch
    Private oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento
    Private oClientPc As ClassiInterfaccia.ClientPC
    Private oOperatore As clsOperatoreBox
    Private oOperatoreOriginal As clsOperatoreBox
    Private lCanChangeOperatore As Boolean
    Private LayoutSX As Boolean
    Private lInsertingPrezzoVariabile As Boolean
    Private oArticoloSelected As ClassiArticolo.ClassiArticoli.clsArticolo
    Private lInsertingValorePagamento As Boolean
    Private oModPagSelected As ClassiArticolo.ClassiArticoli.clsModPag
    Private lPrintDocumentByEmetti As Boolean
    Private lCheckLastLoginAfterPause As Boolean
    Private lFirstActivation As Boolean
    Private lFirstTaglioselected As Boolean
    Private oStandardPrinter As Printers.mdlPrintDef.clsPrinter
    Private oIPrinterF As Printers.IPrinterFiscale
    Private lComFiscaleSempreAperta As Boolean
    Private oOcxEpson As Printers.IPrinterFiscale
    Private oKubeEth As Printers.clsCustomKubeEth
    Private oKubeCom As Printers.clsCustomKubeCOM
    Private oPrinterNonFiscale As Printers.IPrinterNonFiscale
    Private cWindowsPrintername As String
    Private cPrintPdfFile As String
    Private FirstTimePrint As Boolean
    Private lPrinterFiscale As Boolean
    Private lCanShowPrinterError As Boolean
    Private oKubeBill As Printers.KubeBill
    Private oFrmWaitLoader As frmWaitLoadingTastiera
    Private lPaused As Boolean
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection indexes from 1, not 0, and compares its string keys without
    ''' regard to case; the same holds for oBarCodeScanned.
    ''' </summary>
    Private oListModPagClientPc As Collection
    Private lModPagAuto As Boolean
    Private nIdTipoListinoDefaultBox As Long
    Private cDescTipoListinoDefaultBox As String
    Private lPrintAncheScontrinoNonFiscale As Boolean
    Private lCanSaveOrdiniClienteInCassa As Boolean
    Private lCanSaveOrdiniTavoloInCassa As Boolean
    Private oBarCodeScanned As Collection
    Private lCreatingDocumento As Boolean
    Public nNumRigaArticoliVarianti As Long
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set, so handlers of this timer and of the other two of the same type must marshal to the UI
    ''' thread, for example with Invoke, before touching controls.
    ''' </summary>
    Private oTimerBorsellinoCOM As System.Timers.Timer
    Private oModPagBorsellinoCOM As ClassiArticolo.ClassiArticoli.clsModPag
    Private cLastIdTesseraBorsellino As String
    Private lPagatoConBorsellino As Boolean
    Private lHandlerTimerBorsellino As Boolean
    Private lAssigningScontiBorsellino As Boolean
    Private oCouponDocProssimoScontrino As ClassiArticolo.ClassiArticoli.clsCouponDocumento
    ''' <summary>
    ''' Non-generic SortedList keeps entries ordered by key; Add throws on a duplicate or Nothing
    ''' key, whereas assigning through the indexer replaces an existing entry.
    ''' </summary>
    Private oPreferiti As SortedList
    Private oArticoliPreferiti As SortedList
    ''' <summary>
    ''' Public so code outside the form can check or join the thread; any collection it fills while
    ''' the UI reads must be guarded by a lock, because the non-generic and generic collections
    ''' declared here are not synchronized.
    ''' </summary>
    Public oThreadLoadPreferiti As System.Threading.Thread
    Private ListaCoupon As SortedList
    Private oLastCouponSelected As ClassiArticolo.ClassiArticoli.clsCouponDocumento
    Private cComPortDisplayNonFiscale As String
    Private cModelloDisplayNonFiscale As String
    Private cExecuteArticoloPressedError As String
    Private cAggiungiRigaDocumentoError As String
    Private lStampaUltimoScontrinoOK As Boolean
    Private nLastDocumentoID As Long
    ''' <summary>
    ''' Decimal keeps amounts exact in base ten, so 0.10 + 0.20 equals 0.30 exactly, which Double
    ''' does not guarantee.
    ''' </summary>
    Private nLastDocumentoValorePagatoCash As Decimal
    Private nIdTransactionPagamentoBorsellino As Long
    ''' <summary>
    ''' Until assigned this holds Date.MinValue, so any real timestamp compares as later than it;
    ''' the same applies to the other Date fields below.
    ''' </summary>
    Private dDataUpdateListinoVendita As Date
    Private oTipiCards As ClassiArticolo.ClassiArticoli.clsTipiCards
    Private oBadgeReaderCom As HardwareInterfaces.clsBadgeReaderCom
    Private oDelegateBadgeReaderComDataReceived As HardwareInterfaces.clsBadgeReaderCom.DelegateDataReceived
    Public lCheckExistTableBadgeReaderCom As Boolean
    Public lExistTableBadgeReaderCom As Boolean
    Private oTipoCardWaitInsert As ClassiArticolo.ClassiArticoli.clsTipoCard
    Private oCashDrawer As ClassiArticolo.ClassiArticoli.clsCashDrawerControl
    Private oTimerPausaAutomatica As System.Timers.Timer
    Private nSecondiPausaAutomatica As Decimal
    Private dLastActionPausaAutomatica As Date
    Private oTimerObiettivi As System.Timers.Timer
    Private oModPagProviderUsed As ClassiArticolo.ClassiArticoli.IModPagProvider
    ''' <summary>
    ''' Dictionary.Add throws on an existing key while the indexer overwrites, and reading through
    ''' the indexer throws KeyNotFoundException for an absent key, so TryGetValue or ContainsKey is
    ''' needed for optional entries.
    ''' </summary>
    Private oListModPagProvidersUsed As Dictionary(Of String, ClassiArticolo.ClassiArticoli.IModPagProvider)
    Private oListCodiciScontoPagamenti As SortedList
    Private oListCodiciScontoCards As SortedList
    Private oCodiceScontoManuale As ClassiArticolo.ClassiArticoli.clsCodiceSconto
    Private oModelloSconto As ClassiArticolo.ClassiArticoli.clsInfoScontoMODELLO
    Private oTipoDocumentoAutomatico As ClassiArticolo.ClassiArticoli.clsTipoDocumento
    Private oClienteAutomatico As ClassiArticolo.ClassiArticoli.clsAnagrafica
    Private oFrmWaitAnnulloScontrino As ClassiInterfaccia.frmWaitMessage
    Private nTypeViewCalculatorPushPop As usrCalculator.DefTypeCalcView
    Private lCatGiacenza_ABILITATO As Boolean
    Public nCatGiacenza_VENDITA As Long
    Private nCatGiacenza_RESI As Long
    Private lCatGiacenza_SCARICO_VENDITE As Boolean
    Private lCatGiacenza_SCARICO_CHECK As Boolean
    Private lScontrinoUnaRigaUnaQuantita As Boolean
    Private lModalitaChiosco As Boolean
    Private oVenditoreCorrente As ClassiArticolo.ClassiArticoli.clsVenditore
    Private nTotRestoCoupon As Decimal
    Private oTaxFreeProvider As ClassiArticolo.ClassiArticoli.ITaxFreeProvider
    Private lStampaConTaxFree As Boolean
    Private lSplitPayment As Boolean
    Private oListFunzioniTastieraExternDocumento As List(Of ClassiArticolo.ClassiArticoli.IFunzioneTastieraExternal)
    Private oLastRigaDocumentoAppended As ClassiArticolo.ClassiArticoli.clsRigaDocumento
    Private oLastMainRigaDocumentoAppended As ClassiArticolo.ClassiArticoli.clsRigaDocumento
    Private lAppendingTicketo As Boolean
    Private oListTicketo As Dictionary(Of String, libTicketoEvolution.EvoRequestTicketo)
    Private lObiettiviGiornalieri As Boolean
    Private oListScontriniResumed As List(Of Long)
    Public lVenditaAlCostoInternal As Boolean
    Public lRichiediPrezzoPerOgniArticoloInternal As Boolean
    Private oPromoValidator As ClassiArticolo.ClassiArticoli.clsPromoValidator
    ''' <summary>
    ''' Each key maps to its own list, so a key can be absent, present with an empty list, or mapped
    ''' to Nothing, and code reading it has to tell these apart.
    ''' </summary>
    Private oDescrizioniIntegrativeDocumenti As Dictionary(Of Long, List(Of ClassiArticolo.ClassiArticoli.clsDescrizioneIntegrativaDocumento))
    Private lWriteDetailsOnCinema As Boolean
    Private lArticoliCinema As Boolean
    Private lEmissioneCinema As Boolean
    Private aIdArticoloCinema As SortedList
    Private oRichiestaCinema As frmBoxBar.clsRichiestaCinema
    Private oListaRichiesteCinema As SortedList
    Private lRichiestaCinemaUnaVenditaUnoScontrino As Boolean
    Private lRichiestaCinemaStampaDatiEvento As Boolean
    Private oNcrBseArticoliCinema As SortedList
    Private nLastIdOperazDetailsCinema As Long
    Private nIdTransactionUnita As Long
    Private nLastIdTransUnitaCalcTotale As Long
    Private lCreatedDocumentoDaOrdineInCassa As Boolean
    ''' <summary>
    ''' Raising this event with no subscribers does nothing; handlers run synchronously on the
    ''' raising thread, in the order they were attached.
    ''' </summary>
    Public Event RigheDocumentoCleared As RigheDocumentoClearedEventHandler
    Private FatturaElettronicaProvider As ClassiAnagrafica.ICheckDatiAnagrafici
    Private oItemCheckFatturaElettronicaSent As ClassiAnagrafica.ICheckDatiAnagrafici
    Private IdExpEF_Documento As Long
    Private oFactorForm As SizeF
    Private nBarCodeMode As frmBoxBar.DefEnumBarCodeMode
    Private lCanOpenFormOrdini As Boolean
    Private lOrdiniClicked As Boolean
    Private dStartMessageTime As Date
    Private cMessaggioBenvenutoDisplay As String
    Private nPosScrollMessage As Integer
    Private cLastMessageDisplay As String
    Private dLastUpdateMessageDisplay As Date
    Private nMessageFastScrollSeconds As Long
    Private dStartTimerResto As Date
    Private nSecondRimaniPagatoResto As Integer
    Public IdPrintScontrino As Long
    Public IdPrintScontrinoNonFiscale As Long
    Public IdPrintRicevuta As Long
    Public IdPrintFattura As Long
    Private cSESSION_ID_GIACENZA As String
    ''' <summary>
    ''' Non-generic Queue is first-in first-out and not thread-safe; Dequeue on an empty queue
    ''' throws InvalidOperationException, and if the thread in oThreadExternVendite and the UI
    ''' thread both use a queue, every access needs a SyncLock on one common object.
    ''' </summary>
    Private oQueueExternDoc As Queue
    Private oQueueExternDocResponse As Queue
    Private oThreadExternVendite As System.Threading.Thread
    Private oExternDoc As frmBoxBar.clsExternDoc
    ''' <summary>
    ''' Typed Object so it can serve as a SyncLock target; it starts as Nothing, and SyncLock on
    ''' Nothing throws ArgumentNullException, so an instance must be assigned before the first lock.
    ''' </summary>
    Private oSyncLockObjectExternProcess As Object
    Private lEmissioneAutomaticaInCorso As Boolean
    Private lEmissioneAutomaticaTerminata As Boolean
    Private ReflectorStatus As ClassiArticolo.mdlBaseClasses.ReflectorStatusDef
    Private lReflectorDESCRIPTIONS As Boolean
    Private lReflectorDISCOUNT_VALUE As Boolean
    Private lReflectorDISCOUNT_DESCRIPTION As Boolean
    Private lRichiestaCinemaInCorso As Boolean
    Private lRichiestaCinemaATM As Boolean
    Private lRichiestaCinemaATM_MANUALE As Boolean
    Private lErrorCinemaATM As Boolean
    Private lAllIdVendCalendZero As Boolean
    Private oFrmTotale As frmTotaleDaPagareGarmeRio
    Private lRichiestaCinemaPagaBorsellino As Boolean
    Private LastLocationTotaleDaPagareGarmeRio As Point
    Private lRichiestaNcrBse As Boolean
    Private nIdModPagRichiestaCinema As Long
    Private lRichiestaAbbonamento As Boolean
    Private cRichiestaCinemaModPagCodExtern As String
    Private lHandlerEventiDocumentoAdded As Boolean
    Private oListaCodiciScontoDescPerStampa As Dictionary(Of Long, String)
    Private lBorsellinoEvBoxInUsoesclusivo As Boolean
    Private oListaExternlDllCodiciSconto As Dictionary(Of String, KeyValuePair(Of Long, Long))
    Private oPanelMenuTopControlsStates As SortedList
    ''' <summary>
    ''' Shared fields belong to the type, not to one form: their values survive closing and
    ''' reopening a frmBoxBar in the same process and are seen by every instance at once. Their
    ''' initializers run once, when the type is first used.
    ''' </summary>
    Private Shared nRichiestaIdCalendLast As Long = 0
    Private Shared cRichiestaLastSala As String = ""
    Private Shared cRichiestaLastTitolo As String = ""
    Private Shared cRichiestaLastDataOra As String = ""
    ''' <summary>
    ''' A connection held in a Shared field is not released by the form's Dispose above, which only
    ''' disposes components; it stays open until other code closes it or the process ends.
    ''' </summary>
    Private Shared oConCinema As Priradex.Data.IConnection = Nothing

End Class
End Namespace
