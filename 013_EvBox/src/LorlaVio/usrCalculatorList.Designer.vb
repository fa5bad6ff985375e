Namespace EvBox

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usrCalculatorList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.pnlROWS = New System.Windows.Forms.Panel
        Me.pnlTotal = New System.Windows.Forms.Panel
        Me.lblTotal = New ClassiInterfaccia.clsLabel
        Me.pnlWidthScroll = New System.Windows.Forms.Panel
        Me.lblSymbol = New ClassiInterfaccia.clsLabel
        Me.pnlDiv = New System.Windows.Forms.Panel
        Me.lblDescRis = New ClassiInterfaccia.clsLabel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.Label1 = New ClassiInterfaccia.clsLabel
        Me.pnlTotal.SuspendLayout()
        Me.pnlWidthScroll.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlROWS
        '
        Me.pnlROWS.AutoScroll = True
        Me.pnlROWS.BackColor = System.Drawing.Color.Transparent
        Me.pnlROWS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlROWS.Location = New System.Drawing.Point(0, 20)
        Me.pnlROWS.Name = "pnlROWS"
        Me.pnlROWS.Size = New System.Drawing.Size(142, 91)
        Me.pnlROWS.TabIndex = 0
        '
        'pnlTotal
        '
        Me.pnlTotal.BackColor = System.Drawing.Color.Transparent
        Me.pnlTotal.Controls.Add(Me.lblTotal)
        Me.pnlTotal.Controls.Add(Me.pnlWidthScroll)
        Me.pnlTotal.Controls.Add(Me.pnlDiv)
        Me.pnlTotal.Controls.Add(Me.lblDescRis)
        Me.pnlTotal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTotal.Location = New System.Drawing.Point(0, 111)
        Me.pnlTotal.Name = "pnlTotal"
        Me.pnlTotal.Size = New System.Drawing.Size(142, 24)
        Me.pnlTotal.TabIndex = 1
        '
        'lblTotal
        '
        Me.lblTotal.AutoEllipsis = True
        Me.lblTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotal.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(20, 2)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(100, 22)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotal.TranslateObject = False
        '
        'pnlWidthScroll
        '
        Me.pnlWidthScroll.Controls.Add(Me.lblSymbol)
        Me.pnlWidthScroll.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlWidthScroll.Location = New System.Drawing.Point(120, 2)
        Me.pnlWidthScroll.Name = "pnlWidthScroll"
        Me.pnlWidthScroll.Padding = New System.Windows.Forms.Padding(3, 3, 1, 1)
        Me.pnlWidthScroll.Size = New System.Drawing.Size(22, 22)
        Me.pnlWidthScroll.TabIndex = 4
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.BackColor = System.Drawing.Color.Transparent
        Me.lblSymbol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSymbol.Location = New System.Drawing.Point(3, 3)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(11, 14)
        Me.lblSymbol.TabIndex = 0
        Me.lblSymbol.Text = " "
        Me.lblSymbol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSymbol.TranslateObject = False
        '
        'pnlDiv
        '
        Me.pnlDiv.BackColor = System.Drawing.Color.Black
        Me.pnlDiv.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDiv.Location = New System.Drawing.Point(20, 0)
        Me.pnlDiv.Name = "pnlDiv"
        Me.pnlDiv.Size = New System.Drawing.Size(122, 2)
        Me.pnlDiv.TabIndex = 3
        '
        'lblDescRis
        '
        Me.lblDescRis.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDescRis.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescRis.Location = New System.Drawing.Point(0, 0)
        Me.lblDescRis.Name = "lblDescRis"
        Me.lblDescRis.Size = New System.Drawing.Size(20, 24)
        Me.lblDescRis.TabIndex = 1
        Me.lblDescRis.Text = "="
        Me.lblDescRis.TranslateObject = False
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(142, 20)
        Me.pnlTop.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(142, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Calcolatrice"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.TranslateObject = True
        '
        'usrCalculatorList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlROWS)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlTotal)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrCalculatorList"
        Me.Size = New System.Drawing.Size(142, 135)
        Me.pnlTotal.ResumeLayout(False)
        Me.pnlWidthScroll.ResumeLayout(False)
        Me.pnlWidthScroll.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlROWS As System.Windows.Forms.Panel
    Friend WithEvents pnlTotal As System.Windows.Forms.Panel
    Friend WithEvents lblTotal As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescRis As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlDiv As System.Windows.Forms.Panel
    Friend WithEvents pnlWidthScroll As System.Windows.Forms.Panel
    Friend WithEvents lblSymbol As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents Label1 As ClassiInterfaccia.clsLabel

End Class
End Namespace
