' Declares the controls of a document-entry form that builds on the shared base form, along with
' the private state fields it holds, and releases the designer's component container when the form
' is disposed. The controls are fields declared WithEvents, so handlers that bind to them with
' Handles clauses follow whichever control instance is currently assigned.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia.clsMenu

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDocMagazzino
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only for an explicit Dispose call, not for finalization, so
        ' managed components are released only then; components stays Nothing when the designer
        ' adds no non-visual component, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the base form and Form still
        ' release their own resources in both paths.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because this and the following fields are WithEvents, assigning a new control detaches
    ''' Handles handlers from the old instance and attaches them to the new one; a field left as
    ''' Nothing raises no events.
    ''' </summary>
    Friend WithEvents usrMittente As ClassiAnagrafica.usrSelectSingleAnagrafica
    Friend WithEvents pnlIntestazione As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaderDocumentoMAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlAnagraficheMAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlAnagraficheLEFT As System.Windows.Forms.Panel
    Friend WithEvents btnAnagrafica As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMittenteDestinatario As System.Windows.Forms.Panel
    Friend WithEvents usrDestinatario As ClassiAnagrafica.usrSelectSingleAnagrafica
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlHeaderDocumentoRIF As System.Windows.Forms.Panel
    Friend WithEvents txtNUM_DOC As System.Windows.Forms.TextBox
    Friend WithEvents lblNumDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlHeaderDocumentoLEFT As System.Windows.Forms.Panel
    Friend WithEvents btnHeaderDocumento As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dtDATA_DOCUMENTO As System.Windows.Forms.DateTimePicker
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlBOTTOM As System.Windows.Forms.Panel
    Friend WithEvents pnlTotali As System.Windows.Forms.Panel
    Friend WithEvents pnlBOTTOM_LEFT As System.Windows.Forms.Panel
    Friend WithEvents btnTOTALI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents dgvTotali As System.Windows.Forms.DataGridView
    Friend WithEvents pnlBODY As System.Windows.Forms.Panel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbARTICOLO As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUDM As System.Windows.Forms.ComboBox
    Friend WithEvents chkArticoliMittente As ClassiInterfaccia.clsCheckBox
    Friend WithEvents txtQta As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents txtPrezzo As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents btnImportArticoliMittente As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnImportArticoliMagazzino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDelALL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDelRIGA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnImport As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnArticolo As System.Windows.Forms.Button
    Friend WithEvents pnlSearchArticolo As System.Windows.Forms.Panel
    Friend WithEvents UsrTxtSearch As ClassiInterfaccia.usrTxtSearch
    Friend WithEvents pnlTextSearch As System.Windows.Forms.Panel
    Friend WithEvents dgvSearch As System.Windows.Forms.DataGridView
    Friend WithEvents btnCloseSearch As System.Windows.Forms.Button

    ''' <summary>
    ''' These four fields start as Nothing; the connection and saver provider are typed by
    ''' interface, so any implementation of IConnection or ISaverProvider can be assigned.
    ''' </summary>
    Private Connection As IConnection
    Private oDocumento As clsDocumento
    Private oSaverProvider As ISaverProvider
    Private oTipoListinoAcquisto As clsTipoListino

End Class
