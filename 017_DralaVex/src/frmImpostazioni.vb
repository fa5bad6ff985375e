' Declares part of a partial form class derived from frmBase. The declarations are control fields,
' mostly checkboxes alongside text boxes, a combo box, a numeric up-down, a button and an image
' list, plus a data connection field and two list-view item fields. Because the control fields are
' WithEvents, any method in the class with a matching Handles clause is wired to their events.
' Assigning a new control to one of these fields moves those handlers to the new control.
Imports ClassiInterfaccia
Imports ClassiGestionePosti
Imports System.Data.SqlClient
Imports ClassiAnagrafica
Imports Printers
Imports ClassiArticolo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmImpostazioni
    Inherits frmBase

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtWebServicesCorporate As System.Windows.Forms.TextBox
    Friend WithEvents ClsLabel38 As ClassiInterfaccia.clsLabel
    Friend WithEvents chkFIRMA_RITIRO_ORDINE As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkLoginEvMain As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkSoloCheckGiacenzaInVendita As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkTipDocSendMail_ENABLE_SSL As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkTipDocSendMail_USE_DEAULT_CREDENTIALS As ClassiInterfaccia.clsCheckBox
    Friend WithEvents cmbTipDocSendMail_DELIVERY_METHOD As System.Windows.Forms.ComboBox
    Friend WithEvents ClsLabel39 As ClassiInterfaccia.clsLabel
    Friend WithEvents chkINVENTARIO_MACRO_CAT As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkNumOrdineUnicoSuComande As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkNumOrdineGRANDESuComande As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkSplitPayment As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkFILIALI_MULTI_MAGAZZINO As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkTicketoAttivo As ClassiInterfaccia.clsCheckBox
    Friend WithEvents txtTicketoAttivo As System.Windows.Forms.TextBox
    Friend WithEvents chkEDIT_IMPORT_ARTICOLI As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkFLAG_LOAD_TASTIERA_SLOW As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkPropagaFUNZ_ARTICOLI As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkPropagaFUNZ_TASTIERA As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkPropagaFUNZ_EXTERN As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkLivelloCategoria As ClassiInterfaccia.clsCheckBox
    Friend WithEvents maxLivelloCategoria As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnConfigFatturaElettronica As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Private and without WithEvents, so only this class's code can use it, and no Handles clause
    ''' can bind to its events.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection

    ''' <summary>
    ''' Stored with its specific item type rather than as a plain ListViewItem, and it stays Nothing
    ''' until code assigns an item.
    ''' </summary>
    Private oEditFasciaTipoListino As clsListViewItemFasciaTipoListino
    ''' <summary>
    ''' Dim at class level makes this field Private.
    ''' </summary>
    Dim oItemTurno As ListViewItem

End Class
