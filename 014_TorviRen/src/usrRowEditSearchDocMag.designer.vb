<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrRowEditSearchDocMag
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrRowEditSearchDocMag))
        Me.txtEdit = New TorviRen.usrRowEditSearchDocMag.TextBoxExRaiseTab()
        Me.btnSearch = New ClassiInterfaccia.clsBoxButton()
        Me.pnlFiller = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'txtEdit
        '
        Me.txtEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEdit.EnterRaisesEvents = True
        Me.txtEdit.Location = New System.Drawing.Point(2, 2)
        Me.txtEdit.Multiline = True
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(119, 23)
        Me.txtEdit.TabIndex = 0
        Me.txtEdit.TabRaisesEvents = True
        '
        'btnSearch
        '
        Me.btnSearch.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnSearch.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnSearch.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnSearch.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnSearch.BorderColor = System.Drawing.Color.DimGray
        Me.btnSearch.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnSearch.BorderRoundRect = 10.0!
        Me.btnSearch.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.[RoundRect]
        Me.btnSearch.Debug = False
        Me.btnSearch.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnSearch.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnSearch.HotWhenPressed = True
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.LastPressed = False
        Me.btnSearch.Location = New System.Drawing.Point(123, 2)
        Me.btnSearch.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnSearch.Size = New System.Drawing.Size(25, 23)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.TranslateObject = False
        Me.btnSearch.UseCompatibleTextRendering = True
        Me.btnSearch.UseVisualStyleBackColor = True
        Me.btnSearch.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TwoPoint
        '
        'pnlFiller
        '
        Me.pnlFiller.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFiller.Location = New System.Drawing.Point(121, 2)
        Me.pnlFiller.Name = "pnlFiller"
        Me.pnlFiller.Size = New System.Drawing.Size(2, 23)
        Me.pnlFiller.TabIndex = 2
        '
        'usrRowEditSearchDocMag
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.pnlFiller)
        Me.Controls.Add(Me.btnSearch)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrRowEditSearchDocMag"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(150, 27)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEdit As usrRowEditSearchDocMag.TextBoxExRaiseTab
    Friend WithEvents btnSearch As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFiller As System.Windows.Forms.Panel

End Class
