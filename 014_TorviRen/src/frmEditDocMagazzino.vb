' Declares the editing form's controls and private state as a partial class derived from
' ClassiInterfaccia.frmBase, with a Dispose override that releases the component container before
' the base form tears down. Every control is a Friend WithEvents field, so handler methods in
' other parts of the same partial class can bind to its events through Handles clauses. The
' connection, document and saver-provider fields are shared by all parts of the class and hold
' Nothing until some method assigns them.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEditDocmagazzino
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is True only for an explicit Dispose call, and the Nothing check covers a form
        ' whose container was never created, so disposal raises no null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs in both branches, so the base form still frees its own resources when
        ' disposing is False or there are no components.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because each of these fields is WithEvents, assigning a new control to one detaches the
    ''' Handles-bound handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents pnlIntestazione As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaderDocumentoMAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaderDocumentoRIF As System.Windows.Forms.Panel
    Friend WithEvents dtDATA_DOCUMENTO As System.Windows.Forms.DateTimePicker
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtNUM_DOC As System.Windows.Forms.TextBox
    Friend WithEvents lblNumDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlHeaderDocumentoLEFT As System.Windows.Forms.Panel
    Friend WithEvents btnHeaderDocumento As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlAnagraficheMAIN As System.Windows.Forms.Panel
    Friend WithEvents pnlMittenteDestinatario As System.Windows.Forms.Panel
    Friend WithEvents usrDestinatario As ClassiAnagrafica.usrSelectSingleAnagrafica
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents usrMittente As ClassiAnagrafica.usrSelectSingleAnagrafica
    Friend WithEvents pnlAnagraficheLEFT As System.Windows.Forms.Panel
    Friend WithEvents btnAnagrafica As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBOTTOM As System.Windows.Forms.Panel
    Friend WithEvents pnlTotali As System.Windows.Forms.Panel
    Friend WithEvents dgvTotali As System.Windows.Forms.DataGridView
    Friend WithEvents pnlBOTTOM_LEFT As System.Windows.Forms.Panel
    Friend WithEvents btnTOTALI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnDelALL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnDelRIGA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnImport As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnImportArticoliMagazzino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnImportArticoliMittente As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents chkArticoliMittente As ClassiInterfaccia.clsCheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnABORT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBODY As System.Windows.Forms.Panel
    Friend WithEvents pnlSearchArticolo As System.Windows.Forms.Panel
    Friend WithEvents dgvSearch As System.Windows.Forms.DataGridView
    Friend WithEvents pnlTextSearch As System.Windows.Forms.Panel
    Friend WithEvents UsrTxtSearch As ClassiInterfaccia.usrTxtSearch
    Friend WithEvents btnCloseSearch As System.Windows.Forms.Button
    Friend WithEvents btnArticolo As System.Windows.Forms.Button
    Friend WithEvents txtQta As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents txtPrezzo As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents cmbUDM As System.Windows.Forms.ComboBox
    Friend WithEvents cmbARTICOLO As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Dim at class level makes this Private, and like the two fields below it starts as Nothing,
    ''' so any code that reads it must run after it is assigned.
    ''' </summary>
    Dim Connection As IConnection

    Dim oDocumento As clsDocumento

    Dim oSaverProvider As ISaverProvider

End Class
