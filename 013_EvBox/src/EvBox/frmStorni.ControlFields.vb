' Declares the controls that make up this form, which inherits from ClassiInterfaccia.frmBase:
' panels, buttons, labels, a data grid, two scrollbars, a timer, a numeric keypad and an image
' list. Every field is WithEvents, so any method of the class can attach to its events with a
' Handles clause. No construction or layout happens here; the fields start as Nothing until
' something assigns them.
Namespace EvBox
Partial Class frmStorni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-bound
    ''' handlers from the old instance to the new one, and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents btnOggi As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnUltimoScontrino As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCalendario As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnIeri As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblGiorno As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlScontrino As System.Windows.Forms.Panel
    Friend WithEvents btnStorno As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlScontrinoInside As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents vScrollScontrino As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlDocs As System.Windows.Forms.Panel
    Friend WithEvents vScrollDoc As ClassiInterfaccia.clsEvoVScrollbar
    Friend WithEvents pnlMainScontrino As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollScontrino As System.Windows.Forms.Panel
    ''' <summary>
    ''' Private, unlike most fields here, so only frmStorni's own code can reach the grid, while
    ''' Friend controls are reachable from anywhere in the assembly.
    ''' </summary>
    Private WithEvents dgvDoc As System.Windows.Forms.DataGridView
    Friend WithEvents pnlTopScontrino As System.Windows.Forms.Panel
    Friend WithEvents pnlRifDoc As System.Windows.Forms.Panel
    Friend WithEvents lblTitNumDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents Label4 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label3 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRifOraDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRifDatDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRifNumDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlHeaderScontrino As System.Windows.Forms.Panel
    Friend WithEvents lblTitVAL As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitART As ClassiInterfaccia.clsLabel
    Friend WithEvents lblTitQTA As ClassiInterfaccia.clsLabel
    Friend WithEvents Label7 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label6 As ClassiInterfaccia.clsLabel
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can change the panels and
    ''' scrollbars directly without marshalling.
    ''' </summary>
    Private WithEvents TimerAutoScrollScontrino As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTotDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents pctStorni As System.Windows.Forms.PictureBox
    Friend WithEvents btnOperatore As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCassa As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNumeroDoc As ClassiInterfaccia.clsBoxButton
    ''' <summary>
    ''' The type is written as EvBox.usrKeyboardNumeric because, with VB's case-insensitive lookup,
    ''' the bare name would resolve to this field inside the class.
    ''' </summary>
    Friend WithEvents UsrKeyboardNumeric As EvBox.usrKeyboardNumeric
    Friend WithEvents pnlNumeroDoc As System.Windows.Forms.Panel
    Friend WithEvents lblSearchNumDoc As System.Windows.Forms.Label
    Friend WithEvents pnlButtonsStorno As System.Windows.Forms.Panel
    Friend WithEvents btnStornoVendita As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCatGiacenza As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsLabel1 As ClassiInterfaccia.clsLabel
    Friend WithEvents lblStorno As ClassiInterfaccia.clsLabel
    Friend WithEvents ImageListFlag As System.Windows.Forms.ImageList
    Friend WithEvents btnSearchAltro As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
