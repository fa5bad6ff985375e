''' <summary>
''' Dialog form that lists summary rows in pnlRiepilogo and closes with OK from btnSave or Abort
''' from btnAbort. Callers add each row through AddRigaRiepilogo, and one shared flag alternates the
''' row background colours.
''' </summary>
Public Class frmRiepilogo

    ''' <summary>
    ''' Flips after every added row, so rows alternate WhiteSmoke, White, WhiteSmoke, starting from
    ''' WhiteSmoke.
    ''' </summary>
    Private lColorDisp As Boolean = False

    Sub AddRigaRiepilogo(ByVal cDesc As String, ByVal cValue As String)
        Dim pnlR As Panel
        Dim lblDES, lblVAL As Label

        pnlR = New Panel
        pnlR.Dock = DockStyle.Top
        pnlR.BorderStyle = BorderStyle.FixedSingle
        pnlR.MinimumSize = New Size(10, 40)
        pnlR.MaximumSize = New Size(2000, 40)
        pnlR.ForeColor = Color.Black
        If lColorDisp Then
            pnlR.BackColor = Color.White
        Else
            pnlR.BackColor = Color.WhiteSmoke
        End If
        Me.pnlRiepilogo.Controls.Add(pnlR)
        pnlR.Visible = True
        ' Docking lays out the front-most control last, so bringing each new row to front stacks
        ' it below earlier rows, in the order they were added.
        pnlR.BringToFront()

        ' A blank description makes the row a centred heading showing only cValue.
        If cDesc.Trim <> "" Then
            'Parte della DESCRIZIONE
            lblDES = New Label
            ' Minimum width is half the form's client width when the row is added, e.g. 800 pixels
            ' gives 400.
            lblDES.MinimumSize = New Size(CInt(ClientRectangle.Width / 2), 10)
            lblDES.ForeColor = Color.Black
            lblDES.BackColor = Color.Transparent
            lblDES.TextAlign = ContentAlignment.MiddleLeft
            lblDES.Dock = DockStyle.Left
            lblDES.Text = cDesc
            pnlR.Controls.Add(lblDES)
            lblDES.Visible = True
            lblDES.BringToFront()

            'Parte del VALORE
            lblVAL = New Label
            lblVAL.ForeColor = Color.Black
            lblVAL.BackColor = Color.Transparent
            lblVAL.TextAlign = ContentAlignment.MiddleLeft
            lblVAL.Dock = DockStyle.Fill
            lblVAL.Text = cValue
            pnlR.Controls.Add(lblVAL)
            lblVAL.Visible = True
            ' Docked last, the Fill label takes the width left beside the description label.
            lblVAL.BringToFront()

        Else
            'SOLO PARTE DEL TESTO (INTESTAZIONE)
            lblVAL = New Label
            lblVAL.ForeColor = Color.Black
            lblVAL.BackColor = Color.Transparent
            lblVAL.TextAlign = ContentAlignment.MiddleCenter
            lblVAL.Dock = DockStyle.Fill
            lblVAL.Text = cValue
            pnlR.Controls.Add(lblVAL)
            lblVAL.Visible = True
            lblVAL.BringToFront()
        End If
        Me.Refresh()
        ' Repaints and pumps messages so each row shows at once when many are added in a loop.
        My.Application.DoEvents()
        lColorDisp = Not lColorDisp
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Setting DialogResult on a modal form closes it, and ShowDialog returns this value.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort

    End Sub
End Class
