' Lays out the inventory grid and builds one pre-filled row per article and stock category for it.
' InitGrid must run first: it wipes dgvInventario and adds 22 columns in a fixed order. CreateRow
' returns a detached row whose 22 cells are added in that same order, so columns and cells are
' matched purely by position. Several columns are hidden when a general property read through
' oClientPc equals DISABILITATO, and CreateRow reads another such property to decide whether the
' counted quantity starts at the current stock or at zero. CreateRow also loads the article's
' price lists, fills costs, totals and differences, and caches stock categories in
' oListCatGiacenza. On cost problems it sets lErrorLoadinArticoli and disables btnOK and the grid.
Imports Priradex.Data

Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase

#Region "Proprieta"

#End Region


#Region "InitGrid"
    ''' <summary>
    ''' Rebuilds the column set from scratch, so calling it again drops every existing row and
    ''' column. The column order here is the cell order CreateRow relies on, so adding, removing or
    ''' moving a column means changing CreateRow in exactly the same way.
    ''' </summary>
    Private Sub InitGrid()

        dgvInventario.RowHeadersVisible = False
        dgvInventario.ColumnHeadersVisible = True

        ' Columns come only from the code below and are never inferred from a data source.
        dgvInventario.AutoGenerateColumns = False
        dgvInventario.Rows.Clear()
        dgvInventario.Columns.Clear()

        Dim oColumn As DataGridViewColumn
        ' One centred template cell is handed to every column constructor below; per-cell styles
        ' set in CreateRow override this alignment for text and number cells.
        Dim oCell As New DataGridViewTextBoxCell
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


        ' Column 0 holds the article object itself. It is hidden and frozen at the minimum width,
        ' so it carries the object alongside the row without taking space.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "ARTICOLO"
        oColumn.HeaderText = ""
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = False
        oColumn.Width = oColumn.MinimumWidth
        oColumn.Frozen = True
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "DESCRIZIONE"
        oColumn.HeaderText = "Articolo"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        oColumn.Width = 265
        dgvInventario.Columns.Add(oColumn)

        ' Stock category description, filled by CreateRow from the oListCatGiacenza cache.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "DESCR_GIACENZA"
        oColumn.HeaderText = "Magazzino"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        oColumn.Width = 265
        dgvInventario.Columns.Add(oColumn)

        ' Current stock as passed to CreateRow, shown with six decimals.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "GIACENZA"
        oColumn.HeaderText = "Q.tà Attuale"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        oColumn.Width = 120
        dgvInventario.Columns.Add(oColumn)

        ' Hidden column holding the article's unit scale object; the visible U.M. column next to
        ' it shows only that object's Sigla.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "SCALA_UDM"
        oColumn.HeaderText = ""
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = False
        oColumn.Width = oColumn.MinimumWidth
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "SIGLA_UDM"
        oColumn.HeaderText = "U.M."
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        oColumn.Width = 44
        dgvInventario.Columns.Add(oColumn)

        ' Counted quantity; CreateRow seeds it with the current stock or with zero, depending on
        ' INVENTARIO_PROPONI_QTA_ATTESA.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "GIACENZA_NEW"
        oColumn.HeaderText = "Nuova Q.tà"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        oColumn.Width = 120
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "QTA_MOV"
        oColumn.HeaderText = "Movimento"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        ' The column is hidden only when a client with ClientID above zero reports DISABILITATO. A
        ' missing client, a zero ID, any other value or an exception from the lookup all leave it
        ' visible, and the ABILITATO default means an unset property shows it. The cost and total
        ' columns below repeat this rule with their own keys.
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_MOVIMENTO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 120
        dgvInventario.Columns.Add(oColumn)

        ' Unit gross cost. Its header wraps onto two lines at width 100, and CreateRow sets the
        ' number format per cell from the price list rounding.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "COSTO_NEW"
        oColumn.HeaderText = "Costo Lordo Unitario"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "IMPONIBILE_NEW"
        oColumn.HeaderText = "Costo Netto Unitario"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_IMPONIBILE", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)

        ' The next five columns are hidden carriers for rounding digits, price, supplier, VAT and
        ' currency values that CreateRow stores but the grid never shows, so they get no header or
        ' width.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "ARROTONDAMENTO"
        oColumn.Visible = False
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "IDPREZZO"
        oColumn.Visible = False
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "IDFORNITORE"
        oColumn.Visible = False
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "IDIVA"
        oColumn.Visible = False
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "IDVALUTA"
        oColumn.Visible = False
        dgvInventario.Columns.Add(oColumn)

        ' Hidden stock category ID, paired with the visible description in column 2.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "IDCAT_GIACENZA"
        oColumn.HeaderText = ""
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = False
        oColumn.Width = oColumn.MinimumWidth
        dgvInventario.Columns.Add(oColumn)

        ' Counted totals: CreateRow fills this column with the new quantity times the unit gross
        ' cost, and each of the six total columns has its own DISABILITATO switch.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "TOT_LORDO"
        oColumn.HeaderText = "Costo Lordo Contato"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTLORDO_RIGA", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "TOT_NETTO"
        oColumn.HeaderText = "Costo Netto Contato"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTNETTO_RIGA", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)

        ' Expected totals are based on the current stock instead of the counted quantity.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "TOT_LORDO_ATTESO"
        oColumn.HeaderText = "Costo Lordo Atteso"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTLORDO_RIGA_ATTESO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "TOT_NETTO_ATTESO"
        oColumn.HeaderText = "Costo Netto Atteso"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTNETTO_RIGA_ATTESO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)

        ' Differences are counted minus expected, so a shortfall shows as a negative amount.
        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "TOT_LORDO_DIFF"
        oColumn.HeaderText = "Diff. Costo Lordo"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTLORDO_RIGA_DIFF", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)

        oColumn = New DataGridViewColumn(oCell)
        oColumn.DataPropertyName = "TOT_NETTO_DIFF"
        oColumn.HeaderText = "Diff. Costo Netto"
        oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColumn.Visible = True
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTNETTO_RIGA_DIFF", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            End If
        Catch ex As Exception
        End Try
        oColumn.Width = 100
        dgvInventario.Columns.Add(oColumn)
    End Sub
#End Region

#Region "Procedure e Funzioni"

    ''' <summary>
    ''' Builds a detached row for one article and stock category, using nQuantita as the current
    ''' stock, ready to be added to dgvInventario after InitGrid. It returns Nothing when the
    ''' article has no price list and price editing is off, or when loading its costs throws.
    ''' Callers must check for Nothing before adding the row.
    ''' </summary>
    Private Function CreateRow(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQuantita As Decimal, ByVal nIdCatGiacenza As Long) As DataGridViewRow
        Dim oCell As DataGridViewTextBoxCell
        Dim oRow As New DataGridViewRow
        ' Cleared by any cost problem below; if it is False at the end, the whole row is
        ' discarded.
        Dim lValid As Boolean = True

        oCell = New DataGridViewTextBoxCell
        ' The article object itself goes into the hidden first column.
        oCell.Value = oArticolo
        oRow.Cells.Add(oCell) 'Articolo

        oCell = New DataGridViewTextBoxCell
        'Valuto la descrizione dell'articolo con le proprieta del articoli
        If oArticolo.GetDescAllProprietaArticoli().Trim() <> "" Then
            oCell.Value = oArticolo.Nome & " " & oArticolo.GetDescAllProprietaArticoli().Trim()
        Else
            oCell.Value = oArticolo.Descr
        End If

        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oRow.Cells.Add(oCell) 'Descrizione Articolo

        oCell = New DataGridViewTextBoxCell
        ' Each stock category is loaded through Connection only the first time its ID appears,
        ' then reused from oListCatGiacenza for every later row.
        If oListCatGiacenza.ContainsKey(nIdCatGiacenza) = False Then
            oListCatGiacenza.Add(nIdCatGiacenza, New ClassiArticolo.ClassiArticoli.clsCategoriaGiacenza(nIdCatGiacenza, Connection))
        End If
        oCell.Value = CType(oListCatGiacenza.Item(nIdCatGiacenza), ClassiArticolo.ClassiArticoli.clsCategoriaGiacenza).Descr
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oRow.Cells.Add(oCell) 'Descrizione Categoria Giacenza

        oCell = New DataGridViewTextBoxCell
        oCell.Value = nQuantita
        oCell.Style.Format = "#,##0.000000"
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell) 'Giacenza

        oCell = New DataGridViewTextBoxCell
        ' The scale object goes in the hidden column and its Sigla in the visible one.
        oCell.Value = oArticolo.ScalaUdm
        oRow.Cells.Add(oCell) 'ID Scala udm

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oArticolo.ScalaUdm.Sigla
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oRow.Cells.Add(oCell) 'Sigla UDM

        oCell = New DataGridViewTextBoxCell
        oCell.Value = nQuantita

        ' By default the counted quantity is proposed equal to the current stock. Only a
        ' DISABILITATO value for INVENTARIO_PROPONI_QTA_ATTESA, read under the same client checks
        ' as in InitGrid, starts it at zero; a failing lookup keeps the proposal.
        Dim nGiacenzaNew As Decimal = nQuantita
        Try
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 Then
                If oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA", "ABILITATO") = "DISABILITATO" Then
                    oCell.Value = Decimal.Parse("0")
                    nGiacenzaNew = 0
                End If
            End If
        Catch ex As Exception
        End Try

        oCell.Style.Format = "#,##0.000000"
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell) 'Giacenza new

        oCell = New DataGridViewTextBoxCell
        ' The movement is the absolute gap between stock and counted quantity. With the proposal
        ' on it starts at 0. With the proposal off, a stock of 12.5 gives 12.5 and a stock of -3
        ' gives 3.
        oCell.Value = Math.Abs(nQuantita - nGiacenzaNew)
        oCell.Style.Format = "#,##0.000000"
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell) 'Giacenza movimento inventario

        oCell = New DataGridViewTextBoxCell
        'Carico gli importi dell'articolo
        Dim nImportoLordoArticolo As Decimal = Decimal.Zero
        Dim nImportoNettoArticolo As Decimal = Decimal.Zero
        ' Defaults kept when no price list is found: two decimals, and zero IDs and costs.
        Dim nArrotondamentoPrezzo As Integer = 2
        Dim nIdPrezzo As Long = 0
        Dim nIdFornitore As Long = 0
        Dim nIdIva As Long = 0
        Dim sSiglaValuta As String = ""

        Dim oListinoMag As ClassiArticolo.ClassiArticoli.clsListino = Nothing
        Try
            ' The connection must be set on the article before its price lists are loaded.
            oArticolo.Connection = Connection
            oArticolo.LoadListiniArticolo(True)

            ' A price list is searched for only when a supplier ID above zero comes back.
            ' sSiglaValuta is passed into that search, and whatever it holds afterwards ends up in
            ' the currency cell.
            nIdFornitore = SelezionaFornitoreArticolo(oArticolo)
            If nIdFornitore > 0 Then
                oListinoMag = SelezionaListinoArticoloFornitore(oArticolo, nIdFornitore, sSiglaValuta)
            End If
            If Not oListinoMag Is Nothing Then
                nIdPrezzo = oListinoMag.IdPrezzo
                nArrotondamentoPrezzo = oListinoMag.Arrotondamento
                nIdIva = oListinoMag.Iva.IdIva
                nImportoLordoArticolo = oListinoMag.Lordo
                nImportoNettoArticolo = oListinoMag.Netto
            ElseIf Not lEditPrezzi Then
                lValid = False
                If ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Articolo " & oArticolo.Descr & " senza costo alla data dell'Inventario." & vbCrLf & "Procedere Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then
                    lErrorLoadinArticoli = True
                    btnOK.Enabled = False
                    dgvInventario.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' Any exception while loading costs zeroes them, discards the row, flags the load as
            ' failed, locks OK and the grid, and shows the exception text.
            nImportoLordoArticolo = Decimal.Zero
            nImportoNettoArticolo = Decimal.Zero
            lValid = False
            lErrorLoadinArticoli = True
            btnOK.Enabled = False
            dgvInventario.Enabled = False
            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Errore nel caricamento dei costi dell'articolo " & oArticolo.Descr & "." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

        ' A zero gross cost forces the net cost to zero as well, so a row never shows a net value
        ' without a gross one.
        If nImportoLordoArticolo = 0 Then
            nImportoLordoArticolo = Decimal.Zero
            nImportoNettoArticolo = Decimal.Zero
        End If

        oCell.Value = nImportoLordoArticolo
        ' The decimal count comes from the price list rounding: 2 gives "#,##0.00" and 4 gives
        ' "#,##0.0000". PadRight never shortens a string, so 0 and 1 both give one decimal,
        ' "#,##0.0".
        oCell.Style.Format = "#,##0." & "0".PadRight(nArrotondamentoPrezzo, "0"c).Trim
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell) 'Costo Lordo

        oCell = New DataGridViewTextBoxCell
        ' Net unit cost gets no per-cell format or alignment, so it shows with the column
        ' template's centred style.
        oCell.Value = nImportoNettoArticolo
        oRow.Cells.Add(oCell) 'Costo Netto

        oCell = New DataGridViewTextBoxCell
        oCell.Value = nArrotondamentoPrezzo
        oRow.Cells.Add(oCell) 'Arrotondamento

        oCell = New DataGridViewTextBoxCell
        oCell.Value = nIdPrezzo
        oRow.Cells.Add(oCell) 'ID Prezzo

        oCell = New DataGridViewTextBoxCell
        oCell.Value = nIdFornitore
        oRow.Cells.Add(oCell) 'ID Fornitore

        oCell = New DataGridViewTextBoxCell
        oCell.Value = nIdIva
        oRow.Cells.Add(oCell) 'ID IVA

        oCell = New DataGridViewTextBoxCell
        ' The currency text goes into the column bound to IDVALUTA.
        oCell.Value = sSiglaValuta
        oRow.Cells.Add(oCell) 'Sigla Valuta

        oCell = New DataGridViewTextBoxCell
        oCell.Value = nIdCatGiacenza
        oRow.Cells.Add(oCell) 'ID Categoria Giacenza

        oCell = New DataGridViewTextBoxCell
        ' Counted totals multiply the counted quantity by each unit cost: 8 units at 2.50 gross
        ' give 20.00.
        oCell.Value = Decimal.Multiply(nGiacenzaNew, nImportoLordoArticolo) 'Lordo Inventariato
        oCell.Style.Format = "#,##0." & "0".PadRight(nArrotondamentoPrezzo, "0"c).Trim
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell) ' Lordo Inventariato

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Decimal.Multiply(nGiacenzaNew, nImportoNettoArticolo) 'Netto Inventariato
        oCell.Style.Format = "#,##0." & "0".PadRight(nArrotondamentoPrezzo, "0"c).Trim
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell) ' Netto Inventariato

        oCell = New DataGridViewTextBoxCell

        oCell.Style.Format = "#,##0." & "0".PadRight(nArrotondamentoPrezzo, "0"c).Trim
        ' Expected totals use the current stock instead: 10 units at 2.50 give 25.00.
        oCell.Value = Decimal.Multiply(nQuantita, nImportoLordoArticolo) 'Lordo Precedente
        oRow.Cells.Add(oCell) ' Lordo Precedente

        oCell = New DataGridViewTextBoxCell

        oCell.Style.Format = "#,##0." & "0".PadRight(nArrotondamentoPrezzo, "0"c).Trim
        oCell.Value = Decimal.Multiply(nQuantita, nImportoNettoArticolo) 'Netto Precedente
        oRow.Cells.Add(oCell) ' Netto Precedente

        oCell = New DataGridViewTextBoxCell
        oCell.Style.Format = "#,##0." & "0".PadRight(nArrotondamentoPrezzo, "0"c).Trim
        ' The difference is counted minus expected, recomputed from the same products. With the
        ' figures above, 20.00 - 25.00 = -5.00; with the proposal on, both quantities match, so
        ' the difference starts at zero.
        oCell.Value = Decimal.Subtract(Decimal.Multiply(nGiacenzaNew, nImportoLordoArticolo), Decimal.Multiply(nQuantita, nImportoLordoArticolo))  'Lordo differenze Inventario
        oRow.Cells.Add(oCell) ' Differenza Lordo

        oCell = New DataGridViewTextBoxCell
        oCell.Style.Format = "#,##0." & "0".PadRight(nArrotondamentoPrezzo, "0"c).Trim
        oCell.Value = Decimal.Subtract(Decimal.Multiply(nGiacenzaNew, nImportoNettoArticolo), Decimal.Multiply(nQuantita, nImportoNettoArticolo))   'Netto differenze Inventario
        oRow.Cells.Add(oCell) ' Differenza Netto

        ' Any cost problem recorded in lValid drops the built row, and all the cells above are
        ' thrown away.
        If lValid = False Then
            oRow = Nothing
        End If

        Return oRow

    End Function

#End Region

End Class
