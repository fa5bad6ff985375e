Imports ClassiInterfaccia

Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewCheckGiacenzaLorlaVio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewCheckGiacenzaLorlaVio))
        Me.pnlTitleTop = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblQtaRichiesta = New System.Windows.Forms.Label()
        Me.btnExit = New ClassiInterfaccia.clsBoxButton()
        Me.dgvCheck = New System.Windows.Forms.DataGridView()
        Me.pnlTitleTop.SuspendLayout()
        CType(Me.dgvCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTitleTop
        '
        Me.pnlTitleTop.Controls.Add(Me.lblTitle)
        Me.pnlTitleTop.Controls.Add(Me.lblQtaRichiesta)
        Me.pnlTitleTop.Controls.Add(Me.btnExit)
        Me.pnlTitleTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleTop.Location = New System.Drawing.Point(0, 33)
        Me.pnlTitleTop.Name = "pnlTitleTop"
        Me.pnlTitleTop.Size = New System.Drawing.Size(634, 86)
        Me.pnlTitleTop.TabIndex = 2
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(469, 86)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "..."
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblQtaRichiesta
        '
        Me.lblQtaRichiesta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQtaRichiesta.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblQtaRichiesta.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQtaRichiesta.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblQtaRichiesta.Location = New System.Drawing.Point(469, 0)
        Me.lblQtaRichiesta.Name = "lblQtaRichiesta"
        Me.lblQtaRichiesta.Size = New System.Drawing.Size(82, 86)
        Me.lblQtaRichiesta.TabIndex = 2
        Me.lblQtaRichiesta.Text = "0"
        Me.lblQtaRichiesta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnExit
        '
        Me.btnExit.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnExit.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnExit.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnExit.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.DimGray
        Me.btnExit.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnExit.BorderRoundRect = 10.0!
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRect
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(551, 0)
        Me.btnExit.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(83, 86)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Office2007
        '
        'dgvCheck
        '
        Me.dgvCheck.AllowUserToAddRows = False
        Me.dgvCheck.AllowUserToDeleteRows = False
        Me.dgvCheck.AllowUserToResizeColumns = False
        Me.dgvCheck.AllowUserToResizeRows = False
        Me.dgvCheck.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvCheck.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCheck.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCheck.Location = New System.Drawing.Point(0, 119)
        Me.dgvCheck.MultiSelect = False
        Me.dgvCheck.Name = "dgvCheck"
        Me.dgvCheck.ReadOnly = True
        Me.dgvCheck.RowHeadersVisible = False
        Me.dgvCheck.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgvCheck.RowTemplate.Height = 40
        Me.dgvCheck.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvCheck.Size = New System.Drawing.Size(634, 440)
        Me.dgvCheck.TabIndex = 3
        '
        'frmViewCheckGiacenza
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ButtonsFormEnabled = False
        Me.CaptionFormFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(634, 559)
        Me.Controls.Add(Me.dgvCheck)
        Me.Controls.Add(Me.pnlTitleTop)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmViewCheckGiacenza"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Controllo giacenza: quantità Non disponibile"
        Me.Controls.SetChildIndex(Me.pnlTitleTop, 0)
        Me.Controls.SetChildIndex(Me.dgvCheck, 0)
        Me.pnlTitleTop.ResumeLayout(False)
        CType(Me.dgvCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTitleTop As System.Windows.Forms.Panel
    Friend WithEvents dgvCheck As System.Windows.Forms.DataGridView
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblQtaRichiesta As System.Windows.Forms.Label

End Class
End Namespace
