<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocumentiDaFatturareACredito
    Inherits ClassiInterfaccia.frmBase

    'Form sovrascrive il metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocumentiDaFatturareACredito))
        Me.pnlTopRicercaAnagrafica = New System.Windows.Forms.Panel
        Me.lblAnagrafica = New System.Windows.Forms.Label
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.pnlBottomTotali = New System.Windows.Forms.Panel
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.dgvDetails = New System.Windows.Forms.DataGridView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.dgvDOC = New System.Windows.Forms.DataGridView
        Me.btnFATTURATO = New ClassiInterfaccia.clsBoxButton
        Me.btnNON_FATTURATO = New ClassiInterfaccia.clsBoxButton
        Me.pnlTopRicercaAnagrafica.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDOC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTopRicercaAnagrafica
        '
        Me.pnlTopRicercaAnagrafica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTopRicercaAnagrafica.Controls.Add(Me.lblAnagrafica)
        Me.pnlTopRicercaAnagrafica.Controls.Add(Me.btnNON_FATTURATO)
        Me.pnlTopRicercaAnagrafica.Controls.Add(Me.btnFATTURATO)
        Me.pnlTopRicercaAnagrafica.Controls.Add(Me.btnExit)
        Me.pnlTopRicercaAnagrafica.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopRicercaAnagrafica.Location = New System.Drawing.Point(0, 33)
        Me.pnlTopRicercaAnagrafica.Name = "pnlTopRicercaAnagrafica"
        Me.pnlTopRicercaAnagrafica.Size = New System.Drawing.Size(980, 76)
        Me.pnlTopRicercaAnagrafica.TabIndex = 2
        '
        'lblAnagrafica
        '
        Me.lblAnagrafica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAnagrafica.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnagrafica.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblAnagrafica.Location = New System.Drawing.Point(509, 0)
        Me.lblAnagrafica.Name = "lblAnagrafica"
        Me.lblAnagrafica.Size = New System.Drawing.Size(467, 72)
        Me.lblAnagrafica.TabIndex = 2
        Me.lblAnagrafica.Text = "Cliente"
        Me.lblAnagrafica.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.btnExit.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnExit.Debug = False
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnExit.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnExit.Size = New System.Drawing.Size(101, 72)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Chiudi"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExit.TranslateObject = False
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Balanced
        '
        'pnlBottomTotali
        '
        Me.pnlBottomTotali.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBottomTotali.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomTotali.Location = New System.Drawing.Point(0, 736)
        Me.pnlBottomTotali.Name = "pnlBottomTotali"
        Me.pnlBottomTotali.Size = New System.Drawing.Size(980, 44)
        Me.pnlBottomTotali.TabIndex = 3
        '
        'pnlGrid
        '
        Me.pnlGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGrid.Controls.Add(Me.dgvDetails)
        Me.pnlGrid.Controls.Add(Me.Splitter1)
        Me.pnlGrid.Controls.Add(Me.dgvDOC)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 109)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(980, 627)
        Me.pnlGrid.TabIndex = 4
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        Me.dgvDetails.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDetails.Location = New System.Drawing.Point(318, 0)
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDetails.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetails.Size = New System.Drawing.Size(658, 623)
        Me.dgvDetails.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.DimGray
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Location = New System.Drawing.Point(308, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(10, 623)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'dgvDOC
        '
        Me.dgvDOC.AllowUserToAddRows = False
        Me.dgvDOC.AllowUserToDeleteRows = False
        Me.dgvDOC.AllowUserToResizeColumns = False
        Me.dgvDOC.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Gainsboro
        Me.dgvDOC.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDOC.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvDOC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDOC.Dock = System.Windows.Forms.DockStyle.Left
        Me.dgvDOC.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDOC.Location = New System.Drawing.Point(0, 0)
        Me.dgvDOC.Name = "dgvDOC"
        Me.dgvDOC.ReadOnly = True
        Me.dgvDOC.RowHeadersVisible = False
        Me.dgvDOC.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDOC.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDOC.Size = New System.Drawing.Size(308, 623)
        Me.dgvDOC.TabIndex = 0
        '
        'btnFATTURATO
        '
        Me.btnFATTURATO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnFATTURATO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnFATTURATO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnFATTURATO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnFATTURATO.BorderColor = System.Drawing.Color.DimGray
        Me.btnFATTURATO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnFATTURATO.BorderRoundRect = 10.0!
        Me.btnFATTURATO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnFATTURATO.Debug = False
        Me.btnFATTURATO.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnFATTURATO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFATTURATO.ForeColor = System.Drawing.Color.White
        Me.btnFATTURATO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnFATTURATO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnFATTURATO.HotWhenPressed = True
        Me.btnFATTURATO.Image = CType(resources.GetObject("btnFATTURATO.Image"), System.Drawing.Image)
        Me.btnFATTURATO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFATTURATO.LastPressed = False
        Me.btnFATTURATO.Location = New System.Drawing.Point(101, 0)
        Me.btnFATTURATO.Name = "btnFATTURATO"
        Me.btnFATTURATO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnFATTURATO.Size = New System.Drawing.Size(180, 72)
        Me.btnFATTURATO.TabIndex = 3
        Me.btnFATTURATO.Text = "Imposta come fatturato"
        Me.btnFATTURATO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFATTURATO.TranslateObject = False
        Me.btnFATTURATO.UseCompatibleTextRendering = True
        Me.btnFATTURATO.UseVisualStyleBackColor = True
        Me.btnFATTURATO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Balanced
        '
        'btnNON_FATTURATO
        '
        Me.btnNON_FATTURATO.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnNON_FATTURATO.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnNON_FATTURATO.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnNON_FATTURATO.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnNON_FATTURATO.BorderColor = System.Drawing.Color.DimGray
        Me.btnNON_FATTURATO.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnNON_FATTURATO.BorderRoundRect = 10.0!
        Me.btnNON_FATTURATO.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectangle
        Me.btnNON_FATTURATO.Debug = False
        Me.btnNON_FATTURATO.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNON_FATTURATO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNON_FATTURATO.ForeColor = System.Drawing.Color.White
        Me.btnNON_FATTURATO.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnNON_FATTURATO.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnNON_FATTURATO.HotWhenPressed = True
        Me.btnNON_FATTURATO.Image = CType(resources.GetObject("btnNON_FATTURATO.Image"), System.Drawing.Image)
        Me.btnNON_FATTURATO.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNON_FATTURATO.LastPressed = False
        Me.btnNON_FATTURATO.Location = New System.Drawing.Point(281, 0)
        Me.btnNON_FATTURATO.Name = "btnNON_FATTURATO"
        Me.btnNON_FATTURATO.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnNON_FATTURATO.Size = New System.Drawing.Size(228, 72)
        Me.btnNON_FATTURATO.TabIndex = 4
        Me.btnNON_FATTURATO.Text = "Imposta come da NON Fatturare"
        Me.btnNON_FATTURATO.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNON_FATTURATO.TranslateObject = False
        Me.btnNON_FATTURATO.UseCompatibleTextRendering = True
        Me.btnNON_FATTURATO.UseVisualStyleBackColor = True
        Me.btnNON_FATTURATO.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Balanced
        '
        'frmDocumentiDaFatturareACredito
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(980, 780)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlBottomTotali)
        Me.Controls.Add(Me.pnlTopRicercaAnagrafica)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDocumentiDaFatturareACredito"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Documenti a Credito da FATTURARE"
        Me.Controls.SetChildIndex(Me.pnlTopRicercaAnagrafica, 0)
        Me.Controls.SetChildIndex(Me.pnlBottomTotali, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.pnlTopRicercaAnagrafica.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDOC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopRicercaAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblAnagrafica As System.Windows.Forms.Label
    Friend WithEvents pnlBottomTotali As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents dgvDetails As System.Windows.Forms.DataGridView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents dgvDOC As System.Windows.Forms.DataGridView
    Friend WithEvents btnNON_FATTURATO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFATTURATO As ClassiInterfaccia.clsBoxButton
End Class
