' Drives the company side of the registry edit form. It fills a province lookup grid that filters
' on the text typed so far, and makes Enter act like Tab in the data entry fields. It also
' switches the form into company mode and loads an existing company and its optional branch row
' into the controls. The shared flag lAssign is set by EditAzienda while it copies loaded values
' into the controls, and ImpostaGrigliaProvincia does nothing while it is set. Saving runs through
' SaveAzienda, and only after a successful save is the cached clsAnagrafica for the id rebuilt
' from the database.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Partial Public Class fmEditAnagrafica
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Refreshes the province grid's data and columns on every call that passes the lAssign check.
    ''' Visible only controls whether the grid is sized, positioned and raised, and passing False
    ''' does not hide a grid that is already shown.
    ''' </summary>
    Private Sub ImpostaGrigliaProvincia(ByVal Visible As Boolean)

        ' Returns at once while EditAzienda is copying a loaded record into the controls, so
        ' filling txtProvincia does not rebuild or pop up the grid.
        If lAssign Then Exit Sub

        If Visible Then

            ' The grid opens at its maximum size, with its top-left corner at the right edge of
            ' txtProvincia and level with its top, so it sits beside the field instead of covering
            ' it.
            dgvPROVINCIA.Size = dgvPROVINCIA.MaximumSize
            dgvPROVINCIA.Location _
             = New Point(txtProvincia.Right, txtProvincia.Top)
            dgvPROVINCIA.Visible = True
            dgvPROVINCIA.BringToFront()

        End If

        ' An empty field lists every province. Otherwise SIGLA is prefix-matched with the '*'
        ' wildcard and single quotes are doubled, so typing M'A produces the filter SIGLA LIKE
        ' 'M''A*'.
        If txtProvincia.Text = "" Then
            dgvPROVINCIA.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "", "")
        Else
            dgvPROVINCIA.DataSource _
             = clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "SIGLA LIKE '" & txtProvincia.Text.Replace("'", "''") & "*'", "SIGLA")
        End If

        ' The columns are cleared and rebuilt after each rebinding, so repeated calls never pile
        ' up duplicate columns.
        dgvPROVINCIA.Columns.Clear()

        Dim oCol As DataGridViewTextBoxColumn

        ' IDPROVINCIA stays bound but hidden at minimum width, so the key is still in each row
        ' without being shown.
        oCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        oCol.DataPropertyName = "IDPROVINCIA"
        oCol.HeaderText = ""
        oCol.Visible = False
        oCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oCol.Width = oCol.MinimumWidth
        dgvPROVINCIA.Columns.Add(oCol)

        oCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        oCol.DataPropertyName = "SIGLA"
        oCol.HeaderText = "Prov."
        oCol.Visible = True
        oCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        dgvPROVINCIA.Columns.Add(oCol)

        oCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        oCol.DataPropertyName = "DESCR"
        oCol.HeaderText = "Provincia"
        oCol.Visible = True
        oCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        dgvPROVINCIA.Columns.Add(oCol)

        oCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        oCol.DataPropertyName = "IDNAZ"
        oCol.HeaderText = "Nazione"
        oCol.Visible = True
        oCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        dgvPROVINCIA.Columns.Add(oCol)

    End Sub

    ''' <summary>
    ''' SelectNextControl moves forward from the sender to the next tab stop, looks inside nested
    ''' containers and wraps around past the last control. The same handler is repeated for each
    ''' field below.
    ''' </summary>
    Private Sub txtPIazienda_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPIazienda.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtCFazienda_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCFazienda.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtCellulare_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCellulare.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtCognome_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCognome.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtFax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFax.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtMail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMail.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtNote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNote.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtNome_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNome.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtRagSoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRagSoc.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub txtTelefono_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTelefono.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    ''' <summary>
    ''' The combo boxes get the same Enter-to-next-control behaviour as the text boxes.
    ''' </summary>
    Private Sub cmbCONDPAG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbCONDPAG.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub cmbMODPAG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbMODPAG.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub cmbValuta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbValuta.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub cmbIVA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbIVA.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub cmbTipoListino_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbTipoListino.KeyDown
        If e.KeyCode = Keys.Enter Then SelectNextControl(sender, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Hides any open lookup grid first. If SaveAzienda returns False, the form stays open with
    ''' nothing else changed.
    ''' </summary>
    Private Sub btnSaveAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAzienda.Click

        NascondiGriglieLocalita()

        If SaveAzienda() Then

            ' Replaces the cached entry in the shared list with a fresh instance loaded through
            ' the connection. The key is the id as text, so id 42 is stored under "42".
            clsAnagraficaList.List(CStr(nIdAnagrafica)) = New clsAnagrafica(nIdAnagrafica, oConnection)

            ' Setting DialogResult closes the form when it is shown modally and returns OK to the
            ' caller.
            DialogResult = Windows.Forms.DialogResult.OK

        End If


    End Sub

    Private Sub chkPrivato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrivato.Click

        EditPrivato(0)

    End Sub

    Private Sub chkAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAzienda.Click

        ' Called with no argument, so nIdLoad is 0 and only the reset to company mode takes place,
        ' with no load.
        EditAzienda()

    End Sub

    ''' <summary>
    ''' Puts the form into company mode by clearing and disabling the person-name fields, enabling
    ''' the company name, and resetting the parent and branch controls. When nIdLoad is greater than
    ''' 0 it also reads that record and its branch row. Zero or a negative id only resets.
    ''' </summary>
    Private Sub EditAzienda(Optional ByVal nIdLoad As Long = 0)

        NascondiGriglieLocalita()

        chkAzienda.Checked = True
        chkPrivato.Checked = False

        txtCognome.Text = ""
        txtNome.Text = ""

        txtCognome.Enabled = False
        txtNome.Enabled = False

        txtRagSoc.Enabled = True

        txtRagSoc.Focus()
        txtRagSoc.SelectAll()

        ' Stays 0 unless a record is loaded, so it tells a new company apart from an edit of an
        ' existing one.
        nIdAnagraficaSave = 0

        cmbAnagraficaSuperiore.SelectedItem = Nothing

        ' The branch controls are reset before any load, so a company with no branch row ends with
        ' them empty, unchecked and with the enabled box greyed out.
        cmbTastieraFiliale.SelectedItem = Nothing

        chkFiliale.Checked = False
        chkFilialeEnabled.Enabled = False
        chkFilialeEnabled.Checked = False
        txtTnsNameFiliale.Text = ""

        If nIdLoad > 0 Then

            nIdAnagraficaSave = nIdLoad

            Try

                Dim sSQL As String

                ' The id is a Long, so only its digits are concatenated into the SQL text.
                sSQL = "select * from anagrafica where idanagrafica = " & nIdLoad.ToString

                Dim oRs As IRecordSet

                oRs = Me.oConnection.ExecuteQuery(sSQL)

                ' Set before the first assignment and cleared after the last combo, so the
                ' province grid does not react to the loaded values.
                lAssign = True

                txtRagSoc.Text = IIf(oRs.Fields("rag_soc").IsNull, "", oRs.Fields("rag_soc").Value.ToString)

                txtIndirizzo.Text = IIf(oRs.Fields("indirizzo").IsNull, "", oRs.Fields("indirizzo").Value.ToString)

                txtCivico.Text = IIf(oRs.Fields("civico").IsNull, "", oRs.Fields("civico").Value.ToString)

                txtLocalita.Text = IIf(oRs.Fields("localita").IsNull, "", oRs.Fields("localita").Value.ToString)

                txtCap.Text = IIf(oRs.Fields("cap").IsNull, "", oRs.Fields("cap").Value.ToString)

                ' Unlike the other fields, prov and idnaz assign Value without ToString and rely
                ' on implicit conversion to String.
                txtProvincia.Text = IIf(oRs.Fields("prov").IsNull, "", oRs.Fields("prov").Value)

                txtNazione.Text = IIf(oRs.Fields("idnaz").IsNull, "", oRs.Fields("idnaz").Value)

                txtPIazienda.Text = IIf(oRs.Fields("partita_iva").IsNull, "", oRs.Fields("partita_iva").Value.ToString)

                txtCFazienda.Text = IIf(oRs.Fields("cod_fisc").IsNull, "", oRs.Fields("cod_fisc").Value.ToString)

                txtTelefono.Text = IIf(oRs.Fields("telefono").IsNull, "", oRs.Fields("telefono").Value.ToString)

                txtFax.Text = IIf(oRs.Fields("fax").IsNull, "", oRs.Fields("fax").Value.ToString)

                txtCellulare.Text = IIf(oRs.Fields("cellulare").IsNull, "", oRs.Fields("cellulare").Value.ToString)

                txtMail.Text = IIf(oRs.Fields("email").IsNull, "", oRs.Fields("email").Value.ToString)

                txtNote.Text = IIf(oRs.Fields("note").IsNull, "", oRs.Fields("note").Value.ToString)

                ' Each lookup combo is matched by id and stops at the first match. If no item
                ' carries the stored id, the combo keeps whatever selection it already had.
                If Not oRs.Fields("idcategoria").IsNull Then

                    For Each item As clsItemComboStandard In cmbCategoria.Items

                        If item.Id = oRs.Fields("idcategoria").Value Then

                            cmbCategoria.SelectedItem = item

                            Exit For

                        End If

                    Next

                End If

                If Not oRs.Fields("idvaluta").IsNull Then

                    For Each item As clsValuta In cmbValuta.Items

                        If item.IdValuta = oRs.Fields("idvaluta").Value Then

                            cmbValuta.SelectedItem = item

                            Exit For

                        End If

                    Next

                End If

                If Not oRs.Fields("idtipo_listino").IsNull Then

                    For Each item As clsTipoListino In cmbTipoListino.Items

                        If item.IdTipoListino = oRs.Fields("idtipo_listino").Value Then

                            cmbTipoListino.SelectedItem = item

                            Exit For

                        End If

                    Next

                End If

                If Not oRs.Fields("idiva").IsNull Then

                    For Each item As clsIVA In cmbIVA.Items

                        If item.IdIva = oRs.Fields("idiva").Value Then

                            cmbIVA.SelectedItem = item

                            Exit For

                        End If

                    Next

                End If

                If Not oRs.Fields("idmod_pag").IsNull Then

                    For Each item As clsModPag In cmbMODPAG.Items

                        If item.IdModPag = oRs.Fields("idmod_pag").Value Then

                            cmbMODPAG.SelectedItem = item

                            Exit For

                        End If

                    Next

                End If

                If Not oRs.Fields("idcond_pag").IsNull Then

                    For Each item As clsCondPag In cmbCONDPAG.Items

                        If item.IdCondPag = oRs.Fields("idcond_pag").Value Then

                            cmbCONDPAG.SelectedItem = item

                            Exit For

                        End If

                    Next

                End If

                ' Reset to Nothing above, so a record without a parent id, or with an unmatched
                ' one, leaves this empty until the default at the end of the method.
                If Not oRs.Fields("idanagrafica_superiore").IsNull Then

                    For Each item As clsItemComboStandard In cmbAnagraficaSuperiore.Items

                        If item.Id = oRs.Fields("idanagrafica_superiore").Value Then

                            cmbAnagraficaSuperiore.SelectedItem = item

                            Exit For

                        End If

                    Next

                End If

                ' Cleared before the branch query, so the branch controls are assigned with the
                ' guard off.
                lAssign = False

                oRs.Close()


                sSQL = "select * from filiali where idanagrafica = " & nIdLoad.ToString

                oRs = Me.oConnection.ExecuteQuery(sSQL)

                ' EOF means the company has no branch row, and the branch controls keep the
                ' cleared state set earlier.
                If Not oRs.EOF Then

                    chkFiliale.Checked = True
                    ' The enabled checkbox is only editable when the company is marked as a
                    ' branch.
                    chkFilialeEnabled.Enabled = chkFiliale.Checked

                    txtTnsNameFiliale.Text = oRs.Fields("tns_name").Value.ToString

                    ' Only the value 1 counts as enabled, and any other stored value leaves the
                    ' box unchecked.
                    If oRs.Fields("ENABLED").Value = 1 Then
                        chkFilialeEnabled.Checked = True
                    Else
                        chkFilialeEnabled.Checked = False
                    End If

                    ' A null or non-positive keyboard id leaves the keyboard combo empty.
                    If Not oRs.Fields("idtastiera").IsNull AndAlso oRs.Fields("idtastiera").Value > 0 Then

                        For Each item As clsItemComboStandard In cmbTastieraFiliale.Items

                            If item.Id = oRs.Fields("idtastiera").Value Then

                                cmbTastieraFiliale.SelectedItem = item

                                Exit For

                            End If

                        Next

                    End If

                End If

                ' An error in either query ends the load with a message. Fields already filled keep
                ' their values.
                oRs.Close()

            Catch ex As Exception

                ' Cleared here too, so an exception during the assignments cannot leave the guard
                ' set and silence the province grid afterwards.
                lAssign = False
                BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

            End Try

        End If

        ' With no parent selected, whether the company is new, has no parent or has an unmatched
        ' one, the first entry in the list is chosen whenever the list has items.
        If cmbAnagraficaSuperiore.SelectedItem Is Nothing _
         AndAlso cmbAnagraficaSuperiore.Items.Count > 0 Then
            cmbAnagraficaSuperiore.SelectedIndex = 0
        End If

        ' Focus goes to the first field that still needs input, which is the category when none
        ' was matched and otherwise the company name, with its text selected for overtyping.
        If cmbCategoria.SelectedItem Is Nothing Then

            cmbCategoria.Focus()

        Else

            txtRagSoc.Focus()
            txtRagSoc.SelectAll()

        End If

    End Sub

End Class
