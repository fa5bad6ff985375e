' Declares the designer-managed half of an inventory form derived from frmBase: its buttons,
' numeric inputs, barcode panel, two grids with a loading animation, notes box and import button.
' It also declares private fields for a connection, a document type, a date, a thread, a client
' PC, a note and a selected grid row. Disposal releases the designer's component container before
' handing off to the base form.
Option Explicit On

Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports System.Threading
Imports Priradex.Data
Imports ClassiAnagrafica
Imports ClasseOperatore
Imports ImportazioneGenerica.ImportGenericaLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call, not from a finalizer, and
        ' may be Nothing when the designer created no components needing it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whatever the flag, so frmBase and the underlying Form release their own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any Handles clauses on these controls attach automatically once each field
    ''' is assigned.
    ''' </summary>
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtQta As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents dgvInventario As System.Windows.Forms.DataGridView
    Friend WithEvents pnlBarCode As System.Windows.Forms.Panel
    Friend WithEvents clsPanelBarCodeARTICOLI As ClassiInterfaccia.clsPanelBarCode
    Friend WithEvents txtBarCode As System.Windows.Forms.TextBox
    Friend WithEvents lblBarCode As ClassiInterfaccia.clsLabel
    Friend WithEvents pctBarCodeFound As System.Windows.Forms.PictureBox
    Friend WithEvents pctViewBarCode As System.Windows.Forms.PictureBox
    Friend WithEvents chkCategoria As ClassiInterfaccia.clsCheckBox
    Friend WithEvents txtCosto As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents lblTitDataInventario As System.Windows.Forms.Label
    Friend WithEvents lblDataInventario As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlTotali As System.Windows.Forms.Panel
    Friend WithEvents dgvTotali As System.Windows.Forms.DataGridView
    Friend WithEvents lblTitleTotali As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pctLoadingTotali As ClassiInterfaccia.clsAnimatedGifBoxButton
    Friend WithEvents btnNote As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents btnImportFile As ClassiInterfaccia.clsBoxButton

    Private oConnection As IConnection

    Private nIdTipDocInventario As clsDocumento.DefTipiDocumento

    Private dDataInventario As Date

    ''' <summary>
    ''' Kept as a field so the form still holds the thread object after it is created.
    ''' </summary>
    Private oThreadTotali As Thread

    Private oClientPc As ClientPC
    Private oNota As clsNota
    ''' <summary>
    ''' Holds a row belonging to a DataGridView; after that row is removed from its grid, the
    ''' reference no longer points at a displayed row.
    ''' </summary>
    Private oRowSelected As DataGridViewRow

End Class
