Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrelievoBANCOMAT
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrelievoBANCOMAT))
        Me.usrCalculator = New EvBox.usrCalculator()
        Me.SuspendLayout()
        '
        'usrCalculator
        '
        Me.usrCalculator.BackColor = System.Drawing.Color.Black
        Me.usrCalculator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrCalculator.CalcRows = CType(resources.GetObject("usrCalculator.CalcRows"), Microsoft.VisualBasic.Collection)
        Me.usrCalculator.CanOpenCalcForm = False
        Me.usrCalculator.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usrCalculator.Location = New System.Drawing.Point(5, 37)
        Me.usrCalculator.LockedNumberWriteToDisplay = False
        Me.usrCalculator.Margin = New System.Windows.Forms.Padding(6)
        Me.usrCalculator.Name = "usrCalculator"
        Me.usrCalculator.Size = New System.Drawing.Size(298, 389)
        Me.usrCalculator.Symbol = "€"
        Me.usrCalculator.SymbolDisplayed = True
        Me.usrCalculator.TabIndex = 40
        '
        'frmPrelievoBANCOMAT
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(305, 420)
        Me.Controls.Add(Me.usrCalculator)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPrelievoBANCOMAT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Prelievo BANCOMAT"
        Me.Controls.SetChildIndex(Me.usrCalculator, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usrCalculator As usrCalculator
End Class
End Namespace
