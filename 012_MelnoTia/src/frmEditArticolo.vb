' Declares one part of a designer-generated partial form class that derives from
' ClassiInterfaccia.frmBase. It holds the form's controls as Friend WithEvents fields, so Handles
' clauses in the class can bind to their events. Alongside them sit private fields that keep
' object references and a size.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports libMultiCalendLISTINO
Imports ImportazioneGenerica

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-bound
    ''' handlers from the old instance to the new one, and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents lblRICARICO_VAL As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents lblRICARICO_PERC As ClassiInterfaccia.clsLabel
    Friend WithEvents lblCOGS_PERC As ClassiInterfaccia.clsLabel
    Friend WithEvents btnFornitore As ClassiInterfaccia.clsBoxButton
    Friend WithEvents cmbProponiMenu As System.Windows.Forms.ComboBox
    Friend WithEvents btnCodiciSconto As ClassiInterfaccia.clsBoxButton
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can work with the form's
    ''' controls without marshalling.
    ''' </summary>
    Friend WithEvents TimerCodiciSconto As System.Windows.Forms.Timer
    Friend WithEvents pnlProperties As Panel
    Friend WithEvents GridModello As ClassiInterfaccia.clsGrid
    Friend WithEvents btnOpenCloseProperties As ClassiInterfaccia.clsBoxButton
    Friend WithEvents usrEditFlagMacroArticolo As MelnoTia.usrEditFlagMacroArticolo
    Friend WithEvents txtCodiceFornitoreBarCode As TextBox
    Friend WithEvents txtCodiceFornitoreCatalogo As TextBox
    Friend WithEvents txtCodiceFornitore As TextBox
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel9 As ClassiInterfaccia.clsLabel
    Friend WithEvents ClsLabel10 As ClassiInterfaccia.clsLabel
    Friend WithEvents txtQtaConfezione As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents ClsLabel13 As ClassiInterfaccia.clsLabel
    Friend WithEvents btnParametriGiacenza As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFlagsGiacenza As Panel
    Friend WithEvents chkScaricoImmediato As ClassiInterfaccia.clsCheckBox
    Friend WithEvents lblQtaScortaMinima As ClassiInterfaccia.clsLabel
    Friend WithEvents grpRiordino As GroupBox
    Friend WithEvents lblRiordinoMI As ClassiInterfaccia.clsLabel
    Friend WithEvents numRiordinoMI As NumericUpDown
    Friend WithEvents lblRiordinoHH As ClassiInterfaccia.clsLabel
    Friend WithEvents numRiordinoHH As NumericUpDown
    Friend WithEvents lblRiordinoGG As ClassiInterfaccia.clsLabel
    Friend WithEvents numRiordinoGG As NumericUpDown
    Friend WithEvents txtQtaScortaMinima As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents btnHideFlagsGiacenza As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtQtaScortaMassima As ClassiInterfaccia.clsTextBoxNumber
    Friend WithEvents lblQtaScortaMassima As ClassiInterfaccia.clsLabel


#Region "Property"

    ''' <summary>
    ''' Each object field below holds Nothing until code assigns it, so any code that reads one must
    ''' allow for that.
    ''' </summary>
    Private oOriginalImage As Image
    Private oConnection As IConnection
    Private oArticolo As clsArticolo

    ''' <summary>
    ''' This is a non-generic SortedList: keys stay ordered by their comparer, values are typed
    ''' Object and need casting, and Add with a key already present throws ArgumentException.
    ''' </summary>
    Private oListImageGallery As SortedList


    Private oOldTipoCausaleCarico As clsTipoCausale
    Private oOldTipoCausaleScarico As clsTipoCausale

    ''' <summary>
    ''' Size is a structure, so this field holds its own copy. Until it is assigned it equals
    ''' Size.Empty, with width 0 and height 0.
    ''' </summary>
    Private oOriginalSize As System.Drawing.Size

    Private oOldFornitoreSelected As clsItemComboStandard

    Private oModelloVuoto As clsModelloProprieta

    ''' <summary>Proprietà introdotta per poter visualizzare in frmEditArticolo l'ultimo fonitore inserito nelle note del carico che ci si accinge a generare.</summary>
    Public FornitoreProposto As ClassiArticolo.ClassiArticoli.clsAnagrafica

#End Region

End Class
