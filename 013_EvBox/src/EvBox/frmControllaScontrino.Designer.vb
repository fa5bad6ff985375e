Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControllaScontrino
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControllaScontrino))
        Me.pnlItems = New System.Windows.Forms.Panel()
        Me.ListViewScontrino = New System.Windows.Forms.ListView()
        Me.colQTA = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colART = New System.Windows.Forms.ColumnHeader()
        Me.colVAL = New System.Windows.Forms.ColumnHeader()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btkOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnAnnulla = New ClassiInterfaccia.clsBoxButton()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New ClassiInterfaccia.clsLabel()
        Me.pnlItems.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlItems
        '
        Me.pnlItems.Controls.Add(Me.ListViewScontrino)
        Me.pnlItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItems.Location = New System.Drawing.Point(0, 85)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlItems.Size = New System.Drawing.Size(580, 274)
        Me.pnlItems.TabIndex = 2
        '
        'ListViewScontrino
        '
        Me.ListViewScontrino.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colQTA, Me.colART, Me.colVAL})
        Me.ListViewScontrino.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewScontrino.FullRowSelect = True
        Me.ListViewScontrino.GridLines = True
        Me.ListViewScontrino.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewScontrino.Location = New System.Drawing.Point(4, 4)
        Me.ListViewScontrino.Name = "ListViewScontrino"
        Me.ListViewScontrino.Size = New System.Drawing.Size(572, 266)
        Me.ListViewScontrino.TabIndex = 0
        Me.ListViewScontrino.UseCompatibleStateImageBehavior = False
        Me.ListViewScontrino.View = System.Windows.Forms.View.Details
        '
        'colQTA
        '
        Me.colQTA.Text = "Q.ta"
        '
        'colART
        '
        Me.colART.Text = "Articolo"
        Me.colART.Width = 223
        '
        'colVAL
        '
        Me.colVAL.Text = "Valore"
        Me.colVAL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colVAL.Width = 92
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btkOK)
        Me.Panel1.Controls.Add(Me.btnAnnulla)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 359)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(580, 102)
        Me.Panel1.TabIndex = 3
        '
        'btkOK
        '
        Me.btkOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btkOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btkOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btkOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btkOK.BorderColor = System.Drawing.Color.DimGray
        Me.btkOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btkOK.BorderRoundRect = 10.0!
        Me.btkOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rectangle
        Me.btkOK.Debug = False
        Me.btkOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btkOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btkOK.ForeColor = System.Drawing.Color.White
        Me.btkOK.HotWhenPressed = True
        Me.btkOK.Image = CType(resources.GetObject("btkOK.Image"), System.Drawing.Image)
        Me.btkOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btkOK.LastPressed = False
        Me.btkOK.Location = New System.Drawing.Point(292, 2)
        Me.btkOK.Name = "btkOK"
        Me.btkOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btkOK.Size = New System.Drawing.Size(286, 98)
        Me.btkOK.TabIndex = 1
        Me.btkOK.Text = "   Conferma"
        Me.btkOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btkOK.TranslateObject = True
        Me.btkOK.UseCompatibleTextRendering = True
        Me.btkOK.UseVisualStyleBackColor = True
        Me.btkOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'btnAnnulla
        '
        Me.btnAnnulla.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnAnnulla.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnAnnulla.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnAnnulla.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnAnnulla.BorderColor = System.Drawing.Color.DimGray
        Me.btnAnnulla.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnAnnulla.BorderRoundRect = 10.0!
        Me.btnAnnulla.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.Rectangle
        Me.btnAnnulla.Debug = False
        Me.btnAnnulla.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAnnulla.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnulla.ForeColor = System.Drawing.Color.White
        Me.btnAnnulla.HotWhenPressed = True
        Me.btnAnnulla.Image = CType(resources.GetObject("btnAnnulla.Image"), System.Drawing.Image)
        Me.btnAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAnnulla.LastPressed = False
        Me.btnAnnulla.Location = New System.Drawing.Point(2, 2)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnAnnulla.Size = New System.Drawing.Size(290, 98)
        Me.btnAnnulla.TabIndex = 0
        Me.btnAnnulla.Text = "Correggi   "
        Me.btnAnnulla.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAnnulla.TranslateObject = True
        Me.btnAnnulla.UseCompatibleTextRendering = True
        Me.btnAnnulla.UseVisualStyleBackColor = True
        Me.btnAnnulla.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.Gradient
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 33)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(580, 52)
        Me.pnlTitle.TabIndex = 4
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(580, 52)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Alcuni prodotti hanno quantita superiore a " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%QTA% e/o valore" & _
            " superiore a %VAL%." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Proseguire con l'emissione ?"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.TranslateObject = True
        '
        'frmControllaScontrino
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(580, 461)
        Me.Controls.Add(Me.pnlItems)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.Panel1)
        Me.HeaderVisible = True
        Me.Name = "frmControllaScontrino"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Controllo Scontrino"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlItems, 0)
        Me.pnlItems.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlItems As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnAnnulla As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btkOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ListViewScontrino As System.Windows.Forms.ListView
    Friend WithEvents colART As System.Windows.Forms.ColumnHeader
    Friend WithEvents colVAL As System.Windows.Forms.ColumnHeader
    Private WithEvents colQTA As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As ClassiInterfaccia.clsLabel
End Class
End Namespace
