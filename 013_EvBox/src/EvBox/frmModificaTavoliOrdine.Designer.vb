Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModificaTavoliOrdine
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModificaTavoliOrdine))
        Me.pnlTavoliSelected = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlTOP = New System.Windows.Forms.Panel()
        Me.btnOK = New ClassiInterfaccia.clsBoxButton()
        Me.btnEXIT = New ClassiInterfaccia.clsBoxButton()
        Me.pnlHelp = New System.Windows.Forms.Panel()
        Me.lblHelp = New ClassiInterfaccia.clsLabel()
        Me.UsrVenditaUbicazioni = New EvBox.usrVenditaUbicazioni()
        Me.pnlTOP.SuspendLayout()
        Me.pnlHelp.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTavoliSelected
        '
        Me.pnlTavoliSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTavoliSelected.Location = New System.Drawing.Point(90, 0)
        Me.pnlTavoliSelected.Name = "pnlTavoliSelected"
        Me.pnlTavoliSelected.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlTavoliSelected.Size = New System.Drawing.Size(375, 73)
        Me.pnlTavoliSelected.TabIndex = 2
        '
        'pnlTOP
        '
        Me.pnlTOP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTOP.Controls.Add(Me.pnlTavoliSelected)
        Me.pnlTOP.Controls.Add(Me.btnOK)
        Me.pnlTOP.Controls.Add(Me.btnEXIT)
        Me.pnlTOP.Controls.Add(Me.pnlHelp)
        Me.pnlTOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTOP.Location = New System.Drawing.Point(0, 33)
        Me.pnlTOP.Name = "pnlTOP"
        Me.pnlTOP.Size = New System.Drawing.Size(559, 105)
        Me.pnlTOP.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnOK.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnOK.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnOK.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.DimGray
        Me.btnOK.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnOK.BorderRoundRect = 10.0!
        Me.btnOK.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.TOP
        Me.btnOK.Debug = False
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnOK.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnOK.HotWhenPressed = True
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.LastPressed = False
        Me.btnOK.Location = New System.Drawing.Point(465, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnOK.Size = New System.Drawing.Size(90, 73)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Conferma"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.TranslateObject = True
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TOP
        '
        'btnEXIT
        '
        Me.btnEXIT.BackColorFillOneBegin = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.btnEXIT.BackColorFillOneEnd = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoBegin = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(2, Byte), Integer))
        Me.btnEXIT.BackColorFillTwoEnd = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.btnEXIT.BorderColor = System.Drawing.Color.DimGray
        Me.btnEXIT.BorderColorSelected = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btnEXIT.BorderRoundRect = 10.0!
        Me.btnEXIT.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.TOP
        Me.btnEXIT.Debug = False
        Me.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXIT.ForeColor = System.Drawing.Color.White
        Me.btnEXIT.ForeColorDisable = System.Drawing.Color.OrangeRed
        Me.btnEXIT.ForeColorEnabled = System.Drawing.Color.Orange
        Me.btnEXIT.HotWhenPressed = True
        Me.btnEXIT.Image = CType(resources.GetObject("btnEXIT.Image"), System.Drawing.Image)
        Me.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEXIT.LastPressed = False
        Me.btnEXIT.Location = New System.Drawing.Point(0, 0)
        Me.btnEXIT.Name = "btnEXIT"
        Me.btnEXIT.PushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
        Me.btnEXIT.Size = New System.Drawing.Size(90, 73)
        Me.btnEXIT.TabIndex = 4
        Me.btnEXIT.Text = "Abbandona"
        Me.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEXIT.TranslateObject = True
        Me.btnEXIT.UseCompatibleTextRendering = True
        Me.btnEXIT.UseVisualStyleBackColor = True
        Me.btnEXIT.VisualInternalStyle = ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.TOP
        '
        'pnlHelp
        '
        Me.pnlHelp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHelp.Controls.Add(Me.lblHelp)
        Me.pnlHelp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlHelp.Location = New System.Drawing.Point(0, 73)
        Me.pnlHelp.Name = "pnlHelp"
        Me.pnlHelp.Size = New System.Drawing.Size(555, 28)
        Me.pnlHelp.TabIndex = 6
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHelp.Location = New System.Drawing.Point(0, 0)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(551, 24)
        Me.lblHelp.TabIndex = 0
        Me.lblHelp.Text = "Selezionare/Deselezionare i tavoli per modificare l'occupazione di questo ordine." & _
            ""
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.TranslateObject = True
        '
        'UsrVenditaUbicazioni
        '
        Me.UsrVenditaUbicazioni.BackColor = System.Drawing.Color.Black
        Me.UsrVenditaUbicazioni.BlinkUbicazioni = CType(resources.GetObject("UsrVenditaUbicazioni.BlinkUbicazioni"), System.Collections.SortedList)
        Me.UsrVenditaUbicazioni.Connection = Nothing
        Me.UsrVenditaUbicazioni.DataLocked = True
        Me.UsrVenditaUbicazioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrVenditaUbicazioni.FiltroStatoOrdine = CType(resources.GetObject("UsrVenditaUbicazioni.FiltroStatoOrdine"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.FiltroStatoTavoli = CType(resources.GetObject("UsrVenditaUbicazioni.FiltroStatoTavoli"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsrVenditaUbicazioni.IdOrdineModificaTavoli = 0
        Me.UsrVenditaUbicazioni.Location = New System.Drawing.Point(0, 138)
        Me.UsrVenditaUbicazioni.ModeLoadChild = CType(1, Long)
        Me.UsrVenditaUbicazioni.MultiSelect = True
        Me.UsrVenditaUbicazioni.Name = "UsrVenditaUbicazioni"
        Me.UsrVenditaUbicazioni.Size = New System.Drawing.Size(559, 243)
        Me.UsrVenditaUbicazioni.TabIndex = 3
        Me.UsrVenditaUbicazioni.UbicazioneParent = Nothing
        Me.UsrVenditaUbicazioni.UbicazioneRoot = Nothing
        Me.UsrVenditaUbicazioni.UbicazioniSelected = CType(resources.GetObject("UsrVenditaUbicazioni.UbicazioniSelected"), Microsoft.VisualBasic.Collection)
        Me.UsrVenditaUbicazioni.ViewOrari = False
        '
        'frmModificaTavoliOrdine
        '
        Me.ButtonsFormEnabled = False
        Me.ClientSize = New System.Drawing.Size(559, 381)
        Me.Controls.Add(Me.UsrVenditaUbicazioni)
        Me.Controls.Add(Me.pnlTOP)
        Me.HeaderVisible = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmModificaTavoliOrdine"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TextForm = "Modifica tavoli Ordine"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.pnlTOP, 0)
        Me.Controls.SetChildIndex(Me.UsrVenditaUbicazioni, 0)
        Me.pnlTOP.ResumeLayout(False)
        Me.pnlHelp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTavoliSelected As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents UsrVenditaUbicazioni As EvBox.usrVenditaUbicazioni
    Friend WithEvents pnlTOP As System.Windows.Forms.Panel
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlHelp As System.Windows.Forms.Panel
    Friend WithEvents lblHelp As ClassiInterfaccia.clsLabel
End Class
End Namespace
