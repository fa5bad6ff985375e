Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalendario
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalendario))
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlMonth = New System.Windows.Forms.Panel
        Me.btnMonth = New ClassiInterfaccia.clsBoxButton
        Me.pnlRightMonth = New System.Windows.Forms.Panel
        Me.btnNext = New ClassiInterfaccia.clsBoxButton
        Me.pnlLeftMonth = New System.Windows.Forms.Panel
        Me.ClsBoxButton1 = New ClassiInterfaccia.clsBoxButton
        Me.pnlDayOfWeek = New System.Windows.Forms.Panel
        Me.lblDom = New ClassiInterfaccia.clsLabel
        Me.lblSab = New ClassiInterfaccia.clsLabel
        Me.lblVen = New ClassiInterfaccia.clsLabel
        Me.lblGio = New ClassiInterfaccia.clsLabel
        Me.lblMer = New ClassiInterfaccia.clsLabel
        Me.lblMar = New ClassiInterfaccia.clsLabel
        Me.lblLUN = New ClassiInterfaccia.clsLabel
        Me.pnlDays = New System.Windows.Forms.Panel
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.pnlTop.SuspendLayout()
        Me.pnlMonth.SuspendLayout()
        Me.pnlRightMonth.SuspendLayout()
        Me.pnlLeftMonth.SuspendLayout()
        Me.pnlDayOfWeek.SuspendLayout()
        Me.pnlDays.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.pnlMonth)
        Me.pnlTop.Controls.Add(Me.pnlRightMonth)
        Me.pnlTop.Controls.Add(Me.pnlLeftMonth)
        Me.pnlTop.Controls.Add(Me.pnlDayOfWeek)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(296, 69)
        Me.pnlTop.TabIndex = 1
        '
        'pnlMonth
        '
        Me.pnlMonth.Controls.Add(Me.btnMonth)
        Me.pnlMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMonth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMonth.Location = New System.Drawing.Point(45, 0)
        Me.pnlMonth.Name = "pnlMonth"
        Me.pnlMonth.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMonth.Size = New System.Drawing.Size(209, 44)
        Me.pnlMonth.TabIndex = 0
        '
        'btnMonth
        '
        Me.btnMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMonth.ForeColor = System.Drawing.Color.White
        Me.btnMonth.HotWhenPressed = True
        Me.btnMonth.LastPressed = False
        Me.btnMonth.Location = New System.Drawing.Point(2, 2)
        Me.btnMonth.Name = "btnMonth"
        Me.btnMonth.Size = New System.Drawing.Size(205, 40)
        Me.btnMonth.TabIndex = 0
        Me.btnMonth.Text = "Mese 0000"
        Me.btnMonth.UseCompatibleTextRendering = True
        Me.btnMonth.UseVisualStyleBackColor = True
        Me.btnMonth.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.OfficeBlue
        '
        'pnlRightMonth
        '
        Me.pnlRightMonth.Controls.Add(Me.btnNext)
        Me.pnlRightMonth.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRightMonth.Location = New System.Drawing.Point(254, 0)
        Me.pnlRightMonth.Name = "pnlRightMonth"
        Me.pnlRightMonth.Size = New System.Drawing.Size(42, 44)
        Me.pnlRightMonth.TabIndex = 2
        '
        'btnNext
        '
        Me.btnNext.AutoSize = True
        Me.btnNext.ForeColor = System.Drawing.Color.White
        Me.btnNext.HotWhenPressed = True
        Me.btnNext.Image = CType(resources.GetObject("btnNext.Image"), System.Drawing.Image)
        Me.btnNext.LastPressed = False
        Me.btnNext.Location = New System.Drawing.Point(0, 2)
        Me.btnNext.MaximumSize = New System.Drawing.Size(40, 40)
        Me.btnNext.MinimumSize = New System.Drawing.Size(40, 40)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(40, 40)
        Me.btnNext.TabIndex = 3
        Me.btnNext.UseCompatibleTextRendering = True
        Me.btnNext.UseVisualStyleBackColor = True
        Me.btnNext.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.OfficeBlue
        '
        'pnlLeftMonth
        '
        Me.pnlLeftMonth.AutoSize = True
        Me.pnlLeftMonth.Controls.Add(Me.ClsBoxButton1)
        Me.pnlLeftMonth.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeftMonth.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeftMonth.Name = "pnlLeftMonth"
        Me.pnlLeftMonth.Size = New System.Drawing.Size(45, 44)
        Me.pnlLeftMonth.TabIndex = 1
        '
        'ClsBoxButton1
        '
        Me.ClsBoxButton1.ForeColor = System.Drawing.Color.White
        Me.ClsBoxButton1.HotWhenPressed = True
        Me.ClsBoxButton1.Image = CType(resources.GetObject("ClsBoxButton1.Image"), System.Drawing.Image)
        Me.ClsBoxButton1.LastPressed = False
        Me.ClsBoxButton1.Location = New System.Drawing.Point(2, 2)
        Me.ClsBoxButton1.MaximumSize = New System.Drawing.Size(40, 40)
        Me.ClsBoxButton1.MinimumSize = New System.Drawing.Size(40, 40)
        Me.ClsBoxButton1.Name = "ClsBoxButton1"
        Me.ClsBoxButton1.Size = New System.Drawing.Size(40, 40)
        Me.ClsBoxButton1.TabIndex = 4
        Me.ClsBoxButton1.UseCompatibleTextRendering = True
        Me.ClsBoxButton1.UseVisualStyleBackColor = True
        Me.ClsBoxButton1.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.OfficeBlue
        '
        'pnlDayOfWeek
        '
        Me.pnlDayOfWeek.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDayOfWeek.Controls.Add(Me.lblDom)
        Me.pnlDayOfWeek.Controls.Add(Me.lblSab)
        Me.pnlDayOfWeek.Controls.Add(Me.lblVen)
        Me.pnlDayOfWeek.Controls.Add(Me.lblGio)
        Me.pnlDayOfWeek.Controls.Add(Me.lblMer)
        Me.pnlDayOfWeek.Controls.Add(Me.lblMar)
        Me.pnlDayOfWeek.Controls.Add(Me.lblLUN)
        Me.pnlDayOfWeek.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDayOfWeek.Location = New System.Drawing.Point(0, 44)
        Me.pnlDayOfWeek.Name = "pnlDayOfWeek"
        Me.pnlDayOfWeek.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlDayOfWeek.Size = New System.Drawing.Size(296, 25)
        Me.pnlDayOfWeek.TabIndex = 3
        '
        'lblDom
        '
        Me.lblDom.AutoEllipsis = True
        Me.lblDom.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDom.Location = New System.Drawing.Point(247, 1)
        Me.lblDom.Name = "lblDom"
        Me.lblDom.Size = New System.Drawing.Size(41, 21)
        Me.lblDom.TabIndex = 6
        Me.lblDom.Tag = "7"
        Me.lblDom.Text = "dom"
        Me.lblDom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSab
        '
        Me.lblSab.AutoEllipsis = True
        Me.lblSab.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSab.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSab.Location = New System.Drawing.Point(206, 1)
        Me.lblSab.Name = "lblSab"
        Me.lblSab.Size = New System.Drawing.Size(41, 21)
        Me.lblSab.TabIndex = 5
        Me.lblSab.Tag = "6"
        Me.lblSab.Text = "sab"
        Me.lblSab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVen
        '
        Me.lblVen.AutoEllipsis = True
        Me.lblVen.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblVen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVen.Location = New System.Drawing.Point(165, 1)
        Me.lblVen.Name = "lblVen"
        Me.lblVen.Size = New System.Drawing.Size(41, 21)
        Me.lblVen.TabIndex = 4
        Me.lblVen.Tag = "5"
        Me.lblVen.Text = "ven"
        Me.lblVen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGio
        '
        Me.lblGio.AutoEllipsis = True
        Me.lblGio.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblGio.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGio.Location = New System.Drawing.Point(124, 1)
        Me.lblGio.Name = "lblGio"
        Me.lblGio.Size = New System.Drawing.Size(41, 21)
        Me.lblGio.TabIndex = 3
        Me.lblGio.Tag = "4"
        Me.lblGio.Text = "gio"
        Me.lblGio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMer
        '
        Me.lblMer.AutoEllipsis = True
        Me.lblMer.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMer.Location = New System.Drawing.Point(83, 1)
        Me.lblMer.Name = "lblMer"
        Me.lblMer.Size = New System.Drawing.Size(41, 21)
        Me.lblMer.TabIndex = 2
        Me.lblMer.Tag = "3"
        Me.lblMer.Text = "mer"
        Me.lblMer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMar
        '
        Me.lblMar.AutoEllipsis = True
        Me.lblMar.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMar.Location = New System.Drawing.Point(42, 1)
        Me.lblMar.Name = "lblMar"
        Me.lblMar.Size = New System.Drawing.Size(41, 21)
        Me.lblMar.TabIndex = 1
        Me.lblMar.Tag = "2"
        Me.lblMar.Text = "mar"
        Me.lblMar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLUN
        '
        Me.lblLUN.AutoEllipsis = True
        Me.lblLUN.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLUN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLUN.Location = New System.Drawing.Point(1, 1)
        Me.lblLUN.Name = "lblLUN"
        Me.lblLUN.Size = New System.Drawing.Size(41, 21)
        Me.lblLUN.TabIndex = 0
        Me.lblLUN.Tag = "1"
        Me.lblLUN.Text = "lun"
        Me.lblLUN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlDays
        '
        Me.pnlDays.Controls.Add(Me.TableLayoutPanel)
        Me.pnlDays.Location = New System.Drawing.Point(0, 69)
        Me.pnlDays.Name = "pnlDays"
        Me.pnlDays.Size = New System.Drawing.Size(285, 157)
        Me.pnlDays.TabIndex = 3
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 7
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 6
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(285, 157)
        Me.TableLayoutPanel.TabIndex = 0
        '
        'frmCalendario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 277)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlDays)
        Me.Controls.Add(Me.pnlTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmCalendario"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calendario"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlMonth.ResumeLayout(False)
        Me.pnlRightMonth.ResumeLayout(False)
        Me.pnlRightMonth.PerformLayout()
        Me.pnlLeftMonth.ResumeLayout(False)
        Me.pnlDayOfWeek.ResumeLayout(False)
        Me.pnlDays.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMonth As System.Windows.Forms.Panel
    Friend WithEvents pnlRightMonth As System.Windows.Forms.Panel
    Friend WithEvents pnlLeftMonth As System.Windows.Forms.Panel
    Friend WithEvents btnNext As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ClsBoxButton1 As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlDayOfWeek As System.Windows.Forms.Panel
    Friend WithEvents btnMonth As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblLUN As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDom As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSab As ClassiInterfaccia.clsLabel
    Friend WithEvents lblVen As ClassiInterfaccia.clsLabel
    Friend WithEvents lblGio As ClassiInterfaccia.clsLabel
    Friend WithEvents lblMer As ClassiInterfaccia.clsLabel
    Friend WithEvents lblMar As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlDays As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
End Class
End Namespace
