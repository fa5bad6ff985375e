' Drives the drop-down lookup grids behind the address fields of the settings form: street,
' locality, postal code, province and nation. Each ImpostaGriglia routine calls
' clsSingletonLocalita.GetLocalita with a LIKE filter built from its text box. It binds the result
' and rebuilds the grid's columns in a fixed order. The Assegna routines then read the selected
' row's cells by position, so column order and cell indexes must change together. Focus and text
' events on the boxes open or refresh a grid, and a click on a row copies values back and hides
' the grids. The shared lAssign flag is raised while values are copied, so the TextChanged
' handlers this triggers skip their re-query.
Imports ClassiAnagrafica
Imports ClassiArticolo
Imports libPrintDocuments

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase


#Region "  Finestre di ricerca "


    ''' <summary>
    ''' Loads the data source and columns of all five grids without making any of them visible, so
    ''' each grid already has its columns before it is first shown.
    ''' </summary>
    Private Sub ImpostaGriglieLocalita()

        ImpostaGrigliaProvincia(False)

        ImpostaGrigliaIndirizzo(False)
        ImpostaGrigliaLocalita(False)
        ImpostaGrigliaCap(False)
        ImpostaGrigliaNazione(False)
    End Sub
  

    ''' <summary>
    ''' Hides every lookup grid. The GotFocus handlers call it before opening their own grid, so the
    ''' grid just opened is the only one left on screen by that event; each Assegna routine also
    ''' calls it after copying values.
    ''' </summary>
    Private Sub NascondiGriglieLocalita()
        dgvPROVINCIA.Visible = False
        dgvIndirizzo.Visible = False
        dgvCAP.Visible = False
        dgvLocalita.Visible = False
        dgvNazione.Visible = False
    End Sub

    ''' <summary>
    ''' The street grid is opened from this button, because focusing the street box only closes
    ''' grids.
    ''' </summary>
    Private Sub btnSearchIndirizzo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchIndirizzo.Click
        ImpostaGrigliaIndirizzo(True)
    End Sub


    ''' <summary>
    ''' Unlike the other address boxes, entering the street box opens no grid; it only closes any
    ''' grid left open.
    ''' </summary>
    Private Sub txtIndirizzo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIndirizzo.GotFocus

        NascondiGriglieLocalita()

    End Sub

    ''' <summary>
    ''' CellMouseClick fires for a click anywhere in a cell. The CAP, nation and province grids use
    ''' CellContentClick instead.
    ''' </summary>
    Private Sub dgvIndirizzo_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvIndirizzo.CellMouseClick

        AssegnaDaIndirizzo()

    End Sub

    ''' <summary>
    ''' Copies street, locality, CAP, province and nation from the selected row into five text
    ''' boxes. Cell indexes 2 to 6 follow the column order built in ImpostaGrigliaIndirizzo: 2
    ''' INDIRIZZO, 3 CAP, 4 LOCALITA, 5 PROVINCIA, 6 NAZIONE.
    ''' </summary>
    Private Sub AssegnaDaIndirizzo()

        If dgvIndirizzo.SelectedRows.Count > 0 Then
            Try
                ' Raised so that the TextChanged handlers fired by the assignments below return at
                ' once from their ImpostaGriglia routine, instead of re-querying and bringing
                ' their grids to the front.
                lAssign = True
                With dgvIndirizzo.SelectedRows(0)
                    txtIndirizzo.Text = .Cells.Item(2).Value.ToString
                    txtLocalita.Text = .Cells.Item(4).Value.ToString
                    txtCap.Text = .Cells.Item(3).Value.ToString
                    txtProvincia.Text = .Cells.Item(5).Value.ToString
                    txtNazione.Text = .Cells.Item(6).Value
                End With
            Catch ex As Exception
            Finally
                ' Cleared in Finally so that a cell read that throws does not leave every grid
                ' refresh blocked. Boxes after the failing cell keep their old text, and the
                ' exception is dropped.
                lAssign = False
            End Try
        End If

        NascondiGriglieLocalita()

        ' Focus moves to the house-number box with its text selected, so the next keystroke
        ' replaces it.
        txtCivico.Select()
        txtCivico.SelectAll()


    End Sub

    ''' <summary>
    ''' Refreshes the street grid. Visible only decides whether the grid is enlarged to its
    ''' MaximumSize and brought to the front; the data is reloaded either way. Returns at once while
    ''' lAssign is set.
    ''' </summary>
    Private Sub ImpostaGrigliaIndirizzo(ByVal Visible As Boolean)
        If lAssign Then Exit Sub
        If Visible Then
            dgvIndirizzo.Size = dgvIndirizzo.MaximumSize
            dgvIndirizzo.Visible = True
            dgvIndirizzo.BringToFront()
        End If

        ' An empty box loads the list with no filter. Otherwise the filter is a LIKE pattern
        ' beginning with the typed text, sorted by INDIRIZZO. Single quotes are doubled to stay
        ' inside the literal, so typing D'Ann gives INDIRIZZO LIKE 'D''Ann%'.
        If txtIndirizzo.Text = "" Then
            dgvIndirizzo.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "INDIRIZZO", "", "")
        Else
            dgvIndirizzo.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "INDIRIZZO", "INDIRIZZO LIKE '" & txtIndirizzo.Text.Replace("'", "''") & "%'", "INDIRIZZO")
        End If

        ' Columns are cleared and added again on every refresh. This keeps the positions that
        ' AssegnaDaIndirizzo reads by index the same whatever the data source returns.
        dgvIndirizzo.Columns.Clear()

        ' The first two columns are hidden id columns, but they still count toward the cell
        ' indexes.
        Dim C As New System.Windows.Forms.DataGridViewTextBoxColumn
        C.DataPropertyName = "IDCAP"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvIndirizzo.Columns.Add(C)
        C = New System.Windows.Forms.DataGridViewTextBoxColumn()
        C.DataPropertyName = "IDLOCALITA"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvIndirizzo.Columns.Add(C)
        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "INDIRIZZO"
        C.HeaderText = "Indirizzo"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvIndirizzo.Columns.Add(C)

        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "CAP"
        C.HeaderText = "CAP"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = 78
        dgvIndirizzo.Columns.Add(C)

        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "LOCALITA"
        C.HeaderText = "Localita"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = 100
        dgvIndirizzo.Columns.Add(C)

        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "PROVINCIA"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvIndirizzo.Columns.Add(C)

        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "NAZIONE"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvIndirizzo.Columns.Add(C)

    End Sub

    ''' <summary>
    ''' Entering the locality box closes the other grids and shows the locality list filtered by the
    ''' box's current text.
    ''' </summary>
    Private Sub txtLocalita_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocalita.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaLocalita(True)

    End Sub

    Private Sub dgvLocalita_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvLocalita.CellMouseClick
        AssegnaDaLocalita()
    End Sub

    ''' <summary>
    ''' Takes the locality from cell 2 of the selected row. It fills CAP (3), province (4) and
    ''' nation (5) only where those boxes are blank after trimming, so a CAP already typed, such as
    ''' 00100, is kept.
    ''' </summary>
    Private Sub AssegnaDaLocalita()
        If dgvLocalita.SelectedRows.Count > 0 Then
            Try
                lAssign = True
                With dgvLocalita.SelectedRows(0)
                    txtLocalita.Text = .Cells.Item(2).Value.ToString
                    If txtCap.Text.Trim = "" Then txtCap.Text = .Cells.Item(3).Value.ToString
                    If txtProvincia.Text.Trim = "" Then txtProvincia.Text = .Cells.Item(4).Value.ToString
                    If txtNazione.Text.Trim = "" Then txtNazione.Text = .Cells.Item(5).Value
                End With
            Catch ex As Exception
            Finally
                lAssign = False
            End Try
        End If
        NascondiGriglieLocalita()
        ' Moves focus forward in tab order from the locality box, wrapping at the end and not
        ' limited to tab stops.
        SelectNextControl(txtLocalita, True, False, True, True)
    End Sub
    ''' <summary>
    ''' Runs on every keystroke, so the grid is queried again for each character. Text set while
    ''' lAssign is raised skips the query.
    ''' </summary>
    Private Sub txtLocalita_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocalita.TextChanged
        ImpostaGrigliaLocalita(True)
    End Sub

    ''' <summary>
    ''' Same pattern as the street grid, but the filter and sort use DESCR and the pattern ends with
    ''' * after the typed text.
    ''' </summary>
    Private Sub ImpostaGrigliaLocalita(ByVal Visible As Boolean)
        If lAssign Then Exit Sub
        If Visible Then
            dgvLocalita.Size = dgvLocalita.MaximumSize
            dgvLocalita.Visible = True
            dgvLocalita.BringToFront()
        End If
        If txtLocalita.Text = "" Then
            dgvLocalita.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "LOCALITA", "", "")
        Else
            dgvLocalita.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "LOCALITA", "DESCR LIKE '" & txtLocalita.Text.Replace("'", "''") & "*'", "DESCR")
        End If

        ' This order gives DESCR index 2, CAP 3, PROVINCIA 4 and NAZIONE 5, which is what
        ' AssegnaDaLocalita reads.
        dgvLocalita.Columns.Clear()

        Dim C As New DataGridViewTextBoxColumn()
        C.DataPropertyName = "IDLOCALITA"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvLocalita.Columns.Add(C)
        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "IDPROVINCIA"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvLocalita.Columns.Add(C)
        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "DESCR"
        C.HeaderText = "Località"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvLocalita.Columns.Add(C)

        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "CAP"
        C.HeaderText = "Cap"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = 78
        dgvLocalita.Columns.Add(C)

        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "PROVINCIA"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvLocalita.Columns.Add(C)

        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "NAZIONE"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvLocalita.Columns.Add(C)
    End Sub

    ''' <summary>
    ''' Closes the other grids, then shows the CAP list for the current text.
    ''' </summary>
    Private Sub txtCap_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtCap.GotFocus
        NascondiGriglieLocalita()


        ImpostaGrigliaCap(True)

    End Sub


    ''' <summary>
    ''' Leaving the box closes all grids, including the one opened for it.
    ''' </summary>
    Private Sub txtCap_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCap.LostFocus

        NascondiGriglieLocalita()

    End Sub

    Private Sub txtCap_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCap.TextChanged

        ImpostaGrigliaCap(True)

    End Sub

    ''' <summary>
    ''' CellContentClick fires only when the click lands on the cell's text, not on the empty part
    ''' of the cell.
    ''' </summary>
    Private Sub dgvCAP_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCAP.CellContentClick

        AssegnaDaCap()

    End Sub

    ''' <summary>
    ''' Unlike the street and locality versions, this returns early if an assignment is already
    ''' running.
    ''' </summary>
    Private Sub AssegnaDaCap()

        If lAssign Then Exit Sub

        If dgvCAP.SelectedRows.Count > 0 Then
            Try
                lAssign = True
                With dgvCAP.SelectedRows(0)
                    ' Cell 0 is the grid's only column, bound to CAP.
                    txtCap.Text = .Cells.Item(0).Value.ToString
                End With
            Catch ex As Exception
            Finally
                lAssign = False
            End Try
        End If
        NascondiGriglieLocalita()
        SelectNextControl(txtCap, True, False, True, True)
    End Sub

    Private Sub ImpostaGrigliaCap(ByVal Visible As Boolean)

        If lAssign Then Exit Sub
        If Visible Then
            ' The CAP grid is sized to the locality grid's MaximumSize rather than its own; the
            ' nation grid does the same.
            dgvCAP.Size = dgvLocalita.MaximumSize
            dgvCAP.Visible = True
            dgvCAP.BringToFront()
        End If


        ' Both the filter and the sort use the CAP field.
        If txtCap.Text = "" Then
            dgvCAP.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "CAP", "", "")
        Else
            dgvCAP.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "CAP", "CAP LIKE '" & txtCap.Text.Replace("'", "''") & "*'", "CAP")
        End If

        dgvCAP.Columns.Clear()

        Dim C As New DataGridViewTextBoxColumn()
        C.DataPropertyName = "CAP"
        C.HeaderText = ""
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvCAP.Columns.Add(C)


    End Sub

    ''' <summary>
    ''' Follows the same open-on-focus, close-on-leave pattern as the CAP box.
    ''' </summary>
    Private Sub txtNazione_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNazione.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaNazione(True)
    End Sub
    Private Sub txtNazione_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNazione.LostFocus
        NascondiGriglieLocalita()
    End Sub

    Private Sub txtNazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNazione.TextChanged
        ImpostaGrigliaNazione(True)
    End Sub

    Private Sub dgvNazione_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNazione.CellContentClick
        AssegnaDaNazione()
    End Sub

    ''' <summary>
    ''' Copies cell 0 of the selected row, which ImpostaGrigliaNazione binds to the hidden IDNAZ
    ''' column, into the nation box, then moves focus on.
    ''' </summary>
    Private Sub AssegnaDaNazione()

        If lAssign Then Exit Sub

        If dgvNazione.SelectedRows.Count > 0 Then
            Try
                lAssign = True
                With dgvNazione.SelectedRows(0)
                    txtNazione.Text = .Cells.Item(0).Value.ToString
                End With
            Catch ex As Exception
            Finally
                lAssign = False
            End Try
        End If

        NascondiGriglieLocalita()
        SelectNextControl(txtNazione, True, False, True, True)

    End Sub

    ''' <summary>
    ''' Refreshes the nation grid, with the filter and sort on DESCR.
    ''' </summary>
    Private Sub ImpostaGrigliaNazione(ByVal Visible As Boolean)
        If lAssign Then Exit Sub

        If Visible Then
            dgvNazione.Size = dgvLocalita.MaximumSize
            dgvNazione.Visible = True
            dgvNazione.BringToFront()
        End If

        If txtNazione.Text = "" Then
            dgvNazione.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "", "")
        Else
            dgvNazione.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "DESCR LIKE '" & txtNazione.Text.Replace("'", "''") & "*'", "DESCR")
        End If

        dgvNazione.Columns.Clear()

        ' Column order is IDNAZ at index 0 and DESCR at index 1.
        Dim C As New DataGridViewTextBoxColumn()
        C.DataPropertyName = "IDNAZ"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvNazione.Columns.Add(C)
        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "DESCR"
        C.HeaderText = "Nazione"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvNazione.Columns.Add(C)
    End Sub

    ''' <summary>
    ''' Closes the other grids and opens the province list for the current text.
    ''' </summary>
    Private Sub txtProvincia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaProvincia(True)
    End Sub
    Private Sub txtProvincia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.LostFocus
        NascondiGriglieLocalita()
    End Sub

    Private Sub txtProvincia_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.TextChanged

        ImpostaGrigliaProvincia(True)
    End Sub

    Private Sub dgvProvincia_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPROVINCIA.CellContentClick
        AssegnaDaProvincia()
    End Sub

    ''' <summary>
    ''' Writes cell 1, the SIGLA column, so the box receives the abbreviation rather than the
    ''' description. Unlike the other selections, focus stays where it is.
    ''' </summary>
    Private Sub AssegnaDaProvincia()

        If lAssign Then Exit Sub

        If dgvPROVINCIA.SelectedRows.Count > 0 Then
            Try
                lAssign = True
                With dgvPROVINCIA.SelectedRows(0)
                    txtProvincia.Text = .Cells.Item(1).Value.ToString
                End With
            Catch ex As Exception
            Finally
                lAssign = False
            End Try
        End If

        NascondiGriglieLocalita()

    End Sub

    ''' <summary>
    ''' Refreshes the province grid. Its visible columns size to their cells' content instead of
    ''' filling the grid's width.
    ''' </summary>
    Private Sub ImpostaGrigliaProvincia(ByVal Visible As Boolean)
        If lAssign Then Exit Sub
        If Visible Then
            dgvPROVINCIA.Size = dgvPROVINCIA.MaximumSize
            dgvPROVINCIA.Visible = True
            dgvPROVINCIA.BringToFront()
        End If

        If txtProvincia.Text = "" Then
            dgvPROVINCIA.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "", "")
        Else
            dgvPROVINCIA.DataSource = ClassiAnagrafica.clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "DESCR LIKE '" & txtProvincia.Text.Replace("'", "''") & "*'", "DESCR")
        End If
        dgvPROVINCIA.Columns.Clear()
        ' This order puts IDPROVINCIA at index 0 and SIGLA at index 1, the cell that
        ' AssegnaDaProvincia reads.
        Dim C As New DataGridViewTextBoxColumn()
        C.DataPropertyName = "IDPROVINCIA"
        C.HeaderText = ""
        C.Visible = False
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        C.Width = C.MinimumWidth
        dgvPROVINCIA.Columns.Add(C)
        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "SIGLA"
        C.HeaderText = "Prov."
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvPROVINCIA.Columns.Add(C)
        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "DESCR"
        C.HeaderText = "Provincia"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvPROVINCIA.Columns.Add(C)
        ' Shows the IDNAZ field under the heading Nazione.
        C = New DataGridViewTextBoxColumn()
        C.DataPropertyName = "IDNAZ"
        C.HeaderText = "Nazione"
        C.Visible = True
        C.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvPROVINCIA.Columns.Add(C)

    End Sub

#End Region


End Class
