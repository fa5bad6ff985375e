' Lets the user edit the address part of the registry form and look up its values from grids that
' drop down under the text boxes and filter as the user types. AssignCheckAnagrafica merges values
' from a check object into the fields, and ApriEditorModifica picks the company or private-person
' editor from the stored record. Each ImpostaGriglia routine loads its grid from
' clsSingletonLocalita.GetLocalita, then rebuilds the columns in a fixed order that the AssegnaDa
' routines rely on when they read cells by index. The shared lAssign flag is raised while an
' AssegnaDa routine writes text boxes, so the TextChanged handlers do not reload the grids during
' that write.
Imports System.Windows.Forms
Imports Priradex.Data

Partial Public Class fmEditAnagrafica
    Inherits ClassiInterfaccia.frmBase

#Region "Assegnazione Azienda Check"

    ''' <summary>
    ''' Merges a check record into the form. For an existing record (nIdAnagrafica &gt; 0), fields
    ''' whose check value is non-empty and differs from the current text are coloured gold, then
    ''' overwritten. For a new record, every field is copied as is.
    ''' </summary>
    Public Sub AssignCheckAnagrafica(ByVal oAnagraficaCheck As clsCheckAnagrafica)

        If nIdAnagrafica > 0 Then

            ' Colours are worked out before any Text is replaced, because the comparison needs the
            ' old text. Example: txtCap holds "20100" and Cap is "20121", so txtCap turns gold. If
            ' Cap is empty, the colour is kept.
            txtRagSoc.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.RagioneSociale) AndAlso txtRagSoc.Text <> oAnagraficaCheck.RagioneSociale, Color.Gold, txtRagSoc.BackColor)
            txtPIazienda.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.PartitaIva) AndAlso txtPIazienda.Text <> oAnagraficaCheck.PartitaIva, Color.Gold, txtPIazienda.BackColor)

            txtIndirizzo.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.Indirizzo) AndAlso txtIndirizzo.Text <> oAnagraficaCheck.Indirizzo, Color.Gold, txtIndirizzo.BackColor)
            txtCivico.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.Civico) AndAlso txtCivico.Text <> oAnagraficaCheck.Civico, Color.Gold, txtCivico.BackColor)
            txtLocalita.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.Localita) AndAlso txtLocalita.Text <> oAnagraficaCheck.Localita, Color.Gold, txtLocalita.BackColor)
            txtProvincia.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.Provincia) AndAlso txtProvincia.Text <> oAnagraficaCheck.Provincia, Color.Gold, txtProvincia.BackColor)
            txtCap.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.Cap) AndAlso txtCap.Text <> oAnagraficaCheck.Cap, Color.Gold, txtCap.BackColor)
            txtNazione.BackColor = IIf(nIdAnagrafica > 0 AndAlso Not String.IsNullOrEmpty(oAnagraficaCheck.IdNazione) AndAlso txtNazione.Text <> oAnagraficaCheck.IdNazione, Color.Gold, txtNazione.BackColor)

            ' Only non-empty check values replace the text, so an empty Cap leaves txtCap
            ' unchanged. lAssign is not set here, so changing Localita, Cap, Provincia or Nazione
            ' fires their TextChanged handlers and may reload or show their grids.
            txtRagSoc.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.RagioneSociale), oAnagraficaCheck.RagioneSociale, txtRagSoc.Text)
            txtPIazienda.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.PartitaIva), oAnagraficaCheck.PartitaIva, txtPIazienda.Text)

            txtIndirizzo.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Indirizzo), oAnagraficaCheck.Indirizzo, txtIndirizzo.Text)
            txtCivico.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Civico), oAnagraficaCheck.Civico, txtCivico.Text)
            txtLocalita.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Localita), oAnagraficaCheck.Localita, txtLocalita.Text)
            txtProvincia.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Provincia), oAnagraficaCheck.Provincia, txtProvincia.Text)
            txtCap.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Cap), oAnagraficaCheck.Cap, txtCap.Text)
            txtNazione.Text = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.IdNazione), oAnagraficaCheck.IdNazione, txtNazione.Text)

        Else

            ' For a new record, empty or Nothing check values are also copied, which clears the
            ' matching field, and nothing is highlighted.
            txtRagSoc.Text = oAnagraficaCheck.RagioneSociale
            txtPIazienda.Text = oAnagraficaCheck.PartitaIva

            txtIndirizzo.Text = oAnagraficaCheck.Indirizzo
            txtCivico.Text = oAnagraficaCheck.Civico
            txtLocalita.Text = oAnagraficaCheck.Localita
            txtProvincia.Text = oAnagraficaCheck.Provincia
            txtCap.Text = oAnagraficaCheck.Cap
            txtNazione.Text = oAnagraficaCheck.IdNazione

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Reads the record for nIdAnagrafica and opens the company editor when rag_soc holds non-blank
    ''' text, otherwise the private-person editor. A missing row or any query error falls back to
    ''' the company editor. Both paths clear Modello and ListaProprieta and then call
    ''' SetModelloProprieta.
    ''' </summary>
    Private Sub ApriEditorModifica(Optional ByVal oAnagraficaCheck As clsCheckAnagrafica = Nothing)

        Dim oDsRow As Boolean = False
        Dim lRagSoc As Boolean = False

        Try

            Dim cSQL As String = "select * from anagrafica where idanagrafica = " & nIdAnagrafica.ToString
            Dim oDs As IRecordSet = oConnection.ExecuteQuery(cSQL)

            ' EOF being False means the query returned at least one row. Only then is rag_soc
            ' inspected, and a NULL or whitespace-only value counts as having no company name.
            oDsRow = oDs.EOF = False
            If oDsRow Then
                'check if ANAG has rag_soc
                If oDs.Fields("rag_soc").IsNull = False AndAlso oDs.Fields("rag_soc").Value.ToString.Trim <> "" Then
                    lRagSoc = True
                Else
                    lRagSoc = False
                End If
            End If

            oDs.Close()

        Catch ex As Exception

            ' Any exception, including one raised while reading fields, is treated the same as "no
            ' row found". The method then takes the company branch below.
            oDsRow = False

        End Try

        ' In the found branch, the editor is opened before Modello and ListaProprieta are cleared.
        ' In the other branch, they are cleared first, and only then is the editor opened.
        If oDsRow Then

            NascondiGriglieLocalita()

            If lRagSoc Then
                EditAzienda(nIdAnagrafica)
            Else
                EditPrivato(nIdAnagrafica)
            End If

            Me.Modello = Nothing
            Me.ListaProprieta = Nothing

            SetModelloProprieta()

        Else

            ' Reached for an id with no matching row or after a failed query, and always opens
            ' EditAzienda with the same id.
            Me.Modello = Nothing
            Me.ListaProprieta = Nothing

            NascondiGriglieLocalita()
            EditAzienda(nIdAnagrafica)

            SetModelloProprieta()

        End If

    End Sub

#Region "Griglie Localita"

    ''' <summary>
    ''' Loads data and columns into the five lookup grids without showing them, since False skips
    ''' the sizing and Visible step. Nothing happens for a grid while lAssign is True.
    ''' </summary>
    Private Sub ImpostaGriglieLocalita()
        ImpostaGrigliaProvincia(False)
        ImpostaGrigliaIndirizzo(False)
        ImpostaGrigliaLocalita(False)
        ImpostaGrigliaCap(False)
        ImpostaGrigliaNazione(False)
    End Sub

    ''' <summary>
    ''' Hides all five lookup grids. The focus handlers call it first, so at most the grid of the
    ''' focused field stays open.
    ''' </summary>
    Private Sub NascondiGriglieLocalita()
        dgvPROVINCIA.Visible = False
        dgvIndirizzo.Visible = False
        dgvCAP.Visible = False
        dgvLocalita.Visible = False
        dgvNazione.Visible = False
    End Sub

    ''' <summary>
    ''' The address grid opens only from this button. Focusing or typing in txtIndirizzo does not
    ''' show or refresh it.
    ''' </summary>
    Private Sub btnSearchIndirizzo_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchIndirizzo.Click
        ImpostaGrigliaIndirizzo(True)
    End Sub

    Private Sub txtIndirizzo_GotFocus(sender As Object, e As System.EventArgs) Handles txtIndirizzo.GotFocus
        NascondiGriglieLocalita()
    End Sub

#Region "Indirizzo"

    Private Sub dgvIndirizzo_CellMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvIndirizzo.CellMouseClick
        AssegnaDaIndirizzo()
    End Sub

    ''' <summary>
    ''' Copies the selected address row into the address, locality, CAP, province and country boxes.
    ''' It then hides the grids and moves focus past txtIndirizzo. The hide and focus move happen
    ''' even when no row is selected.
    ''' </summary>
    Private Sub AssegnaDaIndirizzo()

        If dgvIndirizzo.SelectedRows.Count > 0 Then
            Try

                ' Raising lAssign stops the TextChanged handlers, which fire on each Text
                ' assignment below, from reloading and reshowing the grids mid-copy.
                lAssign = True

                With dgvIndirizzo.SelectedRows(0)
                    ' Cell indexes follow the column order built in ImpostaGrigliaIndirizzo: 2 is
                    ' INDIRIZZO, 3 is CAP, 4 is LOCALITA, 5 is PROVINCIA and 6 is NAZIONE. The
                    ' hidden columns still carry their values, so they can be read here.
                    txtIndirizzo.Text = .Cells(2).Value.ToString
                    txtLocalita.Text = .Cells(4).Value.ToString
                    txtCap.Text = .Cells(3).Value.ToString
                    txtProvincia.Text = .Cells(5).Value.ToString
                    txtNazione.Text = .Cells(6).Value
                End With

            Catch ex As Exception

            Finally

                ' lAssign is reset in Finally, so a failed cell read cannot leave the grids
                ' permanently frozen. Fields already written before the failure keep their new
                ' values.
                lAssign = False

            End Try
        End If

        NascondiGriglieLocalita()

        ' tabStopOnly is False here, so focus may move to the next control even when it is not a
        ' tab stop. This differs from the Return-key handlers.
        Me.SelectNextControl(Me.txtIndirizzo, True, False, True, True)

    End Sub

    Private Sub txtIndirizzo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtIndirizzo.KeyDown
        ' Return behaves like Tab: focus moves forward to the next tab stop, into nested
        ' containers, and wraps around at the end of the form.
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Positions, shows and fills the address grid, then rebuilds its columns. When Visible is
    ''' False, only the data and columns are refreshed. The whole routine is skipped while lAssign
    ''' is True.
    ''' </summary>
    Private Sub ImpostaGrigliaIndirizzo(ByVal Visible As Boolean)

        If Not lAssign Then

            If Visible Then
                dgvIndirizzo.Size = dgvIndirizzo.MaximumSize
                dgvIndirizzo.Location = New Point(txtIndirizzo.Left, txtIndirizzo.Bottom)
                dgvIndirizzo.Visible = True
                dgvIndirizzo.BringToFront()
            End If

            ' Empty text loads the unfiltered list. Otherwise a prefix filter is built with single
            ' quotes doubled, so "Via D'Annunzio" becomes INDIRIZZO LIKE 'Via D''Annunzio%',
            ' sorted by INDIRIZZO.
            If txtIndirizzo.Text = "" Then
                dgvIndirizzo.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "INDIRIZZO", "", "")
            Else
                dgvIndirizzo.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "INDIRIZZO", "INDIRIZZO LIKE '" & txtIndirizzo.Text.Replace("'", "''") & "%'", "INDIRIZZO")
            End If

            ' Columns are cleared after the data source is assigned, so any generated columns are
            ' replaced by the fixed list below. That list sets the cell indexes the AssegnaDa
            ' routines read.
            dgvIndirizzo.Columns.Clear()

            ' The ID columns are bound but hidden and shrunk to their minimum width. They keep
            ' positions 0 and 1 so the visible columns start at index 2.
            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDCAP"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDLOCALITA"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "INDIRIZZO"
            oColumn.HeaderText = "Indirizzo"
            oColumn.Visible = True

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "CAP"
            oColumn.HeaderText = "CAP"
            oColumn.Visible = True

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            ' CAP and Localita use fixed widths of 78 and 100 pixels, while the address column
            ' fills the remaining space.
            oColumn.Width = 78
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "LOCALITA"
            oColumn.HeaderText = "Localita"
            oColumn.Visible = True

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = 100
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn

            oColumn.DataPropertyName = "PROVINCIA"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn

            oColumn.DataPropertyName = "NAZIONE"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

        End If

    End Sub


#End Region

#Region "Localita"


    ''' <summary>
    ''' Entering the locality field closes any other grid. It shows the locality grid only when
    ''' chkHelpLocalita is checked, but reloads the data either way.
    ''' </summary>
    Private Sub txtLocalita_GotFocus(sender As Object, e As System.EventArgs) Handles txtLocalita.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaLocalita(chkHelpLocalita.Checked)
    End Sub

    Private Sub dgvLocalita_CellMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvLocalita.CellMouseClick
        AssegnaDaLocalita()
    End Sub

    ''' <summary>
    ''' Sets the locality from the selected row. CAP, province and country are filled only when
    ''' those boxes are blank, then the grids are hidden and focus moves on.
    ''' </summary>
    Private Sub AssegnaDaLocalita()

        If dgvLocalita.SelectedRows.Count > 0 Then
            Try

                lAssign = True

                With dgvLocalita.SelectedRows(0)
                    txtLocalita.Text = .Cells(2).Value.ToString
                    ' Blank is tested after Trim, so a box holding only spaces is overwritten,
                    ' while a typed "00100" is kept. Cell indexes follow ImpostaGrigliaLocalita: 2
                    ' DESCR, 3 CAP, 4 PROVINCIA, 5 NAZIONE.
                    If txtCap.Text.Trim = "" Then txtCap.Text = .Cells(3).Value.ToString
                    If txtProvincia.Text.Trim = "" Then txtProvincia.Text = .Cells(4).Value.ToString
                    ' The cell value is assigned without ToString, so it is converted implicitly.
                    ' Any exception here is swallowed by the empty Catch, leaving the earlier
                    ' fields set.
                    If txtNazione.Text.Trim = "" Then txtNazione.Text = .Cells(5).Value
                End With

            Catch ex As Exception

            Finally

                lAssign = False

            End Try
        End If

        NascondiGriglieLocalita()

        Me.SelectNextControl(Me.txtLocalita, True, False, True, True)

    End Sub

    Private Sub txtLocalita_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtLocalita.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Every keystroke re-queries the locality list with the new prefix. The grid is shown only if
    ''' the help checkbox is ticked.
    ''' </summary>
    Private Sub txtLocalita_TextChanged(sender As Object, e As System.EventArgs) Handles txtLocalita.TextChanged
        ImpostaGrigliaLocalita(chkHelpLocalita.Checked)
    End Sub

    Private Sub ImpostaGrigliaLocalita(ByVal Visible As Boolean)

        If Not lAssign Then

            If Visible Then
                dgvLocalita.Size = dgvLocalita.MaximumSize
                dgvLocalita.Location = New Point(txtLocalita.Left, txtLocalita.Bottom)
                dgvLocalita.Visible = True
                dgvLocalita.BringToFront()
            End If

            If txtLocalita.Text = "" Then
                dgvLocalita.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "LOCALITA", "", "")
            Else
                ' Example: typing "Sant'A" gives the filter DESCR LIKE 'Sant''A*', sorted by
                ' DESCR. Empty text loads the whole list.
                dgvLocalita.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "LOCALITA", "DESCR LIKE '" & txtLocalita.Text.Replace("'", "''") & "*'", "DESCR")
            End If

            ' The rebuilt column order is 0 IDLOCALITA, 1 IDPROVINCIA, 2 DESCR, 3 CAP, 4
            ' PROVINCIA, 5 NAZIONE, and AssegnaDaLocalita depends on it.
            dgvLocalita.Columns.Clear()


            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDLOCALITA"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvLocalita.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDPROVINCIA"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvLocalita.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "DESCR"
            oColumn.HeaderText = "Località"
            oColumn.Visible = True

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvLocalita.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "CAP"
            oColumn.HeaderText = "Cap"
            oColumn.Visible = True

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = 78
            dgvLocalita.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn

            oColumn.DataPropertyName = "PROVINCIA"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvLocalita.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn

            oColumn.DataPropertyName = "NAZIONE"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvLocalita.Columns.Add(oColumn)


        End If

    End Sub


#End Region

#Region "Cap"

    Private Sub txtCap_GotFocus(sender As Object, e As System.EventArgs) Handles txtCap.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaCap(chkHelpLocalita.Checked)
    End Sub

    ''' <summary>
    ''' The grids are hidden on leaving the box unless the pointer is over the visible CAP grid.
    ''' This keeps the grid open long enough for a click on it to reach CellContentClick.
    ''' </summary>
    Private Sub txtCap_LostFocus(sender As Object, e As System.EventArgs) Handles txtCap.LostFocus
        If Not (dgvCAP.Visible AndAlso dgvCAP.RectangleToScreen(dgvCAP.ClientRectangle).Contains(Control.MousePosition)) Then NascondiGriglieLocalita()
    End Sub

    Private Sub txtCap_TextChanged(sender As Object, e As System.EventArgs) Handles txtCap.TextChanged
        ImpostaGrigliaCap(chkHelpLocalita.Checked)
    End Sub

    ''' <summary>
    ''' CellContentClick fires only when the click lands on a cell's content, not anywhere in the
    ''' cell as with CellMouseClick on the address and locality grids.
    ''' </summary>
    Private Sub dgvCAP_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCAP.CellContentClick
        AssegnaDaCap()
    End Sub

    ''' <summary>
    ''' Unlike the address and locality versions, the whole routine, including the hide and focus
    ''' move, is skipped while lAssign is True.
    ''' </summary>
    Private Sub AssegnaDaCap()

        If Not lAssign Then
            If dgvCAP.SelectedRows.Count > 0 Then
                Try

                    lAssign = True

                    With dgvCAP.SelectedRows(0)
                        txtCap.Text = .Cells(0).Value.ToString
                    End With

                Catch ex As Exception

                Finally

                    lAssign = False

                End Try
            End If

            NascondiGriglieLocalita()

            Me.SelectNextControl(Me.txtCap, True, False, True, True)
        End If

    End Sub

    Private Sub txtCap_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCap.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End If
    End Sub

    Private Sub ImpostaGrigliaCap(ByVal Visible As Boolean)

        If Not lAssign Then

            If Visible Then
                ' The size comes from dgvLocalita.MaximumSize, not from dgvCAP's own.
                dgvCAP.Size = dgvLocalita.MaximumSize
                dgvCAP.Location = New Point(txtCap.Left, txtCap.Bottom)
                dgvCAP.Visible = True
                dgvCAP.BringToFront()
            End If

            If txtCap.Text = "" Then
                dgvCAP.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "CAP", "", "")
            Else
                ' Example: "001" gives CAP LIKE '001*', sorted by CAP.
                dgvCAP.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "CAP", "CAP LIKE '" & txtCap.Text.Replace("'", "''") & "*'", "CAP")
            End If

            dgvCAP.Columns.Clear()


            ' The only column is CAP at index 0, which AssegnaDaCap copies back into txtCap.
            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "CAP"
            oColumn.HeaderText = ""
            oColumn.Visible = True

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvCAP.Columns.Add(oColumn)

        End If

    End Sub

#End Region

#Region "Nazione"

    Private Sub txtNazione_GotFocus(sender As Object, e As System.EventArgs) Handles txtNazione.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaNazione(chkHelpLocalita.Checked)
    End Sub

    ''' <summary>
    ''' Same pointer test as the CAP box, applied to the country grid.
    ''' </summary>
    Private Sub txtNazione_LostFocus(sender As Object, e As System.EventArgs) Handles txtNazione.LostFocus
        If Not (dgvNazione.Visible AndAlso dgvNazione.RectangleToScreen(dgvNazione.ClientRectangle).Contains(Control.MousePosition)) Then NascondiGriglieLocalita()
    End Sub

    Private Sub txtNazione_TextChanged(sender As Object, e As System.EventArgs) Handles txtNazione.TextChanged
        ImpostaGrigliaNazione(chkHelpLocalita.Checked)
    End Sub

    Private Sub dgvNazione_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNazione.CellContentClick
        AssegnaDaNazione()
    End Sub

    Private Sub AssegnaDaNazione()

        If Not lAssign Then
            If dgvNazione.SelectedRows.Count > 0 Then
                Try

                    lAssign = True

                    With dgvNazione.SelectedRows(0)
                        ' Index 0 is the hidden IDNAZ column built in ImpostaGrigliaNazione, not
                        ' DESCR. So txtNazione receives the country id, while typing in it filters
                        ' on DESCR.
                        txtNazione.Text = .Cells(0).Value.ToString
                    End With

                Catch ex As Exception

                Finally

                    lAssign = False

                End Try
            End If

            NascondiGriglieLocalita()

            Me.SelectNextControl(Me.txtNazione, True, False, True, True)
        End If

    End Sub

    Private Sub txtNazione_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtNazione.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End If
    End Sub

    Private Sub ImpostaGrigliaNazione(ByVal Visible As Boolean)

        If Not lAssign Then

            If Visible Then
                dgvNazione.Size = dgvLocalita.MaximumSize
                ' Unlike the other grids, the country grid opens to the right of txtNazione,
                ' aligned with its top edge. It is also sized from dgvLocalita.MaximumSize.
                dgvNazione.Location = New Point(txtNazione.Right, txtNazione.Top)
                dgvNazione.Visible = True
                dgvNazione.BringToFront()
            End If

            If txtNazione.Text = "" Then
                dgvNazione.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "", "")
            Else
                ' Example: "Ital" gives DESCR LIKE 'Ital*', sorted by DESCR. An empty box loads
                ' every country.
                dgvNazione.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "DESCR LIKE '" & Me.txtNazione.Text.Replace("'", "''") & "*'", "DESCR")
            End If

            dgvNazione.Columns.Clear()


            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDNAZ"
            oColumn.HeaderText = ""
            oColumn.Visible = False

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvNazione.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "DESCR"
            oColumn.HeaderText = "Nazione"
            oColumn.Visible = True

            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvNazione.Columns.Add(oColumn)


        End If

    End Sub

#End Region

#Region "Civico"

    Private Sub txtCivico_GotFocus(sender As Object, e As System.EventArgs) Handles txtCivico.GotFocus
        NascondiGriglieLocalita()
    End Sub

    ''' <summary>
    ''' The house-number field has no grid of its own, so typing in it simply closes any open lookup
    ''' grid.
    ''' </summary>
    Private Sub txtCivico_TextChanged(sender As Object, e As System.EventArgs) Handles txtCivico.TextChanged
        NascondiGriglieLocalita()
    End Sub

    Private Sub txtCivico_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCivico.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End If
    End Sub

#End Region

#Region "Provincia"

    Private Sub txtProvincia_GotFocus(sender As Object, e As System.EventArgs) Handles txtProvincia.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaProvincia(chkHelpLocalita.Checked)
    End Sub

    Private Sub txtProvincia_LostFocus(sender As Object, e As System.EventArgs) Handles txtProvincia.LostFocus
        ' Hides the grids on leaving the province box unless the mouse is over the visible
        ' province grid, so a click there can still select.
        If Not (dgvPROVINCIA.Visible AndAlso dgvPROVINCIA.RectangleToScreen(dgvPROVINCIA.ClientRectangle).Contains(Control.MousePosition)) Then NascondiGriglieLocalita()
    End Sub

    Private Sub txtProvincia_TextChanged(sender As Object, e As System.EventArgs) Handles txtProvincia.TextChanged
        ImpostaGrigliaProvincia(chkHelpLocalita.Checked)
    End Sub

    Private Sub dgvProvincia_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPROVINCIA.CellContentClick
        AssegnaDaProvincia()
    End Sub

    Private Sub AssegnaDaProvincia()

        If Not lAssign Then
            If dgvPROVINCIA.SelectedRows.Count > 0 Then
                Try

                    lAssign = True

                    With dgvPROVINCIA.SelectedRows(0)
                        ' Reads cell 1 of the province grid. The grid's columns are built in
                        ' ImpostaGrigliaProvincia.
                        txtProvincia.Text = .Cells(1).Value.ToString
                    End With

                Catch ex As Exception

                Finally

                    lAssign = False

                End Try
            End If

            NascondiGriglieLocalita()

            ' As in the other AssegnaDa routines, focus moves past txtProvincia with tabStopOnly
            ' False after the grids are hidden.
            Me.SelectNextControl(Me.txtProvincia, True, False, True, True)
        End If

    End Sub

    Private Sub txtProvincia_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtProvincia.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End If
    End Sub

#End Region

#End Region

End Class
