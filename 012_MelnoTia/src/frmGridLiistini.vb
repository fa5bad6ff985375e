' Designer-managed half of a form derived from frmBase that arranges a title with a progress bar,
' a header grid over a row grid, a filter panel, a list view with select-all, none and reverse
' buttons, and a bar of save, exit, check and load buttons. Alongside the controls it keeps a data
' connection, a checked list box, one grid row and three fixed period descriptions.
Imports ClassiArticolo.clsListino
Imports ClassiArticolo

Imports ClassiArticolo.clsAnagraficaArticoli
Imports EvData
Imports EvData.Utility
Imports System.ComponentModel
Imports ClassiArticolo.clsPrintDocuments.EtichetteCategorieArticolo
Imports PrintDocuments

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGridLiistini
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose, because during
        ' finalization the managed objects they reference may already be collected.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs last, after the container is disposed, so the form's own resources
        ' are freed on both paths.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to a
    ''' field moves those handlers to it.
    ''' </summary>
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents dgvHeader As System.Windows.Forms.DataGridView
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents dgvRow As System.Windows.Forms.DataGridView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnSAVE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCHECK_DATI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnLOAD_DATI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFilterLoad As System.Windows.Forms.Panel
    Friend WithEvents chkDatiStorici As ClassiInterfaccia.clsCheckBox
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlPreFilterAnagrafiche As System.Windows.Forms.Panel
    Friend WithEvents pnlPreFilterAnagraficheMENU As System.Windows.Forms.Panel
    Friend WithEvents pnlParamFilter As System.Windows.Forms.Panel
    Friend WithEvents btnPreFilterAnagraficaREVERSE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPreFilterAnagraficaNONE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnPreFilterAnagraficaALL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lstViewPreFilterAnagrafica As System.Windows.Forms.ListView

    Private oConnection As Priradex.Data.IConnection

    Private oCheckListFilter As CheckedListBox

    Private oRowEdit As DataGridViewRow


    ''' <summary>
    ''' Fixed labels for a validity period: "In effect immediately" for the start, and "until the
    ''' next change" or "until now" for the end.
    ''' </summary>
    Private Const DescDaSubito As String = "In Vigore da subito"
    Private Const DescFineOpen As String = "Fino alla prossima modifica"
    Private Const DescFineClos As String = "Fino ad ora"


End Class
