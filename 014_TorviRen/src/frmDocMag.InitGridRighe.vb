' Builds and resets the document-lines grid dgvDoc. InitGridRighe loads the saved column settings,
' recreates the visible columns in a fixed order and applies those settings to them, then appends
' hidden key columns, adds one placeholder row and hands over to InitGridDiba. GetNewEmptyRow
' makes a row with one default-valued cell per dgvDoc column. GetLastEmptyRow marks such a row as
' the trailing "nuovo" row, and ConvertLastRowToNewRow blanks its text cells again. Both locate
' cells by name through GetColIndex, which looks in dgvDoc or dgvDiba depending on
' oCurrentGridEdit.
Imports ZendaVia
Imports ClassiAnagrafica
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports MelnoTia
Imports ClassiMagazzino
Imports daReport
Imports CyreRix

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase

#Region "INIT di GUI"
    ''' <summary>
    ''' Rebuilds dgvDoc from scratch, so it can run again on a grid that already has data.
    ''' LoadConfigColonne must run first because the settings loop below reads oListaColonne. The
    ''' placeholder row can only be added once every column exists, since GetNewEmptyRow creates
    ''' exactly one cell per column present at that moment.
    ''' </summary>
    Private Sub InitGridRighe()
        'Carica configurazione colonne
        LoadConfigColonne()

        ' Rows are cleared before columns, leaving no rows whose cells belong to columns that are
        ' about to be removed.
        dgvDoc.Rows.Clear()
        dgvDoc.Columns.Clear()
        'INIZIALIZZO COLONNE GRIGLIA BODY
        Dim oCol As DataGridViewTextBoxColumn
        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "CODICE"
        oCol.Visible = True
        oCol.HeaderText = "Codice"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "BAR_CODE"
        oCol.Visible = True
        oCol.HeaderText = "BARCODE"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "CODICE_FORNITORE"
        oCol.Visible = True
        oCol.HeaderText = "Codice Fornitore"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "CODICE_CATALOGO"
        oCol.Visible = True
        oCol.HeaderText = "Codice Catalogo"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "BAR_CODE_FORNITORE"
        oCol.Visible = True
        oCol.HeaderText = "BARCODE Fornitore"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "DESCRIZIONE"
        oCol.Visible = True
        oCol.HeaderText = "Prodotto"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "SIGLA_UDM"
        oCol.Visible = True
        oCol.HeaderText = "U.M."
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "PREZZO_LORDO"
        oCol.Visible = True
        oCol.HeaderText = "Prezzo Unitario Lordo"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The decimal part of the format has nArrotondamentoACQ zeros. For example, 3 gives "000"
        ' and the format "###,###,##0.000". PadRight never shortens the string, so 0 or 1 still
        ' gives one decimal place ("###,###,##0.0").
        oCol.CellTemplate.Style.Format = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "PREZZO_NETTO"
        oCol.Visible = True
        oCol.HeaderText = "Prezzo Unitario Netto"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Format = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "DESC_IVA"
        oCol.Visible = True
        oCol.HeaderText = "IVA"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oCol.Resizable = DataGridViewTriState.True
        ' AutoSizeMode is None, so this width is kept as set. It is nMaxSizeIva plus two scrollbar
        ' widths. For example, 80 with a 17-pixel scrollbar gives 114. A saved width greater than
        ' zero replaces it below.
        oCol.Width = (nMaxSizeIva + SystemInformation.VerticalScrollBarWidth * 2)
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "PRC_SCONTO1"
        oCol.Visible = True
        oCol.HeaderText = "% Sconto 1"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "PRC_SCONTO2"
        oCol.Visible = True
        oCol.HeaderText = "% Sconto 2"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "QTA"
        oCol.Visible = True
        oCol.HeaderText = "Q.tà"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Quantities display with no decimals. The format only affects display, so a fractional
        ' decimal value is shown rounded but is stored unchanged.
        oCol.CellTemplate.Style.Format = "###,###,##0"
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "NUM_CONFEZIONI"
        oCol.Visible = True
        oCol.HeaderText = "N. Confez."
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The number of packages uses the same decimal count as the price and total columns, not
        ' the whole-number format of QTA.
        oCol.CellTemplate.Style.Format = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "TOT_LORDO"
        oCol.Visible = True
        oCol.HeaderText = "Totale Lordo"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Format = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "TOT_NETTO"
        oCol.Visible = True
        oCol.HeaderText = "Totale Netto"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Format = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "TOT_LORDO_SCONTATO"
        oCol.Visible = True
        oCol.HeaderText = "Totale Lordo Scontato"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Format = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "TOT_NETTO_SCONTATO"
        oCol.Visible = True
        oCol.HeaderText = "Totale Netto Scontato"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.CellTemplate.Style.Format = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        'Applica la configurazione salvata delle colonne
        For Each oCol In dgvDoc.Columns
            ' Every column created so far is visible, so each one whose Name is a key in
            ' oListaColonne gets its saved visibility, header, position and width. Columns with no
            ' saved entry keep the defaults set above. Setting DisplayIndex moves the other
            ' columns' display positions to make room.
            If oCol.Visible AndAlso oListaColonne.ContainsKey(oCol.Name) Then
                Dim oColConfig As clsItemColonna = oListaColonne.Item(oCol.Name)
                'Setta proprieta visibilita colonna
                oCol.Visible = oColConfig.Visible
                'Setta HeaderText
                oCol.HeaderText = oColConfig.Desc
                'Setta proprieta index della colonna
                oCol.DisplayIndex = oColConfig.Index
                ' A saved width of 0 or less counts as unset and keeps the width assigned above,
                ' such as the computed one for DESC_IVA.
                If oColConfig.Width > 0 Then oCol.Width = oColConfig.Width
            End If
        Next

        'Invisibili
        oCol = New DataGridViewTextBoxColumn
        ' The hidden columns are added after the settings loop, so saved configuration never
        ' changes them. They hold row identifiers and related values that GetNewEmptyRow
        ' initialises.
        oCol.Name = "IDVEND"
        oCol.Visible = False
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "IDVEND_PREC"
        oCol.Visible = False
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "ARTICOLO"
        oCol.Visible = False
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "SCALA_UDM"
        oCol.Visible = False
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "LISTINO"
        oCol.Visible = False
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "IVA"
        oCol.Visible = False
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "IDDISTINTA_NEW"
        oCol.Visible = False
        dgvDoc.Columns.Add(oCol)
        oCol = Nothing
        dgvDoc.Enabled = True

        'Inserisco per forza la riga vuota
        dgvDoc.Rows.Add(GetLastEmptyRow)
        ' Adding the row can leave a cell selected, so the selection is cleared and the grid
        ' starts with nothing selected.
        dgvDoc.ClearSelection()


        ' The detail grid is initialised only after dgvDoc is complete.
        InitGridDiba()

    End Sub

    ''' <summary>
    ''' Has no As clause, so it returns Object holding an Integer. Looks the name up in dgvDoc or
    ''' dgvDiba according to oCurrentGridEdit, and uses dgvDoc when that is Nothing. Returns -1 if
    ''' oCurrentGridEdit is some other object. An unknown name makes the by-name lookup return
    ''' Nothing, and reading .Index then throws. That exception is swallowed, so the result is also
    ''' -1.
    ''' </summary>
    Private Function GetColIndex(ByVal ColumnName As String)
        Dim sIdx As Integer = -1
        Try
            If Not oCurrentGridEdit Is Nothing Then

                If oCurrentGridEdit.Equals(dgvDoc) Then
                    sIdx = dgvDoc.Columns(ColumnName).Index
                ElseIf oCurrentGridEdit.Equals(dgvDiba) Then
                    sIdx = dgvDiba.Columns(ColumnName).Index
                End If
            Else
                'Prelevo da dgvDoc
                sIdx = dgvDoc.Columns(ColumnName).Index
            End If
        Catch ex As Exception
            'NOP
        End Try
        ' Callers that use the result as a cell position get an out-of-range error when it is -1.
        Return sIdx
    End Function

    ''' <summary>
    ''' Builds a detached row whose cells follow dgvDoc.Columns in order, so a cell's position
    ''' equals its column's Index. The row height comes from GetHeightRows. Each cell's Style is
    ''' taken from its column's CellTemplate so alignment and number formats match the column. A
    ''' column named in no Case still gets a cell, with no value and the default style.
    ''' </summary>
    Private Function GetNewEmptyRow() As DataGridViewRow
        Dim oNewRowDoc As New DataGridViewRow
        Dim oNewCell As DataGridViewTextBoxCell

        oNewRowDoc.Height = GetHeightRows()
        For Each ocol As DataGridViewColumn In dgvDoc.Columns
            oNewCell = New DataGridViewTextBoxCell
            Select Case ocol.Name
                Case "IDVEND", "IDVEND_PREC", "IDDISTINTA_NEW"
                    ' Identifier cells start as Long 0, not Nothing, so they are never empty for
                    ' code that reads them as numbers.
                    oNewCell.Value = CLng("0")
                    oNewCell.Style = ocol.CellTemplate.Style
                Case "ARTICOLO", "SCALA_UDM", "LISTINO", "IVA"
                    ' Reference cells start empty (Nothing), not zero.
                    oNewCell.Value = Nothing
                    oNewCell.Style = ocol.CellTemplate.Style
                Case "CODICE", "BAR_CODE", "CODICE_FORNITORE", "BAR_CODE_FORNITORE", "CODICE_CATALOGO"
                    oNewCell.Value = ""
                    oNewCell.Style = ocol.CellTemplate.Style
                Case "DESCRIZIONE"
                    oNewCell.Value = ""
                    oNewCell.Style = ocol.CellTemplate.Style
                    ' Descriptions wrap inside the cell, which works together with the header wrap
                    ' set on the columns.
                    oNewCell.Style.WrapMode = DataGridViewTriState.True

                Case "SIGLA_UDM", "DESC_IVA"
                    oNewCell.Value = ""
                    oNewCell.Style = ocol.CellTemplate.Style
                Case "QTA", "NUM_CONFEZIONI"
                    ' Quantity cells start as Decimal 0, so the numeric formats apply as soon as
                    ' the row is shown.
                    oNewCell.Value = CDec("0")
                    oNewCell.Style = ocol.CellTemplate.Style
                Case "PREZZO_LORDO", "PREZZO_NETTO", "PRC_SCONTO1", "PRC_SCONTO2", "TOT_LORDO", "TOT_LORDO_SCONTATO", "TOT_NETTO", "TOT_NETTO_SCONTATO"
                    oNewCell.Value = CDec("0")
                    oNewCell.Style = ocol.CellTemplate.Style
            End Select
            oNewRowDoc.Cells.Add(oNewCell)
        Next
        Return oNewRowDoc
    End Function

    ''' <summary>
    ''' Starts from GetNewEmptyRow, so every column has a cell. It then sets IDVEND to the Integer
    ''' -1 instead of Long 0 and writes "nuovo" into the five code columns and the description. Cell
    ''' positions come from GetColIndex, so they match dgvDoc only while oCurrentGridEdit is Nothing
    ''' or dgvDoc.
    ''' </summary>
    Private Function GetLastEmptyRow() As DataGridViewRow
        Dim oLastRoWDoc As DataGridViewRow = GetNewEmptyRow()
        oLastRoWDoc.Cells.Item(GetColIndex("IDVEND")).Value = -1
        oLastRoWDoc.Cells.Item(GetColIndex("CODICE")).Value = "nuovo"
        oLastRoWDoc.Cells.Item(GetColIndex("BAR_CODE")).Value = "nuovo"
        oLastRoWDoc.Cells.Item(GetColIndex("CODICE_FORNITORE")).Value = "nuovo"
        oLastRoWDoc.Cells.Item(GetColIndex("BAR_CODE_FORNITORE")).Value = "nuovo"
        oLastRoWDoc.Cells.Item(GetColIndex("CODICE_CATALOGO")).Value = "nuovo"
        oLastRoWDoc.Cells.Item(GetColIndex("DESCRIZIONE")).Value = "nuovo"
        Return oLastRoWDoc
    End Function

    ''' <summary>
    ''' Undoes only the text part of GetLastEmptyRow. The six "nuovo" cells return to "", as in
    ''' GetNewEmptyRow, while IDVEND keeps whatever value it already holds and all other cells are
    ''' untouched. For example, a row from GetLastEmptyRow still has IDVEND -1 afterwards.
    ''' </summary>
    Private Sub ConvertLastRowToNewRow(ByVal oRow As DataGridViewRow)
        oRow.Cells.Item(GetColIndex("CODICE")).Value = ""
        oRow.Cells.Item(GetColIndex("BAR_CODE")).Value = ""
        oRow.Cells.Item(GetColIndex("CODICE_FORNITORE")).Value = ""
        oRow.Cells.Item(GetColIndex("BAR_CODE_FORNITORE")).Value = ""
        oRow.Cells.Item(GetColIndex("CODICE_CATALOGO")).Value = ""
        oRow.Cells.Item(GetColIndex("DESCRIZIONE")).Value = ""
    End Sub
#End Region
End Class
