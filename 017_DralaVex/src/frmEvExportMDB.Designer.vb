<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEvExportMDB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEvExportMDB))
        Me.btnBrowse = New ClassiInterfaccia.clsBoxButton
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.Label1 = New ClassiInterfaccia.clsLabel
        Me.Label2 = New ClassiInterfaccia.clsLabel
        Me.btnExit = New ClassiInterfaccia.clsBoxButton
        Me.btnOK = New ClassiInterfaccia.clsBoxButton
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.CheckedListBox = New System.Windows.Forms.CheckedListBox
        Me.SuspendLayout()
        '
        'btnBrowse
        '
        Me.btnBrowse.ForeColor = System.Drawing.Color.White
        Me.btnBrowse.HotWhenPressed = True
        Me.btnBrowse.LastPressed = False
        Me.btnBrowse.Location = New System.Drawing.Point(240, 52)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(29, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseCompatibleTextRendering = True
        Me.btnBrowse.UseVisualStyleBackColor = True
        Me.btnBrowse.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SlowColor
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(6, 52)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(228, 23)
        Me.txtPath.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(3, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Path di destinazione"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(3, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Casse da aggiornare"
        '
        'btnExit
        '
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.HotWhenPressed = True
        Me.btnExit.LastPressed = False
        Me.btnExit.Location = New System.Drawing.Point(6, 232)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 33)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "Annulla"
        Me.btnExit.UseCompatibleTextRendering = True
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SlowColor
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(194, 232)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 33)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "Conferma"
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.SlowColor
        '
        'FolderBrowserDialog
        '
        '
        'CheckedListBox
        '
        Me.CheckedListBox.FormattingEnabled = True
        Me.CheckedListBox.Location = New System.Drawing.Point(6, 114)
        Me.CheckedListBox.Name = "CheckedListBox"
        Me.CheckedListBox.Size = New System.Drawing.Size(263, 112)
        Me.CheckedListBox.TabIndex = 9
        '
        'frmEvExportMDB
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(277, 275)
        Me.Controls.Add(Me.CheckedListBox)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtPath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEvExportMDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.SetChildIndex(Me.txtPath, 0)
        Me.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.CheckedListBox, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBrowse As ClassiInterfaccia.clsBoxButton
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel
    Friend WithEvents Label2 As ClassiInterfaccia.clsLabel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CheckedListBox As System.Windows.Forms.CheckedListBox
End Class
