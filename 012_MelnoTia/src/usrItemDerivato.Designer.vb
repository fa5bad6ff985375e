<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrItemDerivato
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.pnlItemsMain = New System.Windows.Forms.Panel()
        Me.lblNomeProprieta = New ClassiInterfaccia.clsLabel()
        Me.lblValore = New ClassiInterfaccia.clsLabel()
        Me.pnlIndent = New System.Windows.Forms.Panel()
        Me.lstItems = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlHeader.SuspendLayout
        Me.pnlItemsMain.SuspendLayout
        Me.SuspendLayout
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.DimGray
        Me.pnlHeader.Controls.Add(Me.lblValore)
        Me.pnlHeader.Controls.Add(Me.lblNomeProprieta)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(13, 2)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(376, 35)
        Me.pnlHeader.TabIndex = 0
        '
        'pnlItemsMain
        '
        Me.pnlItemsMain.BackColor = System.Drawing.Color.DimGray
        Me.pnlItemsMain.Controls.Add(Me.lstItems)
        Me.pnlItemsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItemsMain.Location = New System.Drawing.Point(13, 37)
        Me.pnlItemsMain.Name = "pnlItemsMain"
        Me.pnlItemsMain.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlItemsMain.Size = New System.Drawing.Size(376, 105)
        Me.pnlItemsMain.TabIndex = 1
        '
        'lblNomeProprieta
        '
        Me.lblNomeProprieta.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNomeProprieta.Location = New System.Drawing.Point(0, 0)
        Me.lblNomeProprieta.Name = "lblNomeProprieta"
        Me.lblNomeProprieta.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblNomeProprieta.Size = New System.Drawing.Size(138, 35)
        Me.lblNomeProprieta.TabIndex = 0
        Me.lblNomeProprieta.Text = "Proprieta"
        Me.lblNomeProprieta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNomeProprieta.TranslateObject = false
        '
        'lblValore
        '
        Me.lblValore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValore.Location = New System.Drawing.Point(138, 0)
        Me.lblValore.Name = "lblValore"
        Me.lblValore.ScaleFactor = New System.Drawing.SizeF(0!, 0!)
        Me.lblValore.Size = New System.Drawing.Size(238, 35)
        Me.lblValore.TabIndex = 1
        Me.lblValore.Text = "VALORE"
        Me.lblValore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblValore.TranslateObject = false
        '
        'pnlIndent
        '
        Me.pnlIndent.BackColor = System.Drawing.Color.DimGray
        Me.pnlIndent.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlIndent.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.pnlIndent.Location = New System.Drawing.Point(2, 2)
        Me.pnlIndent.Name = "pnlIndent"
        Me.pnlIndent.Size = New System.Drawing.Size(11, 140)
        Me.pnlIndent.TabIndex = 2
        '
        'lstItems
        '
        Me.lstItems.BackColor = System.Drawing.Color.Black
        Me.lstItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstItems.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lstItems.Location = New System.Drawing.Point(3, 3)
        Me.lstItems.MultiSelect = false
        Me.lstItems.Name = "lstItems"
        Me.lstItems.Size = New System.Drawing.Size(370, 99)
        Me.lstItems.TabIndex = 0
        Me.lstItems.UseCompatibleStateImageBehavior = false
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'usrItemDerivato
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.pnlItemsMain)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlIndent)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Name = "usrItemDerivato"
        Me.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.Size = New System.Drawing.Size(391, 146)
        Me.pnlHeader.ResumeLayout(false)
        Me.pnlItemsMain.ResumeLayout(false)
        Me.ResumeLayout(false)

    End Sub
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblValore As ClassiInterfaccia.clsLabel
    Friend WithEvents lblNomeProprieta As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlItemsMain As System.Windows.Forms.Panel
    Friend WithEvents pnlIndent As System.Windows.Forms.Panel
    Friend WithEvents lstItems As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
