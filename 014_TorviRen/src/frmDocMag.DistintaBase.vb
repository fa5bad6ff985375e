' Manages the bill-of-materials panel that sits under the document grid: it builds the component
' grid, fills it with the components of the article on a chosen document row, lets the user edit
' or delete rows, and validates and saves the edited list as that article's bill of materials.
' InitGridDiba creates the columns and ends hidden. DisplayDistintaBase then opens the panel for a
' parent row. The click handlers route edits to the shared row-editing helpers.
' btnConfermaDiba_Click writes the result back. Shared state is oCurrentRowParent (the document
' row being detailed), oCurrentGridEdit (which grid owns the current edit) and the trailing
' placeholder row, which is marked by IDVEND = -1.
Imports ClassiInterfaccia.BoxMsgBox
Imports daReport.clsReport

Partial Public Class frmDocMag
        Inherits ClassiInterfaccia.frmBase

#Region "Codice per la gestione della gestione DISTINTA BASE"

    '---------------------------------------------------------------------------
    Private Sub InitGridDiba()
        ' Rebuilds the grid's columns from scratch in three steps: first the user-facing columns,
        ' then the saved layout from oListaColonne, and finally the hidden data columns. Because
        ' the hidden columns are added after the layout loop, saved settings never touch them. The
        ' method ends by hiding the panel, so a freshly initialised form starts with the component
        ' area closed.
        Dim oColumn As DataGridViewTextBoxColumn

        ' Rows are cleared before the columns so that no row is left referring to a removed
        ' column.
        dgvDiba.Rows.Clear()
        dgvDiba.Columns.Clear()

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "CODICE"
        oColumn.Visible = True
        oColumn.HeaderText = "Codice"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "BAR_CODE"
        oColumn.Visible = True
        oColumn.HeaderText = "BARCODE"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        '/*** 20181127 -  aggiunto colonna CODICE FORNITORE */
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "CODICE_FORNITORE"
        oColumn.Visible = True
        oColumn.HeaderText = "Codice Fornitore"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "CODICE_CATALOGO"
        oColumn.Visible = True
        oColumn.HeaderText = "Codice Catalogo"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "BAR_CODE_FORNITORE"
        oColumn.Visible = True
        oColumn.HeaderText = "BARCODE Fornitore"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)


        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "DESCRIZIONE"
        oColumn.Visible = True
        oColumn.HeaderText = "Prodotto"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "SIGLA_UDM"
        oColumn.Visible = True
        oColumn.HeaderText = "U.M."
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PREZZO_LORDO"
        oColumn.Visible = True
        oColumn.HeaderText = "Prezzo Unitario Lordo"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The pattern shows two decimals with group separators, so 1234.5 is shown as 1,234.50
        ' using the current culture's separators.
        oColumn.CellTemplate.Style.Format = "###,###,##0.00"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PREZZO_NETTO"
        oColumn.Visible = True
        oColumn.HeaderText = "Prezzo Unitario Netto"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "###,###,##0.00"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "DESC_IVA"
        oColumn.Visible = True
        oColumn.HeaderText = "IVA"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Resizable = DataGridViewTriState.True
        ' The width is fixed because AutoSizeMode is None. It is the widest VAT description plus
        ' room for two scrollbar widths.
        oColumn.Width = nMaxSizeIva + SystemInformation.VerticalScrollBarWidth * 2
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PRC_SCONTO1"
        ' Both discount columns start hidden. The layout loop below only adjusts columns that are
        ' already visible, so a saved setting cannot make these appear.
        oColumn.Visible = False
        oColumn.HeaderText = "% Sconto 1"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PRC_SCONTO2"
        oColumn.Visible = False
        oColumn.HeaderText = "% Sconto 2"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "QTA"
        oColumn.Visible = True
        oColumn.HeaderText = "Q.tà"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The display pattern has no decimals, so a fractional quantity is shown rounded to a
        ' whole number, while the cell keeps its full value.
        oColumn.CellTemplate.Style.Format = "###,###,##0"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "NUM_CONFEZIONI"
        oColumn.Visible = False
        oColumn.HeaderText = "N. Confez."
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "###,###,##0.00"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "TOT_LORDO"
        oColumn.Visible = False
        oColumn.HeaderText = "Totale Lordo"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "###,###,##0.00"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "TOT_NETTO"
        oColumn.Visible = False
        oColumn.HeaderText = "Totale Netto"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "###,###,##0.00"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "TOT_LORDO_SCONTATO"
        oColumn.Visible = False
        oColumn.HeaderText = "Totale Lordo Scontato"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "###,###,##0.00"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "TOT_NETTO_SCONTATO"
        oColumn.Visible = False
        oColumn.HeaderText = "Totale Netto Scontato"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oColumn.CellTemplate.Style.Format = "###,###,##0.00"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDiba.Columns.Add(oColumn)

        '--- Imposto Visibilità, Intestazione campi, Indice di Posizione e Larghezza
        For Each oColumn In dgvDiba.Columns
            ' Only columns created visible are looked up by name in the saved layout. A saved
            ' entry can then hide the column, rename its header, move it and resize it.
            If oColumn.Visible = True Then
                If oListaColonne.ContainsKey(oColumn.Name) Then
                    Dim oItemCol As clsItemColonna = oListaColonne.Item(oColumn.Name)
                    oColumn.Visible = oItemCol.Visible
                    oColumn.HeaderText = oItemCol.Desc

                    ' DisplayIndex changes only the on-screen order. Code elsewhere reads cells by
                    ' column name, so it is unaffected by the order.
                    oColumn.DisplayIndex = oItemCol.Index

                    ' A saved width of zero or less means no stored width, and the column keeps
                    ' its default.
                    If oItemCol.Width > 0 Then
                        oColumn.Width = oItemCol.Width
                    End If
                End If
            End If
        Next

        'COLONNE NASCOSTE UTILI PER LE QUERY
        oColumn = New DataGridViewTextBoxColumn
        ' The hidden columns carry ids and whole objects (article, unit scale, price list, VAT)
        ' that the save logic reads back. IDVEND is 0 for loaded component rows and -1 for the
        ' trailing placeholder row.
        oColumn.Name = "IDVEND"
        oColumn.Visible = False
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "IDVEND_PREC"
        oColumn.Visible = False
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "ARTICOLO"
        oColumn.Visible = False
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "SCALA_UDM"
        oColumn.Visible = False
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "LISTINO"
        oColumn.Visible = False
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "IVA"
        oColumn.Visible = False
        dgvDiba.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        ' btnConfermaDiba_Click reads a column of this name on the parent document row to decide
        ' between a first save and an update.
        oColumn.Name = "IDDISTINTA_NEW"
        oColumn.Visible = False
        dgvDiba.Columns.Add(oColumn)

        '---------------
        dgvDiba.ClearSelection()

        'SETTING FINALE: simulo come se premesssi abbandona
        HideDistintaBase()
    End Sub

    '---------------------------------------------------------------------------
    Private Sub HideDistintaBase()
        ' Returns the form to plain document editing: the document grid and main menu come back,
        ' and the component grid is emptied and disabled. Anything not yet confirmed in the
        ' component grid is discarded here.
        dgvDoc.Enabled = True
        lblTitleDiba.Text = "Componenti"
        pnlMenuDiba.Visible = False
        pnlMenu.Visible = True
        pnlDiba.Visible = False

        ' The bottom box shrinks to fit only the main menu plus its vertical padding.
        grpBoxBottom.Height = pnlMenu.Height + grpBoxBottom.Padding.Vertical

        dgvDiba.Rows.Clear()
        dgvDiba.Enabled = False
        SplitterDiba.Enabled = False

    End Sub

    '---------------------------------------------------------------------------
    Private Sub EnableDistintaBase()

        pnlDiba.Visible = True
        ' The bottom box grows to fit the component menu plus three grid rows. For example, a menu
        ' of 40, padding of 10 and a row height of 22 give 40 + 10 + 66 = 116.
        grpBoxBottom.Height = pnlMenuDiba.Height + grpBoxBottom.Padding.Vertical + (dgvDiba.RowTemplate.Height * 3)
        dgvDiba.Enabled = True
        SplitterDiba.Enabled = True

    End Sub

    '---------------------------------------------------------------------------
    Private Sub DisplayDistintaBase(ByVal oRowDocumento As DataGridViewRow)
        ' Hiding first clears any previous component list. The panel becomes visible again only if
        ' every condition below holds.
        HideDistintaBase()

        Try
            If (oRowDocumento IsNot Nothing) AndAlso (oRowDocumento.Cells("ARTICOLO").Value IsNot Nothing) Then
                ' The parent row is remembered before the document-type check, so it is updated
                ' even when the panel stays closed.
                oCurrentRowParent = oRowDocumento
                Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = oRowDocumento.Cells("ARTICOLO").Value

                lblTitleDiba.Text = "Componenti" + " di " + oArticolo.Descr
                ' Components are shown only for document type 22 and only when the article's
                ' loading causal has type "C". In every other case the panel stays hidden.
                If (Documento.TipoDocumento.IdTipoDocumento = 22) AndAlso
                        (oArticolo.TipoCausaleEnt IsNot Nothing) AndAlso (oArticolo.TipoCausaleEnt.Carico IsNot Nothing) AndAlso (oArticolo.TipoCausaleEnt.Carico.Tipo = "C") Then
                    If (oArticolo.QtaConfezione > 0) Then
                        lblTitleDiba.Text &= " (confezione contenente " + oArticolo.QtaConfezione.ToString + " pezzi)"
                    End If

                    If (oArticolo.DistintaBase IsNot Nothing) AndAlso (oArticolo.DistintaBase.Componenti IsNot Nothing) AndAlso (oArticolo.DistintaBase.Componenti.Count > 0) Then
                        '--- Nella GUI passo la DistintaBase di ARTIBASE
                        For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDistintaBase In oArticolo.DistintaBase.Componenti
                            ' Each component takes the trailing placeholder row. Setting IDVEND to
                            ' 0 then stops the next CheckLastEmptyRowDiba call from matching this
                            ' row as the -1 placeholder, so that call appends a fresh one below
                            ' it.
                            Dim oRowDetail As DataGridViewRow = CheckLastEmptyRowDiba()
                            ConvertLastRowToNewRow(oRowDetail)
                            oRowDetail.Cells("IDVEND").Value = 0 'indica che ho inserito un ARTICOLO COMPONENTE DI UNA DISTINTA

                            ' The component article receives the form's connection before its data
                            ' are loaded and decoded into the row.
                            oRiga.Articolo.Connection = Me.Connection
                            oRiga.Articolo.LoadDecodeArticolo()
                            SetRow_ARTICOLO(oRowDetail, oRiga.Articolo)

                            oRowDetail.Cells("SCALA_UDM").Value = oRiga.ScalaUdm
                            ' The unit symbol shown in the grid comes from the component's own
                            ' unit scale, not from the article's default unit.
                            oRowDetail.Cells("SIGLA_UDM").Value = oRiga.ScalaUdm.Sigla

                            SetRow_LISTINO(oRowDetail, GetListino(oRiga.Articolo, AnagraficaArticoli, 0))
                            oRowDetail.Cells("QTA").Value = oRiga.Qta

                            SetRow_TOTALI(oRowDetail)
                        Next
                    End If
                    ' Called once more after the loop so that a placeholder row exists even when
                    ' the article has no components, which lets the user add the first one.
                    CheckLastEmptyRowDiba()
                    EnableDistintaBase()
                    ResetSelectDgvDiba()
                End If
            End If

        Catch ex As Exception
            ' If an exception is raised before EnableDistintaBase, the panel stays hidden and only
            ' the message is shown.
            Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    '---------------------------------------------------------------------------
    Private Function CheckLastEmptyRowDiba() As DataGridViewRow
        ' Keeps exactly one placeholder row, the first one found with IDVEND = -1, at the bottom
        ' of the grid and returns it. If none exists, a new one is appended. If one exists above
        ' the last position, it is removed and a new one is appended. Errors are swallowed, so the
        ' result can be Nothing.
        Dim oRow As DataGridViewRow = Nothing

        Try
            For Each oRowGrid As DataGridViewRow In dgvDiba.Rows
                ' Rows whose IDVEND has no value are skipped before the comparison with -1.
                If (oRowGrid.Cells("IDVEND").Value IsNot Nothing) AndAlso (oRowGrid.Cells("IDVEND").Value = -1) Then
                    oRow = oRowGrid
                    Exit For
                End If
            Next

            If (oRow Is Nothing) Then
                oRow = GetLastEmptyRow()
                dgvDiba.Rows.Add(oRow)
            ElseIf (oRow.Index < dgvDiba.RowCount - 1) Then
                dgvDiba.Rows.Remove(oRow)

                oRow = GetLastEmptyRow()
                dgvDiba.Rows.Add(oRow)
            End If

        Catch ex As Exception
        End Try

        Return oRow
    End Function

    '---------------------------------------------------------------------------
    Private Sub dgvDiba_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDiba.CellClick
        ' Switches editing to the component grid. The document grid is disabled, and
        ' oCurrentGridEdit is set so the delete buttons and size handler know which grid is
        ' active. Clicking the last row starts a new component; clicking any other selected row
        ' opens it for editing.
        ResetSelectDgvDoc()
        dgvDoc.Enabled = False
        oCurrentGridEdit = dgvDiba

        CloseEdit()
        pnlMenuDiba.Visible = True
        pnlMenu.Visible = False

        If SelectedRow IsNot Nothing Then
            If IsLastRow() Then
                AppendNuovaRiga()
            Else
                ModificaRiga(SelectedRow)
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------
    Private Sub dgvDiba_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles dgvDiba.Scroll
        ' Any open row edit is closed when the grid scrolls, because the cell being edited moves.
        CloseEdit()
    End Sub

    '---------------------------------------------------------------------------
    Private Sub dgvDiba_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvDiba.SizeChanged
        ' Resizing can also happen while the document grid is the one being edited, so the edit is
        ' closed only when the component grid owns it.
        If (oCurrentGridEdit IsNot Nothing) AndAlso (oCurrentGridEdit.Equals(dgvDiba)) Then
            CloseEdit()
        End If
    End Sub

    '---------------------------------------------------------------------------
    Private Sub dgvDiba_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles dgvDiba.Sorted
        ' Sorting reorders the rows, so any open edit is closed first.
        CloseEdit()
    End Sub

    '---------------------------------------------------------------------------
    Private Sub ResetSelectDgvDiba()
        dgvDiba.ClearSelection()
        dgvDiba.Refresh()
    End Sub

    '---------------------------------------------------------------------------
    Private Sub btnEliminaRigaDiba_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEliminaRigaDiba.Click
        ' All the checks must pass before a row is removed: the button is enabled, a row is
        ' selected and the component grid is the active one. If the removed row was the
        ' placeholder, CheckLastEmptyRowDiba adds a new one.
        If btnEliminaRigaDiba.Enabled AndAlso (SelectedRow IsNot Nothing) AndAlso (oCurrentGridEdit IsNot Nothing) AndAlso (oCurrentGridEdit.Equals(dgvDiba)) Then
            CloseEdit()

            dgvDiba.Rows.Remove(SelectedRow)
            dgvDiba.ClearSelection()

            CheckLastEmptyRowDiba()
        End If
    End Sub

    '---------------------------------------------------------------------------
    Private Sub btnEliminaDiba_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEliminaDiba.Click
        ' Removes every row, the placeholder included, and then recreates a single placeholder.
        ' Nothing is stored until the list is confirmed.
        If btnEliminaDiba.Enabled AndAlso (oCurrentGridEdit IsNot Nothing) AndAlso (oCurrentGridEdit.Equals(dgvDiba)) Then
            CloseEdit()

            dgvDiba.ClearSelection()
            While dgvDiba.Rows.Count > 0
                dgvDiba.Rows.RemoveAt(0)
            End While
            CheckLastEmptyRowDiba()
        End If
    End Sub

    '---------------------------------------------------------------------------
    Private Sub btnConfermaDiba_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConfermaDiba.Click
        ' The validations run in order, and each runs only if the previous one passed. sMsg keeps
        ' the reason for the first failure so it can be shown at the end.
        Dim bCanSave As Boolean = True

        Me.UseWaitCursor = True
        Try
            'Aggiorna la quantità del componente della distinta base

            Dim sMsg As String = ""
            ' Without a parent article there is nothing to save, so the panel is simply closed
            ' (see the Else branch).
            If (oCurrentRowParent IsNot Nothing) AndAlso (oCurrentRowParent.Cells("ARTICOLO").Value IsNot Nothing) Then
                Dim oArticoloBase As ClassiArticolo.ClassiArticoli.clsArticolo = oCurrentRowParent.Cells("ARTICOLO").Value

                '---------------------------------------------------------------------
                '--- Controllo che non inserisco due volte lo stesso articolo
                '---------------------------------------------------------------------
                For Each oRowGrid As DataGridViewRow In dgvDiba.Rows
                    ' Rows with no article, such as the placeholder, are ignored by every check
                    ' and by the save.
                    If (oRowGrid.Cells("ARTICOLO").Value IsNot Nothing) Then
                        Dim oArticoloGrid As ClassiArticolo.ClassiArticoli.clsArticolo = oRowGrid.Cells("ARTICOLO").Value

                        ' A component may not be the parent article itself.
                        If (oArticoloGrid.IdArticolo = oArticoloBase.IdArticolo) Then
                            sMsg = "Impossibile inserire nei componenti di " + vbNewLine + oArticoloBase.Descr + vbNewLine + " se stesso."
                            bCanSave = False
                            Exit For
                        Else
                            '--- Carico la distinta base del componente
                            oArticoloGrid.LoadDistintaBase(0)
                            ' Each component's own bill of materials is loaded and searched for
                            ' the parent article, which rejects a cycle such as A containing B
                            ' while B contains A. This call replaces the DistintaBase held by the
                            ' article object in that grid row.
                            Dim oCol As Microsoft.VisualBasic.Collection = oArticoloGrid.DistintaBase.AllComponenti(1D, Date.MinValue)
                            For Each oRigaDistGrid As ClassiArticolo.ClassiArticoli.clsRigaDistintaBase In oCol
                                If oRigaDistGrid.Articolo.IdArticolo = oArticoloBase.IdArticolo Then
                                    sMsg = "Impossibile inserire nei componenti " + vbNewLine + oArticoloGrid.Descr + vbNewLine + "che a sua volta contiene " + vbNewLine + oArticoloBase.Descr
                                    bCanSave = False
                                    Exit For
                                End If
                            Next
                            ' The inner Exit For leaves only the component search, so the flag is
                            ' checked again here to stop the outer loop.
                            If bCanSave = False Then
                                Exit For
                            End If
                        End If

                    End If
                Next

                '---------------------------------------------------------------------
                '--- Controllo di non poter salvare quantita per i componenti pari a zero
                '---------------------------------------------------------------------
                If bCanSave Then
                    ' The check is on the sum, not on each row. For example, quantities 0 and 5
                    ' give a total of 5 and pass, while rows that are all 0 are refused.
                    Dim nTotQta As Decimal = 0
                    For Each oRowGrid As DataGridViewRow In dgvDiba.Rows
                        If (oRowGrid.Cells("ARTICOLO").Value IsNot Nothing) AndAlso (oRowGrid.Cells("QTA").Value IsNot Nothing) Then
                            ' QTA is an Object cell, and its value is converted to Decimal when it
                            ' is added.
                            nTotQta += oRowGrid.Cells("QTA").Value
                        End If
                    Next
                    If nTotQta = 0 Then
                        bCanSave = False
                        sMsg = "Nessuna quantità specificata."
                    End If
                End If

                '---------------------------------------------------------------------
                '--- Chiedo conferma se la somma dei componenti è diversa dai pz/confezione
                '---------------------------------------------------------------------
                If (bCanSave) AndAlso (oArticoloBase.TipoCausaleEnt IsNot Nothing) AndAlso (oArticoloBase.TipoCausaleEnt.Carico IsNot Nothing) AndAlso (oArticoloBase.TipoCausaleEnt.Carico.Tipo = "C") Then
                    ' For a "C" article with a pack size, the component total must match that
                    ' size. For example, a pack size of 12 with components 5 + 6 = 11 triggers the
                    ' question, and answering Yes saves anyway.
                    If (oArticoloBase.QtaConfezione > 0) Then
                        Dim nTotQta As Decimal = 0
                        For Each oRowGrid As DataGridViewRow In dgvDiba.Rows
                            If (oRowGrid.Cells("ARTICOLO").Value IsNot Nothing) AndAlso (oRowGrid.Cells("QTA").Value IsNot Nothing) Then
                                nTotQta += oRowGrid.Cells("QTA").Value
                            End If
                        Next
                        bCanSave = (nTotQta = oArticoloBase.QtaConfezione)
                        If bCanSave = False Then
                            bCanSave = Message("Il totale dei componenti non coincide con i pezzi per confezione pari a " + oArticoloBase.QtaConfezione.ToString + vbNewLine + "Confermare comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    End If
                End If

                ' Answering No to the pack-size question leaves sMsg empty, so no second message
                ' follows it.
                If (bCanSave = False) AndAlso (sMsg.Trim <> "") Then
                    Message(sMsg, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

                If (bCanSave) Then
                    ' A non-zero IDDISTINTA_NEW on the parent row means this bill of materials was
                    ' already saved from this document, so an update is done instead of an insert.
                    Dim nIdDistinta As Long = 0
                    If (oCurrentRowParent.Cells("IDDISTINTA_NEW").Value IsNot Nothing) Then
                        nIdDistinta = oCurrentRowParent.Cells("IDDISTINTA_NEW").Value
                    End If

                    ' A new bill-of-materials object replaces the article's current one, and its
                    ' components are rebuilt entirely from the grid rows.
                    Dim oDistintaBase As New ClassiArticolo.ClassiArticoli.clsDistintaBase(Me.Connection, oArticoloBase.IdArticolo, 0)
                    oArticoloBase.DistintaBase = oDistintaBase
                    oArticoloBase.DistintaBase.Componenti.Clear()

                    Dim nProgComp As Long = 0

                    '--- Nella GUI passo la DistintaBase di ARTIBASE
                    For Each oRowGrid As DataGridViewRow In dgvDiba.Rows
                        ' A row is saved only if it has an article, a unit scale and a quantity.
                        If (oRowGrid.Cells("ARTICOLO").Value IsNot Nothing) AndAlso (oRowGrid.Cells("SCALA_UDM").Value IsNot Nothing) AndAlso (oRowGrid.Cells("QTA").Value IsNot Nothing) Then
                            Dim oArticoloGrid As ClassiArticolo.ClassiArticoli.clsArticolo = oRowGrid.Cells("ARTICOLO").Value
                            Dim oScalaUdmGrid As ClassiArticolo.ClassiArticoli.clsScalaUDM = oRowGrid.Cells("SCALA_UDM").Value
                            Dim nQta As Decimal = oRowGrid.Cells("QTA").Value

                            ' Components are numbered 1, 2, 3 and so on, in the grid's current row
                            ' order, counting only the rows that are saved.
                            nProgComp += 1
                            Dim oRigaDistinta As New ClassiArticolo.ClassiArticoli.clsRigaDistintaBase(Me.Connection, 0, oArticoloBase.IdArticolo, 0, oArticoloGrid.IdArticolo, 0, oScalaUdmGrid.IdUdm, oScalaUdmGrid.ScalaUdm, nQta, Documento.DataIns, Nothing, nProgComp)
                            oRigaDistinta.IdArticoloPadre = oArticoloBase.IdArticolo
                            ' Each component is added under a key built from its RigaDistinta
                            ' value.
                            oArticoloBase.DistintaBase.Componenti.Add(oRigaDistinta, oRigaDistinta.RigaDistinta.ToString, Nothing, Nothing)
                        End If
                    Next

                    ' After the first save, the list is reloaded and the new IdDistinta is stored
                    ' on the parent row, so the next confirm on the same row takes the update
                    ' branch.
                    If (nIdDistinta = 0) Then
                        If oArticoloBase.DistintaBase.SaveDistintaBase(Documento.DataIns, Nothing, Nothing) Then
                            oArticoloBase.LoadDistintaBase(0)
                            oCurrentRowParent.Cells("IDDISTINTA_NEW").Value = oArticoloBase.DistintaBase.IdDistinta
                        End If
                    Else
                        ' The update result is not checked, and the list is always reloaded
                        ' afterwards.
                        oArticoloBase.DistintaBase.UpdateDistintaBase(Nothing)
                        oArticoloBase.LoadDistintaBase(0)
                    End If

                    ' The panel closes only after a save attempt. After a refused validation it
                    ' stays open so the user can correct the rows.
                    HideDistintaBase()
                End If
            Else
                HideDistintaBase()
            End If


        Catch ex As Exception
            Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        Finally
            ' The wait cursor is restored whether the method succeeds or fails.
            Me.UseWaitCursor = False
        End Try
    End Sub

    '---------------------------------------------------------------------------
    Private Sub btnAbbandonaDiba_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbbandonaDiba.Click
        ' Closes the panel, and HideDistintaBase drops all unconfirmed component edits.
        HideDistintaBase()
    End Sub

    '-------------------------------------------------------------------------------------------------------------
    Private ReadOnly Property GetIdTipoListinoDocumento() As Long
        Get
            ' Returns 1 for document types 22 and 38, and 0 for any other type; for example, type
            ' 38 gives 1 and type 5 gives 0.
            If (Documento.TipoDocumento.IdTipoDocumento = 22) OrElse (Documento.TipoDocumento.IdTipoDocumento = 38) Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

#End Region
    '-------------------------------------------------------------------------------------------------------------

End Class
