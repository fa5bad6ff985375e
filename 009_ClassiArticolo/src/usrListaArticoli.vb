' Declares the fields and events of a partial Windows Forms user control: toolbar buttons, menu
' items, panels, splitters, a web browser, a background worker, and a few private state fields.
' The controls are declared Friend WithEvents, so Handles clauses in other parts of the partial
' class bind to whatever instance each field currently holds. The public events have no logic of
' their own; raising them passes user actions out to any host that subscribes. The connection,
' model and drag fields are state shared by the rest of the class.
Imports Priradex.Data
Imports Priradex.Components
Imports ClassiArticolo.ClassiArticoli

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Windows.Forms.Design
Imports System.ComponentModel

Imports System.Threading

Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every WithEvents field behaves the same way: assigning a new object to it detaches
    ''' Handles-bound handlers from the old instance and attaches them to the new one. Replacing a
    ''' control after initialization therefore moves its event wiring as well.
    ''' </summary>
    Friend WithEvents ToolStripButtonIMPORT As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents ToolStripMenuItemART_IMPORT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTipListaArticoli As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripLabelART_SEARCH As ClassiInterfaccia.clsToolStripMenuItem
    Friend WithEvents ToolStripMenuItemART_PROPAGA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemART_CODICI_SCONTO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemART_FUNZIONI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonPrint As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnPrintV_RICERCA_ARTICOLI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnV_RICERCA_ARTICOLI_VENDITA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPrintV_ARTICOLI_LISTINI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemART_CORTESIA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PromozioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemART_SETTORI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPrintV_ARTICOLI_SCONTI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitterContenuti As ClassiInterfaccia.SplitterFrame
    Friend WithEvents pnlContentWEB As System.Windows.Forms.Panel
    Friend WithEvents pnlContentWebInternal As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanelContentWeb As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents splitterContenutiWeb As ClassiInterfaccia.SplitterFrame
    ''' <summary>
    ''' The field is typed as WebBrowserImageSearch rather than the plain WebBrowser, so members and
    ''' events of that type are reachable through it and can be bound with Handles.
    ''' </summary>
    Friend WithEvents WebBrowserContenutiWeb As WebBrowserImageSearch
    Friend WithEvents btnContenutiWeb As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlContenutiWebTOP As System.Windows.Forms.Panel
    Friend WithEvents lblTitleContenutiWeb As ClassiInterfaccia.clsLabel
    Friend WithEvents btnCOntenutiWebBACK As ClassiInterfaccia.clsBoxButton
    ''' <summary>
    ''' The same threading rules apply here: no control access inside DoWork, and no second
    ''' RunWorkerAsync while IsBusy is True.
    ''' </summary>
    Friend WithEvents BackgroundWorkerLoadImages As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnListiniPerPeriodo As ClassiInterfaccia.clsToolStripButton
    Friend WithEvents ToolStripMenuItemART_FORNITORI As ClassiInterfaccia.clsToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator

#Region " Variables Declarations"
    ''' <summary>
    ''' The field is private and has no initializer, so it stays Nothing until another part of the
    ''' class assigns it. Any member call made before that assignment throws NullReferenceException.
    ''' </summary>
    Private oCon As IConnection

#End Region
#Region " Events"
    ''' <summary>
    ''' RaiseEvent with no subscribers has no effect, so these events may be raised before a host
    ''' attaches handlers.
    ''' </summary>
    Public Event IdCategoriaChanged As IdCategoriaChangedEventHandler
    ''' <summary>
    ''' In Visual Basic only the declaring class can raise its events. Outside code can subscribe
    ''' with AddHandler or Handles, but it cannot raise them. Each event has its own delegate type,
    ''' which fixes the signature a handler must match.
    ''' </summary>
    Public Event IdArticoloChanged As IdArticoloChangedEventHandler
    Public Event IdArticoloToCopyChanged As IdArticoloToCopyChangedEventHandler
    Public Event ArticoloClicked As ArticoloClickedEventHandler

    Public Event IdArticoloClicked As IdArticoloClickedEventHandler

    Public Event InventarioClicked As InventarioClickedEventHandler
    Public Event ListinoClicked As ListinoClickedEventHandler
    Public Event ListiniPeriodoClicked As ListiniPeriodoClickedEventHandler
    Public Event EditCodiciScontoClicked As EditCodiciScontoClickedEventHandler

    Public Event EditFunzioniArticoliClicked As EditFunzioniArticoliClickedEventHandler
    Public Event EditPrintTabRicercaClicked As EditPrintTabRicercaClickedEventHandler
    Public Event EditPrintTabListiniClicked As EditPrintTabListiniClickedEventHandler
    Public Event EditPrintTabVenditaGiacenzeClicked As EditPrintTabVenditaGiacenzeClickedEventHandler
    Public Event EditPrintTabScontiClicked As EditPrintTabScontiClickedEventHandler

    Public Event ProprietaClicked As ProprietaClickedEventHandler
    Public Event EditCortesiaArticoliClicked As EditCortesiaArticoliClickedEventHandler

    Public Event PromozioniArticoliClicked As PromozioniArticoliClickedEventHandler
    Public Event AggiornamentoWebClicked As AggiornamentoWebClickedEventHandler
    Public Event SettoriClicked As SettoriClickedEventHandler

    Public Event FornitoriAbitualiClicked As FornitoriAbitualiClickedEventHandler

    Public Event ImportazioneDaFileClicked As ImportazioneDaFileClickedEventHandler
#End Region

#Region " Test BackgroundThread"
#End Region

#Region " Load"

    ''' <summary>
    ''' This field is Public and has no initializer, so other classes can replace or fill it, and it
    ''' may still be Nothing when read. The duplicate-key and missing-key rules of Dictionary apply
    ''' to its Long keys.
    ''' </summary>
    Public ModelliXml As Dictionary(Of Long, clsModelloXmlArticolo)

    ''' <summary>
    ''' This is a single model held apart from the ModelliXml dictionary. Unlike the dictionary it
    ''' is private, and it starts as Nothing.
    ''' </summary>
    Private ModelloZeroConCss As clsModelloXmlArticolo
#End Region

#Region " Others Methods and Functions"

#End Region

#Region "Drag images"

    ''' <summary>
    ''' Because this is an instance field, its value persists from one event handler to the next
    ''' within the same control. It is Nothing until it is first assigned.
    ''' </summary>
    Private oPictureToDrag As clsPictureBoxToDrag

#End Region

#Region "Interfaccia gestione varianti categoria"

    ''' <summary>
    ''' The field is typed as an interface, so any object that implements IEditVariantiCategoria can
    ''' be stored in it. Calls through the field go to whichever implementation was stored, and the
    ''' field is Nothing until assigned.
    ''' </summary>
    Private oIEditVariantiCategoria As IEditVariantiCategoria

#End Region

End Class
