' Designer-side declaration of an editing form built on frmBase: it declares the combo boxes, text
' boxes, labels, check boxes, grid, panels and buttons the form shows, plus private fields for a
' connection, a default clsAnagrafica record, a property model and a property list. Dispose
' releases the designer's component container before handing off to the base form.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmEditAnagrafica
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose (disposing True), not during
        ' finalization, and only if the container was ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so frmBase cleanup happens even when disposing is
        ' False or components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls through Handles clauses, and assigning a
    ''' new control to a field moves those handlers to it automatically.
    ''' </summary>
    Friend WithEvents cmbMODPAG As System.Windows.Forms.ComboBox
    Friend WithEvents ClsLabel3 As ClassiInterfaccia.clsLabel
    Friend WithEvents cmbCONDPAG As System.Windows.Forms.ComboBox
    Friend WithEvents ClsLabel2 As ClassiInterfaccia.clsLabel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTnsNameFiliale As System.Windows.Forms.TextBox
    Friend WithEvents cmbTastieraFiliale As System.Windows.Forms.ComboBox
    Friend WithEvents lblTastieraFiliale As System.Windows.Forms.Label
    Friend WithEvents grpInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtTelefono As System.Windows.Forms.TextBox
    Friend WithEvents lblTelefono As System.Windows.Forms.Label
    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents txtCellulare As System.Windows.Forms.TextBox
    Friend WithEvents lblCellulare As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents chkHelpLocalita As ClassiInterfaccia.clsCheckBox
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents pnlProperties As System.Windows.Forms.Panel
    Friend WithEvents GridModello As ClassiInterfaccia.clsGrid
    Friend WithEvents chkFilialeEnabled As ClassiInterfaccia.clsCheckBox
    Friend WithEvents btnCaptureQRCode As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlChecks As System.Windows.Forms.Panel
    Friend WithEvents btnCheckAnagrafica As ClassiInterfaccia.clsBoxButton

    Private oConnection As Priradex.Data.IConnection

    Private oClienteDefault As clsAnagrafica

    Private Modello As clsModelloProprieta
    ''' <summary>
    ''' Both fields start as Nothing and hold no model or list until something assigns them.
    ''' </summary>
    Private ListaProprieta As List(Of clsProprietaBase)

End Class
