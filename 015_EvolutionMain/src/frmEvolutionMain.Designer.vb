<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEvolutionMain
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEvolutionMain))
        Me.UsrCircleMenu = New EvolutionMain.usrCircleMenu()
        Me.SuspendLayout()
        '
        'UsrCircleMenu
        '
        Me.UsrCircleMenu.BackColor = System.Drawing.Color.Transparent
        Me.UsrCircleMenu.BackgroundImage = CType(resources.GetObject("UsrCircleMenu.BackgroundImage"), System.Drawing.Image)
        Me.UsrCircleMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UsrCircleMenu.BackGroundImageMenu = Nothing
        Me.UsrCircleMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrCircleMenu.ImageSize = New System.Drawing.Size(0, 0)
        Me.UsrCircleMenu.IsFixedImageSize = False
        Me.UsrCircleMenu.Location = New System.Drawing.Point(0, 0)
        Me.UsrCircleMenu.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.UsrCircleMenu.MaximumSize = New System.Drawing.Size(700, 700)
        Me.UsrCircleMenu.MinimumSize = New System.Drawing.Size(700, 700)
        Me.UsrCircleMenu.Name = "UsrCircleMenu"
        Me.UsrCircleMenu.OptionParent = Nothing
        Me.UsrCircleMenu.Options = CType(resources.GetObject("UsrCircleMenu.Options"), System.Collections.SortedList)
        Me.UsrCircleMenu.SelectedOption = Nothing
        Me.UsrCircleMenu.Size = New System.Drawing.Size(700, 700)
        Me.UsrCircleMenu.TabIndex = 0
        Me.UsrCircleMenu.TipoAnimazione = EvolutionMain.usrCircleMenu.DefTipoAnimazione.CircolareOrario
        '
        'frmEvolutionMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(800, 778)
        Me.Controls.Add(Me.UsrCircleMenu)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmEvolutionMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Evolution"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrCircleMenu As EvolutionMain.usrCircleMenu
End Class
