<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegiaEvBoxCassaCinema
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegiaEvBoxCassaCinema))
        Me.chk3D = New System.Windows.Forms.CheckBox()
        Me.grp3D = New System.Windows.Forms.GroupBox()
        Me.pnlItem3D = New System.Windows.Forms.Panel()
        Me.pnlMenu3D = New System.Windows.Forms.Panel()
        Me.btnDel3D = New System.Windows.Forms.Button()
        Me.btnAdd3D = New System.Windows.Forms.Button()
        Me.lblHelp3D = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkNormal = New System.Windows.Forms.CheckBox()
        Me.grpNormal = New System.Windows.Forms.GroupBox()
        Me.pnlItemNormal = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.chkScontriniInCassa = New System.Windows.Forms.CheckBox()
        Me.txtOriginalFileName = New System.Windows.Forms.TextBox()
        Me.chkSaveCasse = New System.Windows.Forms.CheckBox()
        Me.grpCasse = New System.Windows.Forms.GroupBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.txtEvoFileRoute = New System.Windows.Forms.TextBox()
        Me.txtNewFileName = New System.Windows.Forms.TextBox()
        Me.chkMascheraBOX = New System.Windows.Forms.CheckBox()
        Me.btnEditArticoli = New System.Windows.Forms.Button()
        Me.chkUnaVenditaUnoScontrino = New System.Windows.Forms.CheckBox()
        Me.ToolTipFORM = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkInfoBigliettoSuScontrino = New System.Windows.Forms.CheckBox()
        Me.grp3D.SuspendLayout()
        Me.pnlMenu3D.SuspendLayout()
        Me.grpNormal.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpCasse.SuspendLayout()
        Me.SuspendLayout()
        '
        'chk3D
        '
        Me.chk3D.AutoSize = True
        Me.chk3D.Location = New System.Drawing.Point(327, 156)
        Me.chk3D.Name = "chk3D"
        Me.chk3D.Size = New System.Drawing.Size(229, 20)
        Me.chk3D.TabIndex = 8
        Me.chk3D.Text = "Scontrini a fronte di Biglietti 3D"
        Me.chk3D.UseVisualStyleBackColor = True
        '
        'grp3D
        '
        Me.grp3D.Controls.Add(Me.pnlItem3D)
        Me.grp3D.Controls.Add(Me.pnlMenu3D)
        Me.grp3D.Enabled = False
        Me.grp3D.ForeColor = System.Drawing.Color.Black
        Me.grp3D.Location = New System.Drawing.Point(321, 156)
        Me.grp3D.Name = "grp3D"
        Me.grp3D.Size = New System.Drawing.Size(312, 506)
        Me.grp3D.TabIndex = 9
        Me.grp3D.TabStop = False
        '
        'pnlItem3D
        '
        Me.pnlItem3D.AutoScroll = True
        Me.pnlItem3D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItem3D.Location = New System.Drawing.Point(3, 65)
        Me.pnlItem3D.Name = "pnlItem3D"
        Me.pnlItem3D.Size = New System.Drawing.Size(306, 438)
        Me.pnlItem3D.TabIndex = 1
        '
        'pnlMenu3D
        '
        Me.pnlMenu3D.Controls.Add(Me.btnDel3D)
        Me.pnlMenu3D.Controls.Add(Me.btnAdd3D)
        Me.pnlMenu3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu3D.Location = New System.Drawing.Point(3, 19)
        Me.pnlMenu3D.Name = "pnlMenu3D"
        Me.pnlMenu3D.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlMenu3D.Size = New System.Drawing.Size(306, 46)
        Me.pnlMenu3D.TabIndex = 0
        '
        'btnDel3D
        '
        Me.btnDel3D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDel3D.Location = New System.Drawing.Point(153, 3)
        Me.btnDel3D.Name = "btnDel3D"
        Me.btnDel3D.Size = New System.Drawing.Size(150, 40)
        Me.btnDel3D.TabIndex = 1
        Me.btnDel3D.Text = "Rimuovi"
        Me.btnDel3D.UseVisualStyleBackColor = True
        '
        'btnAdd3D
        '
        Me.btnAdd3D.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAdd3D.Location = New System.Drawing.Point(3, 3)
        Me.btnAdd3D.Name = "btnAdd3D"
        Me.btnAdd3D.Size = New System.Drawing.Size(150, 40)
        Me.btnAdd3D.TabIndex = 0
        Me.btnAdd3D.Text = "Aggiungi nuovo tipo di scontrino"
        Me.btnAdd3D.UseVisualStyleBackColor = True
        '
        'lblHelp3D
        '
        Me.lblHelp3D.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHelp3D.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp3D.Location = New System.Drawing.Point(324, 127)
        Me.lblHelp3D.Name = "lblHelp3D"
        Me.lblHelp3D.Size = New System.Drawing.Size(300, 26)
        Me.lblHelp3D.TabIndex = 7
        Me.lblHelp3D.Text = "Per le sole emissioni su film 3D"
        Me.lblHelp3D.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 26)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "A fronte di una normale emissione di biglietti:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkNormal
        '
        Me.chkNormal.AutoSize = True
        Me.chkNormal.Location = New System.Drawing.Point(5, 156)
        Me.chkNormal.Name = "chkNormal"
        Me.chkNormal.Size = New System.Drawing.Size(258, 20)
        Me.chkNormal.TabIndex = 5
        Me.chkNormal.Text = "Scontrini a fronte di Biglietti NON 3D"
        Me.chkNormal.UseVisualStyleBackColor = True
        '
        'grpNormal
        '
        Me.grpNormal.Controls.Add(Me.pnlItemNormal)
        Me.grpNormal.Controls.Add(Me.Panel2)
        Me.grpNormal.Enabled = False
        Me.grpNormal.ForeColor = System.Drawing.Color.Black
        Me.grpNormal.Location = New System.Drawing.Point(5, 156)
        Me.grpNormal.Name = "grpNormal"
        Me.grpNormal.Size = New System.Drawing.Size(312, 506)
        Me.grpNormal.TabIndex = 6
        Me.grpNormal.TabStop = False
        '
        'pnlItemNormal
        '
        Me.pnlItemNormal.AutoScroll = True
        Me.pnlItemNormal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItemNormal.Location = New System.Drawing.Point(3, 66)
        Me.pnlItemNormal.Name = "pnlItemNormal"
        Me.pnlItemNormal.Size = New System.Drawing.Size(306, 437)
        Me.pnlItemNormal.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnDel)
        Me.Panel2.Controls.Add(Me.btnAdd)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 19)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel2.Size = New System.Drawing.Size(306, 47)
        Me.Panel2.TabIndex = 0
        '
        'btnDel
        '
        Me.btnDel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDel.Location = New System.Drawing.Point(153, 3)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(150, 41)
        Me.btnDel.TabIndex = 1
        Me.btnDel.Text = "Rimuovi"
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAdd.Location = New System.Drawing.Point(3, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(150, 41)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Aggiungi nuovo tipo di scontrino"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkOrange
        Me.Label2.Location = New System.Drawing.Point(9, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(446, 69)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Regia Promo EvolutionTic"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(321, 665)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(312, 43)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "Conferma Impostazioni"
        Me.ToolTipFORM.SetToolTip(Me.btnOK, "SALVA TUTTO.")
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Location = New System.Drawing.Point(5, 665)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(312, 43)
        Me.btnAbort.TabIndex = 11
        Me.btnAbort.Text = "Abbandona"
        Me.ToolTipFORM.SetToolTip(Me.btnAbort, "ABBANDONA.")
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'chkScontriniInCassa
        '
        Me.chkScontriniInCassa.AutoSize = True
        Me.chkScontriniInCassa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScontriniInCassa.Location = New System.Drawing.Point(581, 12)
        Me.chkScontriniInCassa.Name = "chkScontriniInCassa"
        Me.chkScontriniInCassa.Size = New System.Drawing.Size(222, 17)
        Me.chkScontriniInCassa.TabIndex = 1
        Me.chkScontriniInCassa.Tag = "EVOLUTION_GLASS_3D"
        Me.chkScontriniInCassa.Text = "Abilita emissione scontrini in cassa"
        Me.chkScontriniInCassa.UseVisualStyleBackColor = True
        '
        'txtOriginalFileName
        '
        Me.txtOriginalFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOriginalFileName.Location = New System.Drawing.Point(9, 116)
        Me.txtOriginalFileName.Name = "txtOriginalFileName"
        Me.txtOriginalFileName.Size = New System.Drawing.Size(214, 21)
        Me.txtOriginalFileName.TabIndex = 4
        Me.txtOriginalFileName.Tag = "PROPERTY_CASSE.PROPERTY=EVO_ORIGINAL_FILE_NAME"
        Me.txtOriginalFileName.Text = "BUFFER_SCONTRINO.TXT"
        Me.ToolTipFORM.SetToolTip(Me.txtOriginalFileName, "Buffer File promozioni")
        '
        'chkSaveCasse
        '
        Me.chkSaveCasse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaveCasse.Location = New System.Drawing.Point(642, 144)
        Me.chkSaveCasse.Name = "chkSaveCasse"
        Me.chkSaveCasse.Size = New System.Drawing.Size(258, 32)
        Me.chkSaveCasse.TabIndex = 2
        Me.chkSaveCasse.Text = "Salva le stesse impostazioni in tutto l'archivio EvBox"
        Me.ToolTipFORM.SetToolTip(Me.chkSaveCasse, "Salva le stesse impostazioni in tutto l'archivio EvBox")
        Me.chkSaveCasse.UseVisualStyleBackColor = True
        '
        'grpCasse
        '
        Me.grpCasse.Controls.Add(Me.TextBox5)
        Me.grpCasse.Controls.Add(Me.Label10)
        Me.grpCasse.Controls.Add(Me.Label9)
        Me.grpCasse.Controls.Add(Me.TextBox4)
        Me.grpCasse.Controls.Add(Me.Label8)
        Me.grpCasse.Controls.Add(Me.TextBox3)
        Me.grpCasse.Controls.Add(Me.Label7)
        Me.grpCasse.Controls.Add(Me.TextBox1)
        Me.grpCasse.Controls.Add(Me.Label6)
        Me.grpCasse.Controls.Add(Me.Label5)
        Me.grpCasse.Controls.Add(Me.Label4)
        Me.grpCasse.Controls.Add(Me.Label3)
        Me.grpCasse.Controls.Add(Me.TextBox2)
        Me.grpCasse.Controls.Add(Me.txtEvoFileRoute)
        Me.grpCasse.Controls.Add(Me.txtNewFileName)
        Me.grpCasse.Controls.Add(Me.chkMascheraBOX)
        Me.grpCasse.Controls.Add(Me.txtOriginalFileName)
        Me.grpCasse.Enabled = False
        Me.grpCasse.ForeColor = System.Drawing.Color.Black
        Me.grpCasse.Location = New System.Drawing.Point(634, 142)
        Me.grpCasse.Name = "grpCasse"
        Me.grpCasse.Size = New System.Drawing.Size(275, 383)
        Me.grpCasse.TabIndex = 3
        Me.grpCasse.TabStop = False
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(9, 353)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(214, 21)
        Me.TextBox5.TabIndex = 16
        Me.TextBox5.Tag = "EVO_COMMAND."
        Me.TextBox5.Text = "1"
        Me.ToolTipFORM.SetToolTip(Me.TextBox5, "Codice Comando per visualizzare EvBox.")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(6, 337)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(165, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Tag = "EVO_"
        Me.Label10.Text = "Codice comando (Numerico)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 297)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(176, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Descrizione Pulsante Comandi"
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(9, 313)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(214, 21)
        Me.TextBox4.TabIndex = 14
        Me.TextBox4.Tag = "PROPERTY_CASSE.PROPERTY=DESCRIZIONE_BOTTONE_EVOLUTION"
        Me.TextBox4.Text = "EVOLUTION"
        Me.ToolTipFORM.SetToolTip(Me.TextBox4, "Descrizione pulsante comandi")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(9, 257)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Nome File Comandi"
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(9, 273)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(214, 21)
        Me.TextBox3.TabIndex = 12
        Me.TextBox3.Tag = "PROPERTY_CASSE.PROPERTY=EVO_COMUNICATION_FILE"
        Me.TextBox3.Text = "RICHIESTA_COMANDO.TXT"
        Me.ToolTipFORM.SetToolTip(Me.TextBox3, "Nome del file comandi")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 217)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(146, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Percorso buffer Comandi"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(9, 233)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(214, 21)
        Me.TextBox1.TabIndex = 10
        Me.TextBox1.Tag = "PROPERTY_CASSE.PROPERTY=EVO_COMUNICATION_FILE_ROUTE"
        Me.TextBox1.Text = "C:\PRIRADEX\EVBOX"
        Me.ToolTipFORM.SetToolTip(Me.TextBox1, "Percorso Buffer comandi")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(9, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(154, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Percorso file interscambio"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(171, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Percorso buffer interscambio"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 177)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Nome File promozione"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Buffer File promozioni"
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(9, 71)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(214, 21)
        Me.TextBox2.TabIndex = 2
        Me.TextBox2.Tag = "PROPERTY_CASSE.PROPERTY=EVO_ORIGINAL_FILE_ROUTE"
        Me.TextBox2.Text = "C:\PRIRADEX\EVBOX"
        Me.ToolTipFORM.SetToolTip(Me.TextBox2, "Percorso files di interscambio")
        '
        'txtEvoFileRoute
        '
        Me.txtEvoFileRoute.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEvoFileRoute.Location = New System.Drawing.Point(9, 153)
        Me.txtEvoFileRoute.Name = "txtEvoFileRoute"
        Me.txtEvoFileRoute.Size = New System.Drawing.Size(214, 21)
        Me.txtEvoFileRoute.TabIndex = 6
        Me.txtEvoFileRoute.Tag = "PROPERTY_CASSE.PROPERTY=EVO_NEW_FILE_ROUTE"
        Me.txtEvoFileRoute.Text = "C:\PRIRADEX\EVBOX"
        Me.ToolTipFORM.SetToolTip(Me.txtEvoFileRoute, "Percorso file interscambio")
        '
        'txtNewFileName
        '
        Me.txtNewFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewFileName.Location = New System.Drawing.Point(9, 193)
        Me.txtNewFileName.Name = "txtNewFileName"
        Me.txtNewFileName.Size = New System.Drawing.Size(214, 21)
        Me.txtNewFileName.TabIndex = 8
        Me.txtNewFileName.Tag = "PROPERTY_CASSE.PROPERTY=EVO_NEW_FILE_NAME"
        Me.txtNewFileName.Text = "EVO.TXT"
        Me.ToolTipFORM.SetToolTip(Me.txtNewFileName, "Nome file promozione")
        '
        'chkMascheraBOX
        '
        Me.chkMascheraBOX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMascheraBOX.Location = New System.Drawing.Point(8, 28)
        Me.chkMascheraBOX.Name = "chkMascheraBOX"
        Me.chkMascheraBOX.Size = New System.Drawing.Size(206, 37)
        Me.chkMascheraBOX.TabIndex = 0
        Me.chkMascheraBOX.Tag = "PROPERTY_CASSE.PROPERTY=MASCHERA_FOR_EVOBOX"
        Me.chkMascheraBOX.Text = "Visualizza conferma promozione"
        Me.ToolTipFORM.SetToolTip(Me.chkMascheraBOX, "Visualizza conferma promozione")
        Me.chkMascheraBOX.UseVisualStyleBackColor = True
        Me.chkMascheraBOX.Visible = False
        '
        'btnEditArticoli
        '
        Me.btnEditArticoli.Location = New System.Drawing.Point(452, 9)
        Me.btnEditArticoli.Name = "btnEditArticoli"
        Me.btnEditArticoli.Size = New System.Drawing.Size(123, 69)
        Me.btnEditArticoli.TabIndex = 11
        Me.btnEditArticoli.Text = "Codifica artricoli"
        Me.ToolTipFORM.SetToolTip(Me.btnEditArticoli, "Codifica dei prodotti Evolution")
        Me.btnEditArticoli.UseVisualStyleBackColor = True
        '
        'chkUnaVenditaUnoScontrino
        '
        Me.chkUnaVenditaUnoScontrino.AutoSize = True
        Me.chkUnaVenditaUnoScontrino.Checked = True
        Me.chkUnaVenditaUnoScontrino.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUnaVenditaUnoScontrino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnaVenditaUnoScontrino.Location = New System.Drawing.Point(581, 34)
        Me.chkUnaVenditaUnoScontrino.Name = "chkUnaVenditaUnoScontrino"
        Me.chkUnaVenditaUnoScontrino.Size = New System.Drawing.Size(190, 17)
        Me.chkUnaVenditaUnoScontrino.TabIndex = 12
        Me.chkUnaVenditaUnoScontrino.Tag = "EVOLUTION_GLASS_3D"
        Me.chkUnaVenditaUnoScontrino.Text = "Stampa promozioni separate"
        Me.chkUnaVenditaUnoScontrino.UseVisualStyleBackColor = True
        '
        'ToolTipFORM
        '
        Me.ToolTipFORM.IsBalloon = True
        Me.ToolTipFORM.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'chkInfoBigliettoSuScontrino
        '
        Me.chkInfoBigliettoSuScontrino.AutoSize = True
        Me.chkInfoBigliettoSuScontrino.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInfoBigliettoSuScontrino.Location = New System.Drawing.Point(581, 57)
        Me.chkInfoBigliettoSuScontrino.Name = "chkInfoBigliettoSuScontrino"
        Me.chkInfoBigliettoSuScontrino.Size = New System.Drawing.Size(295, 17)
        Me.chkInfoBigliettoSuScontrino.TabIndex = 13
        Me.chkInfoBigliettoSuScontrino.Tag = "INFO_BIGLIETTO_SU_SCONTRINO"
        Me.chkInfoBigliettoSuScontrino.Text = "Indicare i dati dell'evento sullo scontrino promo"
        Me.chkInfoBigliettoSuScontrino.UseVisualStyleBackColor = True
        '
        'frmRegiaEvBoxCassaCinema
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(914, 715)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkInfoBigliettoSuScontrino)
        Me.Controls.Add(Me.chkUnaVenditaUnoScontrino)
        Me.Controls.Add(Me.btnEditArticoli)
        Me.Controls.Add(Me.chkSaveCasse)
        Me.Controls.Add(Me.grpCasse)
        Me.Controls.Add(Me.chkScontriniInCassa)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkNormal)
        Me.Controls.Add(Me.grpNormal)
        Me.Controls.Add(Me.lblHelp3D)
        Me.Controls.Add(Me.chk3D)
        Me.Controls.Add(Me.grp3D)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRegiaEvBoxCassaCinema"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Regia Promo EvBox"
        Me.grp3D.ResumeLayout(False)
        Me.pnlMenu3D.ResumeLayout(False)
        Me.grpNormal.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grpCasse.ResumeLayout(False)
        Me.grpCasse.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chk3D As System.Windows.Forms.CheckBox
    Friend WithEvents grp3D As System.Windows.Forms.GroupBox
    Friend WithEvents pnlItem3D As System.Windows.Forms.Panel
    Friend WithEvents pnlMenu3D As System.Windows.Forms.Panel
    Friend WithEvents btnDel3D As System.Windows.Forms.Button
    Friend WithEvents btnAdd3D As System.Windows.Forms.Button
    Friend WithEvents lblHelp3D As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkNormal As System.Windows.Forms.CheckBox
    Friend WithEvents grpNormal As System.Windows.Forms.GroupBox
    Friend WithEvents pnlItemNormal As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents chkScontriniInCassa As System.Windows.Forms.CheckBox
    Friend WithEvents txtOriginalFileName As System.Windows.Forms.TextBox
    Friend WithEvents chkSaveCasse As System.Windows.Forms.CheckBox
    Friend WithEvents grpCasse As System.Windows.Forms.GroupBox
    Friend WithEvents chkMascheraBOX As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents txtEvoFileRoute As System.Windows.Forms.TextBox
    Friend WithEvents txtNewFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnEditArticoli As System.Windows.Forms.Button
    Friend WithEvents chkUnaVenditaUnoScontrino As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTipFORM As System.Windows.Forms.ToolTip
    Friend WithEvents chkInfoBigliettoSuScontrino As System.Windows.Forms.CheckBox

End Class
