' Provides in-place editing of document rows: an article combo, a unit-of-measure combo, and
' quantity and price editors are laid over the selected row's cells in dgvROWS and kept in step
' with the objects stored in that row's cells. SetEdit loads a row into the editors while they are
' disabled, OpenEdit positions, enables and focuses them according to the document type and the
' row's listino, and CloseEdit hides them all. The editors' change handlers write back into
' SelectedRow and recompute the row amount through CalcolaTotaliRiga, which reads the editors
' rather than the cells. Enter and Up keys move focus forward and back across the editors and on
' to neighbouring rows through EditNextRow and EditPreviusRow. The change handlers shown act only
' while their control is Enabled, so loading values programmatically into disabled controls does
' not write back or recalculate. InitGridTotali separately rebuilds the column layout of the
' totals grid.
Imports ClassiInterfaccia
Imports ClassiAnagrafica
Imports ClassiArticolo

Partial Public Class frmDocMagazzino
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Loads the row's ARTICOLO, SCALA_UDM, LISTINO, QTA and PREZZO values into the editors without
    ''' making them editable; OpenEdit calls it first and then decides which editors to enable and
    ''' show.
    ''' </summary>
    Private Sub SetEdit(ByVal Row As System.Windows.Forms.DataGridViewRow)
        ' Every editor is disabled before any value is assigned, so the SelectedValueChanged and
        ' TextChanged handlers, which all test Enabled, ignore the programmatic changes below
        ' instead of writing them back into the row or recalculating totals.
        Me.cmbARTICOLO.Enabled = False
        Me.btnArticolo.Enabled = False
        CloseSearchArticolo()
        Me.cmbUDM.Enabled = False
        Me.txtQta.Enabled = False
        Me.txtPrezzo.Enabled = False

        If Not Row Is Nothing Then
            Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
            Dim oScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing

            ' Each cell object is read only when present; a missing value leaves the local at
            ' Nothing, and the branches below then clear or skip the matching editor.
            If Not Row.Cells("ARTICOLO").Value Is Nothing Then
                oArticolo = Row.Cells("ARTICOLO").Value
            End If

            If Not Row.Cells("SCALA_UDM").Value Is Nothing Then
                oScalaUDM = Row.Cells("SCALA_UDM").Value
            End If

            If Not Row.Cells("LISTINO").Value Is Nothing Then
                oListino = Row.Cells("LISTINO").Value
            End If

            Me.txtQta.Mask = "###,###,##0.000000"
            Me.txtQta.Number = Row.Cells("QTA").Value
            Me.txtPrezzo.Mask = "###,###,##0.00"
            ' The price mask shows as many decimals as the listino's Arrotondamento, falling back
            ' to the purchase listino type when the row has no listino. Example: Arrotondamento 3
            ' gives "000" and the mask "###,###,##0.000"; a value of 0 or 1 still gives a single
            ' "0", because PadRight never shortens the string.
            If Not oListino Is Nothing Then
                Me.txtPrezzo.Mask = "###,###,##0." & "0".PadRight(CInt(oListino.Arrotondamento), "0"c)
            Else
                Me.txtPrezzo.Mask = "###,###,##0." & "0".PadRight(CInt(Me.oTipoListinoAcquisto.Arrotondamento), "0"c)
            End If
            Me.txtPrezzo.Number = Row.Cells("PREZZO").Value

            If Not oArticolo Is Nothing Then
                ' The unit combo is filled for this article before the UDM matching below, so that
                ' match runs over this article's units.
                InitComboUDMArticolo(oArticolo)
                ' The combo item is chosen by matching its Id to IdArticolo; if no item matches,
                ' the selection is left as it was.
                For Each oItemARticolo As clsItemComboStandardBARCODE In Me.cmbARTICOLO.Items
                    If oItemARticolo.Id = oArticolo.IdArticolo Then
                        Me.cmbARTICOLO.SelectedItem = oItemARticolo
                        Exit For
                    End If
                Next
            Else
                Me.cmbARTICOLO.SelectedItem = Nothing
            End If

            If Not oScalaUDM Is Nothing Then
                For Each ItemUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM In Me.cmbUDM.Items
                    ' A unit matches only when both IdUdm and ScalaUdm agree, so the same unit at
                    ' two different scales is treated as two different entries.
                    If ItemUDM.IdUdm = oScalaUDM.IdUdm AndAlso ItemUDM.ScalaUdm = oScalaUDM.ScalaUdm Then
                        Me.cmbUDM.SelectedItem = ItemUDM
                        Exit For
                    End If
                Next
            Else
                Me.cmbUDM.SelectedItem = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables and hides every overlay editor; EditNextRow and EditPreviusRow call it before
    ''' opening another row so no editor stays over the previous one.
    ''' </summary>
    Private Sub CloseEdit()
        Me.cmbARTICOLO.Enabled = False
        Me.btnArticolo.Enabled = False
        CloseSearchArticolo()
        Me.cmbUDM.Enabled = False
        Me.txtQta.Enabled = False
        Me.txtPrezzo.Enabled = False

        Me.cmbARTICOLO.Visible = False
        Me.btnArticolo.Visible = False
        Me.cmbUDM.Visible = False
        Me.txtQta.Visible = False
        Me.txtPrezzo.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the index of the column with the given Name, scanning every column; when no column
    ''' matches, the result is 0.
    ''' </summary>
    Private Function GetColumnIndex(ByVal Name As String) As Integer
        Dim i As Integer = 0

        For Each oColumn As DataGridViewColumn In dgvROWS.Columns
            If oColumn.Name = Name Then
                i = oColumn.Index
            End If
        Next

        Return i
    End Function

    ''' <summary>
    ''' Screen position of a cell found by column name. A column index of 0, which is also what
    ''' GetColumnIndex returns for a missing name, yields the point (0,0) instead of a computed
    ''' location.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal DataPropertyName As String) As Point
        Dim nCol As Integer = GetColumnIndex(DataPropertyName)
        Dim ptCell As New Point(0, 0)

        If nCol > 0 Then
            ptCell = GetLocationCell(nRow, nCol)
        End If

        Return ptCell
    End Function

    ''' <summary>
    ''' Computes the top-left point of cell (nRow, nCol) in the coordinate space of the grid's
    ''' container by adding the grid's Left/Top to offsets summed from displayed columns and rows,
    ''' so the overlay editors land on the visible cell.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal nCol As Integer) As Point
        Dim x As Single
        Dim y As Single
        Dim dx As Single
        Dim dy As Single

        ' The horizontal offset starts with the target column's divider width. Vertically it
        ' starts below the column headers plus the first row's divider, which requires the grid to
        ' hold at least one row.
        dx = Me.dgvROWS.Columns(nCol).DividerWidth
        dy = Me.dgvROWS.ColumnHeadersHeight + Me.dgvROWS.Rows(0).DividerHeight

        ' Only columns before nCol that are currently displayed add their width and divider, so
        ' columns scrolled off to the left do not push the editor out of view.
        For i As Integer = 0 To nCol
            If i < nCol AndAlso Me.dgvROWS.Columns(i).Displayed Then
                dx += Me.dgvROWS.Columns(i).Width + Me.dgvROWS.Columns(i).DividerWidth
            End If
        Next
        ' Removes the part of the first scrolled column that is hidden off the left edge, and
        ' takes the target's divider back out again. Example: columns of width 100 and 80 with
        ' zero dividers, and 30 pixels of the first one hidden, put column 2 at dx = 150.
        dx -= Me.dgvROWS.FirstDisplayedScrollingColumnHiddenWidth + Me.dgvROWS.Columns(nCol).DividerWidth

        ' Displayed rows above nRow add their height and divider; rows scrolled out of view
        ' contribute nothing.
        For i As Integer = 0 To nRow
            If i < nRow AndAlso Me.dgvROWS.Rows(i).Displayed Then
                dy += Me.dgvROWS.Rows(i).Height + Me.dgvROWS.Rows(i).DividerHeight
            End If
        Next

        ' The one-pixel nudge is applied only to x; y uses the grid's Top unchanged.
        Dim nPixel As Integer = 1

        x = nPixel + Me.dgvROWS.Left + dx
        y = Me.dgvROWS.Top + dy

        Return New Point(x, y)
    End Function

    ''' <summary>
    ''' Opens the overlay editors on a row and returns whether the row can be edited. A result of
    ''' False, returned when the row has no article or no listino, or when the quantity stays locked
    ''' for the stock-checked document types, makes EditNextRow and EditPreviusRow keep searching.
    ''' </summary>
    Private Function OpenEdit(ByVal Row As System.Windows.Forms.DataGridViewRow) As Boolean
        Dim bRet As Boolean = True

        SetEdit(Row)
        CloseSearchArticolo()

        ' Scrolls a hidden row into view before any location is computed, because GetLocationCell
        ' only counts rows that are displayed. A row above the view becomes the first visible row;
        ' one below becomes the last visible row. Example: index 20 with 10 rows fitting gives a
        ' first row of 11. Any exception thrown while setting the scroll index is caught and
        ' ignored.
        If Not Row.Displayed Then
            Try
                If Row.Index < Me.dgvROWS.FirstDisplayedScrollingRowIndex Then
                    Me.dgvROWS.FirstDisplayedScrollingRowIndex = Row.Index
                Else
                    Me.dgvROWS.FirstDisplayedScrollingRowIndex = Row.Index - Me.dgvROWS.DisplayedRowCount(False) + 1
                End If
            Catch ex As Exception
            End Try
        End If

        ' The article combo plus its button together fill the ARTICOLO_DESCR column width, with a
        ' one-pixel gap between them.
        Me.cmbARTICOLO.Location = GetLocationCell(Row.Index, "ARTICOLO_DESCR")
        Me.cmbARTICOLO.Width = Me.dgvROWS.Columns("ARTICOLO_DESCR").Width - Me.btnArticolo.Width - 1
        ' Only document types 22 and 38 allow the article and its unit to be chosen here; the
        ' later blocks repeat this test, and the last assignments decide the final Enabled and
        ' Visible state.
        If Me.Documento.TipoDocumento.IdTipoDocumento = 22 OrElse Me.Documento.TipoDocumento.IdTipoDocumento = 38 Then
            Me.cmbARTICOLO.Visible = True
            Me.cmbARTICOLO.BringToFront()
            Me.btnArticolo.Location = New Point(Me.cmbARTICOLO.Right + 1, Me.cmbARTICOLO.Top)
            Me.btnArticolo.Visible = True
            Me.btnArticolo.BringToFront()
        Else
            Me.cmbARTICOLO.Visible = False
            Me.cmbARTICOLO.Enabled = False
            Me.btnArticolo.Visible = False
            Me.btnArticolo.Enabled = False
        End If

        Me.cmbUDM.Location = GetLocationCell(Row.Index, "SIGLA_UDM")
        Me.cmbUDM.Width = Me.dgvROWS.Columns("SIGLA_UDM").Width
        Me.cmbUDM.Visible = True
        Me.cmbUDM.BringToFront()

        Me.txtQta.Mask = "###,###,##0.000000"
        Me.txtQta.Location = GetLocationCell(Row.Index, "QTA")
        Me.txtQta.Width = Me.dgvROWS.Columns("QTA").Width
        Me.txtQta.Visible = True
        Me.txtQta.BringToFront()

        Me.txtPrezzo.Location = GetLocationCell(Row.Index, "PREZZO")
        ' This mask uses the purchase listino type; it is replaced further down by the row
        ' listino's rounding when the row holds both an article and a listino.
        Me.txtPrezzo.Mask = "###,###,##0." & "0".PadRight(CInt(Me.oTipoListinoAcquisto.Arrotondamento), "0"c)
        Me.txtPrezzo.Width = Me.dgvROWS.Columns("PREZZO").Width
        Me.txtPrezzo.Visible = True
        Me.txtPrezzo.BringToFront()

        If Me.Documento.TipoDocumento.IdTipoDocumento = 22 OrElse Me.Documento.TipoDocumento.IdTipoDocumento = 38 Then
            Me.cmbARTICOLO.Enabled = True
            Me.btnArticolo.Enabled = True
        Else
            Me.cmbARTICOLO.Enabled = False
            Me.btnArticolo.Enabled = False
        End If
        Me.cmbARTICOLO.Visible = Me.cmbARTICOLO.Enabled
        Me.btnArticolo.Visible = Me.btnArticolo.Enabled

        If Me.Documento.TipoDocumento.IdTipoDocumento = 22 OrElse Me.Documento.TipoDocumento.IdTipoDocumento = 38 Then
            Me.cmbUDM.Enabled = True
        Else
            Me.cmbUDM.Enabled = False
        End If
        Me.cmbUDM.Visible = Me.cmbUDM.Enabled

        Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
        If Not Row.Cells("LISTINO").Value Is Nothing Then
            oListino = Row.Cells("LISTINO").Value
        End If
        ' The price becomes editable only when the row has a listino and either lEditPrezzi is set
        ' or the listino's IdPrezzo is 0. Prices typed in txtPrezzo_TextChanged produce a listino
        ' with IdPrezzo 0, so such rows stay editable when reopened.
        Me.txtPrezzo.Enabled = Not oListino Is Nothing AndAlso (Me.lEditPrezzi OrElse oListino.IdPrezzo = 0)
        Me.txtPrezzo.Visible = Me.txtPrezzo.Enabled

        Try
            Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
            Dim oScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
            Dim oListinoArticolo As ClassiArticolo.ClassiArticoli.clsListino = Nothing

            If Not Row.Cells("SCALA_UDM").Value Is Nothing Then
                oScalaUDM = Row.Cells("SCALA_UDM").Value
            End If

            If Not Row.Cells("LISTINO").Value Is Nothing Then
                oListinoArticolo = Row.Cells("LISTINO").Value
            End If

            ' Editing beyond this point needs both an article and a listino on the row; otherwise
            ' every editor is hidden and the row is reported as not editable.
            If Not Row.Cells("ARTICOLO").Value Is Nothing AndAlso Not oListinoArticolo Is Nothing Then
                oArticolo = Row.Cells("ARTICOLO").Value

                Me.txtPrezzo.Mask = "###,###,##0." & "0".PadRight(CInt(oListinoArticolo.Arrotondamento), "0"c)

                ' For document types 14, 30, 32 and 26, quantity is editable only when GetGiacenza
                ' for the sender's IdAnagrafica returns more than 0, and the result of OpenEdit
                ' follows the quantity's Enabled state.
                If Me.Documento.TipoDocumento.IdTipoDocumento = 14 OrElse Me.Documento.TipoDocumento.IdTipoDocumento = 30 OrElse Me.Documento.TipoDocumento.IdTipoDocumento = 32 OrElse Me.Documento.TipoDocumento.IdTipoDocumento = 26 Then
                    Me.txtQta.Enabled = oArticolo.GetGiacenza(Me.usrMittente.Anagrafica.IdAnagrafica, 2) > 0
                    oArticolo = Row.Cells("ARTICOLO").Value
                    ' Document type 30 re-enables quantity even without stock when the row has a
                    ' unit scale, the article's outgoing causale has a Carico of Tipo "N" and a
                    ' Scarico of Tipo "C", and the row's SCARICO cell is "C". All of these
                    ' conditions must hold.
                    If Not oArticolo Is Nothing AndAlso Not oScalaUDM Is Nothing AndAlso
                        Not oArticolo.TipoCausaleUsc Is Nothing AndAlso
                        Not oArticolo.TipoCausaleUsc.Carico Is Nothing AndAlso oArticolo.TipoCausaleUsc.Carico.Tipo = "N" AndAlso
                        Not oArticolo.TipoCausaleUsc.Scarico Is Nothing AndAlso oArticolo.TipoCausaleUsc.Scarico.Tipo = "C" AndAlso
                        Me.Documento.TipoDocumento.IdTipoDocumento = 30 AndAlso
                        Not Row.Cells("SCARICO").Value Is Nothing AndAlso Row.Cells("SCARICO").Value.ToString = "C" Then
                        Me.txtQta.Enabled = True
                    End If
                    bRet = Me.txtQta.Enabled
                Else
                    Me.txtQta.Enabled = True
                    Me.txtQta.Visible = True
                    Me.cmbUDM.Enabled = True
                    Me.cmbUDM.Visible = True
                    Me.txtPrezzo.Enabled = Not oListinoArticolo Is Nothing AndAlso (Me.lEditPrezzi OrElse oListinoArticolo.IdPrezzo = 0)
                    Me.txtPrezzo.Visible = Me.txtPrezzo.Enabled
                    Me.txtPrezzo.Visible = True
                End If
            Else
                bRet = False
                Me.txtQta.Enabled = False
                Me.txtQta.Visible = False
                Me.cmbUDM.Enabled = False
                Me.cmbUDM.Visible = False
                Me.txtPrezzo.Enabled = False
                Me.txtPrezzo.Visible = False
            End If

            ' Focus goes to the article combo when the row has no article yet and the combo is
            ' usable. Otherwise it goes to the quantity when a unit is set or the unit combo is
            ' locked, and only if a listino exists and quantity is enabled.
            If oArticolo Is Nothing AndAlso Me.cmbARTICOLO.Enabled Then
                Me.cmbARTICOLO.Focus()
            ElseIf Not oScalaUDM Is Nothing OrElse Not Me.cmbUDM.Enabled Then
                If Not oListinoArticolo Is Nothing AndAlso Me.txtQta.Enabled Then
                    Me.txtQta.Focus()
                End If
            End If
        Catch ex As Exception

        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Moves editing to the next row below that holds an article and opens successfully; rows with
    ''' no article, or whose OpenEdit returns False, are skipped. The grid's last row is never
    ''' opened.
    ''' </summary>
    Private Sub EditNextRow()
        Dim bOpen As Boolean = False

        CloseEdit()

        If Not Me.SelectedRow Is Nothing Then
            Dim index As Integer = Me.SelectedRow.Index
            While index < dgvROWS.Rows.Count - 1
                index = index + 1
                ' The index has already been incremented, so reaching Count - 1 ends the search
                ' before the last row is tested.
                If index >= dgvROWS.Rows.Count - 1 Then
                    Exit While
                End If
                If Me.dgvROWS.Rows(index).Cells("ARTICOLO").Value Is Nothing Then Continue While
                ' Selection is moved before OpenEdit because the editors' handlers write into
                ' SelectedRow.
                dgvROWS.ClearSelection()
                dgvROWS.Rows(index).Selected = True
                If OpenEdit(dgvROWS.Rows(index)) = True Then
                    bOpen = True
                    Exit While
                End If
            End While
        End If

        ' When no row could be opened, focus returns to the grid so keyboard navigation continues
        ' there.
        If bOpen = False Then
            Me.dgvROWS.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of EditNextRow going upward: the search stops as soon as the index reaches 0, so row
    ''' 0 is never opened by this method.
    ''' </summary>
    Private Sub EditPreviusRow()
        Dim bOpen As Boolean = False

        CloseEdit()

        If Not Me.SelectedRow Is Nothing Then
            Dim index As Integer = Me.SelectedRow.Index
            While index > 0
                index = index - 1
                If index <= 0 Then
                    Exit While
                End If
                If Me.dgvROWS.Rows(index).Cells("ARTICOLO").Value Is Nothing Then Continue While
                dgvROWS.ClearSelection()
                dgvROWS.Rows(index).Selected = True
                If OpenEdit(dgvROWS.Rows(index)) = True Then
                    bOpen = True
                    Exit While
                End If

            End While
        End If

        If bOpen = False Then
            Me.dgvROWS.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Fires only while the combo is enabled, so selections made by SetEdit are ignored. A user
    ''' choice builds a new article from the selected Id, checks it and then fills or clears the
    ''' row's article, unit, listino and price cells.
    ''' </summary>
    Private Sub cmbARTICOLO_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbARTICOLO.SelectedValueChanged
        If Me.cmbARTICOLO.Enabled AndAlso Not Me.SelectedRow Is Nothing AndAlso Not Me.cmbARTICOLO.SelectedItem Is Nothing Then
            Dim oArticolo As New ClassiArticolo.ClassiArticoli.clsArticolo(CLng(CType(Me.cmbARTICOLO.SelectedItem, clsItemComboStandardBARCODE).Id), Connection)
            Dim bValid As Boolean = True

            ' A duplicate article elsewhere in the grid is allowed only if the user answers Yes;
            ' answering No follows the same path as a missing listino and clears the row.
            If ExistArticoloInGrid(oArticolo.IdArticolo, Me.SelectedRow.Index) Then
                bValid = (BoxMsgBox.Message("Attenzione !!! Articolo gia' inserito." & Chr(13) + Chr(10) & "Proseguire comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
            End If

            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
            If bValid = True Then
                oListino = Me.GetListinoRigaArticolo(oArticolo)
                bValid = Not oListino Is Nothing
            End If

            If bValid Then
                ' Writes the article, its default unit scale and its listino into the row. The
                ' unit combo is disabled while InitComboUDMArticolo refills it, so
                ' cmbUDM_SelectedValueChanged ignores any selection changes made during the fill.
                Me.SelectedRow.Cells("ARTICOLO").Value = oArticolo
                Me.SelectedRow.Cells("CATEGORIA").Value = oArticolo.Categoria
                Me.SelectedRow.Cells("ARTICOLO_DESCR").Value = oArticolo.Descr
                Me.SelectedRow.Cells("SCALA_UDM").Value = oArticolo.ScalaUdm
                Me.SelectedRow.Cells("SIGLA_UDM").Value = oArticolo.ScalaUdm.Sigla
                Me.cmbUDM.Enabled = False
                InitComboUDMArticolo(oArticolo)
                Me.SelectedRow.Cells("LISTINO").Value = oListino
                Me.SelectedRow.Cells("PREZZO").Value = oListino.Lordo
                Me.txtQta.Enabled = True
                Me.txtPrezzo.Enabled = False
                ' txtPrezzo.Number is set while the price editor is disabled, so it does not
                ' re-enter txtPrezzo_TextChanged. This assignment must also come before
                ' CalcolaTotaliRiga, which reads the price from this editor.
                Me.txtPrezzo.Number = oListino.Lordo
                Me.txtPrezzo.Enabled = Not oListino Is Nothing AndAlso (Me.lEditPrezzi OrElse oListino.IdPrezzo = 0)
                Me.txtQta.Visible = True
                Me.txtPrezzo.Visible = True
                CalcolaTotaliRiga(Me.SelectedRow)
                Me.cmbUDM.Enabled = True
                Me.cmbUDM.Visible = True
            Else
                ' On rejection, every article-related cell is reset and QTA and PREZZO become 0,
                ' so CalcolaTotaliRiga writes an amount of 0.
                Me.SelectedRow.Cells("ARTICOLO").Value = Nothing
                Me.SelectedRow.Cells("CATEGORIA").Value = Nothing
                Me.SelectedRow.Cells("ARTICOLO_DESCR").Value = ""
                Me.SelectedRow.Cells("SCALA_UDM").Value = Nothing
                Me.SelectedRow.Cells("SIGLA_UDM").Value = ""
                Me.cmbUDM.Enabled = False
                Me.SelectedRow.Cells("LISTINO").Value = Nothing
                Me.SelectedRow.Cells("PREZZO").Value = 0
                Me.txtQta.Number = 0
                Me.txtPrezzo.Number = 0
                CalcolaTotaliRiga(Me.SelectedRow)
                Me.cmbUDM.Enabled = False
                Me.txtQta.Enabled = False
                Me.txtPrezzo.Enabled = False

                Me.txtQta.Visible = False
                Me.txtPrezzo.Visible = False
                Me.cmbUDM.Visible = False
            End If
        End If
    End Sub

    Private Sub cmbARTICOLO_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbARTICOLO.KeyDown
        If Me.cmbARTICOLO.Enabled AndAlso Not Me.SelectedRow Is Nothing Then
            Dim index As Integer = Me.SelectedRow.Index

            ' Enter moves focus to the next enabled editor in the order unit, quantity, price, and
            ' opens the next row when none is enabled; SuppressKeyPress stops the key from also
            ' reaching the control.
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                e.SuppressKeyPress = True
                If Me.cmbUDM.Enabled Then
                    Me.cmbUDM.Focus()
                ElseIf Me.txtQta.Enabled Then
                    Me.txtQta.Focus()
                ElseIf Me.txtPrezzo.Enabled Then
                    Me.txtPrezzo.Focus()
                Else
                    EditNextRow()
                End If
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a unit chosen by the user into the row and recomputes the amount at the new scale;
    ''' changes made while the combo is disabled are ignored.
    ''' </summary>
    Private Sub cmbUDM_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbUDM.SelectedValueChanged
        If Me.cmbUDM.Enabled AndAlso Not Me.SelectedRow Is Nothing AndAlso Not Me.cmbUDM.SelectedItem Is Nothing Then
            Dim oScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = Me.cmbUDM.SelectedItem
            Me.SelectedRow.Cells("SCALA_UDM").Value = oScalaUDM
            Me.SelectedRow.Cells("SIGLA_UDM").Value = oScalaUDM.Sigla
            CalcolaTotaliRiga(Me.SelectedRow)
        End If
    End Sub

    Private Sub cmbUDM_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbUDM.KeyDown
        If Me.cmbUDM.Enabled AndAlso Not Me.SelectedRow Is Nothing Then
            Dim index As Integer = Me.SelectedRow.Index

            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                e.SuppressKeyPress = True
                If Me.txtQta.Enabled Then
                    Me.txtQta.Focus()
                ElseIf Me.txtPrezzo.Enabled Then
                    Me.txtPrezzo.Focus()
                Else
                    EditNextRow()
                End If
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each keystroke in an enabled quantity editor recalculates the selected row and then the
    ''' document totals.
    ''' </summary>
    Private Sub txtQta_TextChanged(sender As Object, e As EventArgs) Handles txtQta.TextChanged
        If Me.txtQta.Enabled Then
            CalcolaTotaliRiga(Me.SelectedRow)
            CalcolaTotali()
        End If
    End Sub

    Private Sub txtQta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtQta.KeyDown
        If Me.txtQta.Enabled AndAlso Not Me.SelectedRow Is Nothing Then
            Dim index As Object = Me.SelectedRow.Index

            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                e.SuppressKeyPress = True
                If Me.txtPrezzo.Enabled Then
                    Me.txtPrezzo.Focus()
                Else
                    EditNextRow()
                End If
            ElseIf e.KeyValue = 38 Then
                e.SuppressKeyPress = True
                If Me.cmbUDM.Enabled Then
                    Me.cmbUDM.Focus()
                ElseIf Me.cmbARTICOLO.Enabled Then
                    Me.cmbARTICOLO.Focus()
                ElseIf index > 0 Then
                    EditPreviusRow()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a price typed by the user into the row. If that price differs from the listino's
    ''' Lordo and the listino has IdPrezzo above 0, a new listino with IdPrezzo 0 is created and put
    ''' in the row in place of the one already there. It carries the same IVA, the document's
    ''' default listino type and the document's currency.
    ''' </summary>
    Private Sub txtPrezzo_TextChanged(sender As Object, e As EventArgs) Handles txtPrezzo.TextChanged
        If Me.txtPrezzo.Enabled Then
            Dim decPrezzo As Decimal = Me.txtPrezzo.Number

            Me.SelectedRow.Cells("PREZZO").Value = decPrezzo

            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
            If Not Me.SelectedRow.Cells("LISTINO").Value Is Nothing Then
                oListino = Me.SelectedRow.Cells("LISTINO").Value
            End If

            If Not oListino Is Nothing AndAlso oListino.Lordo <> decPrezzo Then
                If oListino.IdPrezzo > 0 Then
                    oListino = New ClassiArticolo.ClassiArticoli.clsListino(0, oListino.Iva.IdIva, Me.Connection)
                    oListino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(Me.Documento.IdTipoListinoDefault, Me.Connection)
                    oListino.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(Me.Documento.Valuta.IdValuta, Me.Connection)
                    Me.SelectedRow.Cells("LISTINO").Value = oListino
                End If
                ' Lordo is updated on either the new IdPrezzo-0 listino or an existing one with
                ' IdPrezzo 0, so the listino's Lordo matches the typed price.
                oListino.Lordo = decPrezzo
            End If

            CalcolaTotaliRiga(Me.SelectedRow)
            CalcolaTotali()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the price editor always advances to the next editable row. Up, key value 38, walks
    ''' back through quantity, unit and article, and otherwise opens the previous row.
    ''' </summary>
    Private Sub txtPrezzo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPrezzo.KeyDown
        If Me.txtPrezzo.Enabled AndAlso Not Me.SelectedRow Is Nothing Then
            Dim index As Object = Me.SelectedRow.Index

            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                e.SuppressKeyPress = True
                EditNextRow()
            ElseIf e.KeyValue = 38 Then
                e.SuppressKeyPress = True
                If Me.txtQta.Enabled Then
                    Me.txtQta.Focus()
                ElseIf Me.cmbUDM.Enabled Then
                    Me.cmbUDM.Focus()
                ElseIf Me.cmbARTICOLO.Enabled Then
                    Me.cmbARTICOLO.Focus()
                ElseIf index > 0 Then
                    EditPreviusRow()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes the amount for Row from the quantity and price editors, not from the row's cells,
    ''' so it must only be called for the row currently loaded into the editors. It then stores QTA,
    ''' PREZZO and IMPORTO in that row.
    ''' </summary>
    Private Sub CalcolaTotaliRiga(Row As DataGridViewRow)
        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        Dim oScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing

        Dim decQta As Decimal = Me.txtQta.Number
        Dim decPrezzo As Decimal = Me.txtPrezzo.Number
        Dim decTotale As Decimal = decPrezzo * Me.txtQta.Number

        If Not Row.Cells("ARTICOLO").Value Is Nothing Then
            oArticolo = Row.Cells("ARTICOLO").Value
        End If

        If Not Row.Cells("SCALA_UDM").Value Is Nothing Then
            oScalaUDM = Row.Cells("SCALA_UDM").Value
        End If

        ' When the chosen unit scale differs from the article's own scale, the price is divided by
        ' 10 raised to the difference. Example: article scale 3, chosen scale 0, price 50 and
        ' quantity 2 give 50 / 1000 * 2 = 0.1. A negative difference multiplies the price instead.
        If Not oArticolo Is Nothing AndAlso Not oScalaUDM Is Nothing Then
            If oScalaUDM.ScalaUdm <> oArticolo.ScalaUdm.ScalaUdm Then
                decTotale = (decPrezzo / (10 ^ (oArticolo.ScalaUdm.ScalaUdm - oScalaUDM.ScalaUdm))) * decQta
            End If
        End If

        Row.Cells("QTA").Value = decQta
        Row.Cells("PREZZO").Value = decPrezzo
        Row.Cells("IMPORTO").Value = decTotale
    End Sub

    ''' <summary>
    ''' Rebuilds the totals grid from scratch with rate, VAT percentage, taxable amount, VAT amount
    ''' and total columns. Rows are cleared before columns, and only the last column fills the
    ''' remaining width.
    ''' </summary>
    Private Sub InitGridTotali()
        Me.dgvTotali.Rows.Clear()
        Me.dgvTotali.Columns.Clear()

        Dim oColumn As New DataGridViewTextBoxColumn()
        oColumn.HeaderText = "Aliquota"
        oColumn.Name = "ALIQUOTA"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Visible = True
        Me.dgvTotali.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn()
        oColumn.HeaderText = "Perc. IVA"
        oColumn.Name = "PERC_IVA"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Visible = True
        Me.dgvTotali.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn()
        oColumn.HeaderText = "Imponibile"
        oColumn.Name = "IMPONIBILE"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Visible = True
        Me.dgvTotali.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn()
        oColumn.HeaderText = "Totale IVA"
        oColumn.Name = "VAL_IVA"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Visible = True
        Me.dgvTotali.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn()
        oColumn.HeaderText = "Totale"
        oColumn.Name = "IMPORTO"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oColumn.Visible = True
        Me.dgvTotali.Columns.Add(oColumn)
    End Sub

End Class
