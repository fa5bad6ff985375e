<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRicercaArticolo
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
    'Non modificarla mediante l’editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRicercaArticolo))
        Me.UsrSearchArticolo = New usrSearchArticolo()
        Me.SuspendLayout()
        '
        'UsrSearchArticolo
        '
        Me.UsrSearchArticolo.BackColor = System.Drawing.Color.DimGray
        Me.UsrSearchArticolo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.UsrSearchArticolo.CanEdit = False
        Me.UsrSearchArticolo.ColumnsFormats = CType(resources.GetObject("UsrSearchArticolo.ColumnsFormats"), System.Collections.SortedList)
        Me.UsrSearchArticolo.ColumnsShadows = CType(resources.GetObject("UsrSearchArticolo.ColumnsShadows"), System.Collections.SortedList)
        Me.UsrSearchArticolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrSearchArticolo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrSearchArticolo.ForeColor = System.Drawing.Color.Black
        Me.UsrSearchArticolo.IdAnagraficaFilter = CType(0, Long)
        Me.UsrSearchArticolo.Location = New System.Drawing.Point(0, 33)
        Me.UsrSearchArticolo.Name = "UsrSearchArticolo"
        Me.UsrSearchArticolo.Padding = New System.Windows.Forms.Padding(3)
        Me.UsrSearchArticolo.Size = New System.Drawing.Size(870, 691)
        Me.UsrSearchArticolo.TabIndex = 2
        '
        'frmRicercaArticolo
        '
        Me.ButtonsFormCloseEnabled = False
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(870, 724)
        Me.Controls.Add(Me.UsrSearchArticolo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmRicercaArticolo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Ricerca Articoli"
        Me.Controls.SetChildIndex(Me.UsrSearchArticolo, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrSearchArticolo As ClassiArticolo.usrSearchArticolo
End Class
