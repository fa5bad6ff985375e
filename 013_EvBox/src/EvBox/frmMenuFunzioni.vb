' Holds the designer-declared part of a menu form built on frmBase: a panel, four group boxes, an
' image list, a check box and many clsBoxButton controls, plus private references to a connection,
' client PC, operator, keyboard, fiscal printer and cash drawer. The controls are declared
' WithEvents so Handles clauses in this class can bind to their events. Dispose releases the
' designer component container and then passes control to the base form.
Imports System.Data.SqlClient
Imports ClassiInterfaccia.ClassFunctionGraphic
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiGestionePosti
Imports ClassiAnagrafica
Imports ClassiInterfaccia
Imports Printers

Namespace EvBox
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnCHIUSURA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPrezzi As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnReparti As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnGiornale As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnLayout As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListsx_dx As System.Windows.Forms.ImageList
    Friend WithEvents btnFunzionRicevuteFatture As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOpenCashDrawer As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnIncassoOperatore As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDataOra As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnValoriBollati As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRistampaChiusura As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPrelievoBancomat As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOrdiniDaFatturare As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDROP As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnSbloccaFunzioni As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAssegnaOrdineAOperatore As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPreferiti As ClassiInterfaccia.clsBoxButton
    ''' <summary>
    ''' These four group boxes sort the buttons into sections for receipts and invoices, fiscal
    ''' tasks, reports and general functions.
    ''' </summary>
    Friend WithEvents grpRICEVUTE_FATTURE As System.Windows.Forms.GroupBox
    Friend WithEvents grpFISCALI As System.Windows.Forms.GroupBox
    Friend WithEvents grpREPORTS As System.Windows.Forms.GroupBox
    Friend WithEvents grpFUNZIONI As System.Windows.Forms.GroupBox
    Friend WithEvents btnAltriReports As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRESTART As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOrdiniConsegnati As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCards As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRitiro As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkStampaComande As ClassiInterfaccia.clsBoxCheckBox

#Region "Variabili"

#End Region

#Region "Dichiarazioni"

    ''' <summary>
    ''' None of these fields is WithEvents, so no Handles clause can bind to them, and each stays
    ''' Nothing until it is assigned.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    Private oClientPC As ClassiInterfaccia.ClientPC
    Private oOperatore As clsOperatoreBox
    Private oTastiera As ClassiArticolo.clsTastiera

    ''' <summary>
    ''' Because the printer is typed by the IPrinterFiscale interface, any class that implements it
    ''' can be stored here.
    ''' </summary>
    Private oPrinter As Printers.IPrinterFiscale
    Private oCashDrawer As ClassiArticolo.ClassiArticoli.clsCashDrawerControl

#End Region

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is only disposed on an explicit Dispose call; on the finalizer
        ' path (disposing False) managed objects must not be touched, and the null check covers a
        ' form with no container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs in both cases, so the form's own resources are still released.
        MyBase.Dispose(disposing)
    End Sub

End Class

End Namespace
