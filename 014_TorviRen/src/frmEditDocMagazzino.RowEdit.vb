' Edits the rows of a document directly in a grid. Combos for article and unit and masked boxes
' for quantity and price are laid over the cells of the selected row, at pixel positions computed
' from the grid layout. A click first closes any open editor. It then appends a new row (on the
' row whose IDVEND is -1, document type 22 only), shows or hides the articles of a category
' (IDVEND -2), or opens the editors on the row. Editors write back into the row's hidden object
' cells (ARTICOLO, SCALA_UDM, LISTINO, PREZZO) and recompute totals through CalcolaTotaliRiga and
' CalcolaTotali. Enter moves forward through the enabled editors and then to the next editable
' row; Up moves back.
Imports ClassiInterfaccia

Partial Public Class frmEditDocmagazzino
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Grid of document rows, always read by column name. The code tells row kinds apart by the
    ''' IDVEND cell: -1 is the row used to add new rows, -2 is a category header, and 0 or more is
    ''' an article row.
    ''' </summary>
    Public WithEvents dgvROWS As System.Windows.Forms.DataGridView

    Private Sub btnAnagrafica_Click(sender As Object, e As EventArgs) Handles btnAnagrafica.Click
        ' The panel counts as collapsed when its size equals its MinimumSize; at any other size a
        ' click collapses it.
        If pnlAnagraficheMAIN.Size.Equals(pnlAnagraficheMAIN.MinimumSize) Then
            ExpandAnagrafiche()
        Else
            ReduceAnagrafiche()
        End If
    End Sub
    Private Sub btnTOTALI_Click(sender As Object, e As EventArgs) Handles btnTOTALI.Click
        ' Same toggle rule as the registry panel: at MinimumSize it expands, at any other size it
        ' reduces.
        If pnlBOTTOM.Size.Equals(pnlBOTTOM.MinimumSize) Then
            ExpandTotali()
        Else
            ReduceTotali()
        End If
    End Sub

#Region "Row Edit"
    ''' <summary>
    ''' Looks only at the first selected row. With no selection, or if reading or comparing IDVEND
    ''' throws, the result stays False. No return type is declared, so the Boolean comes back as
    ''' Object.
    ''' </summary>
    Private Function IsLastRow()
        Dim lRet As Boolean = False

        If dgvROWS.SelectedRows.Count > 0 Then
            Try
                lRet = dgvROWS.SelectedRows(0).Cells("IDVEND").Value = -1
            Catch ex As Exception

            End Try

        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Same check as IsLastRow, but against the category-header marker -2.
    ''' </summary>
    Private Function IsRowCategoria()
        Dim lRet As Boolean = False

        If dgvROWS.SelectedRows.Count > 0 Then
            Try
                lRet = dgvROWS.SelectedRows(0).Cells("IDVEND").Value = -2
            Catch ex As Exception

            End Try

        End If

        Return lRet
    End Function
    Private Sub dgvROWS_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvROWS.CellClick
        ' Closing first means the overlays of the previously edited row never stay on screen once
        ' another cell is clicked.
        CloseEdit()

        If SelectedRow IsNot Nothing Then
            If IsLastRow() Then
                ' Only document type 22 can add rows; on other types a click on the add row does
                ' nothing.
                If Documento.TipoDocumento.IdTipoDocumento = 22 Then
                    NewRowToEdit()
                End If

            ElseIf IsRowCategoria() Then
                ExpandCollapseArticoliCategoria()

            Else
                OpenEdit(SelectedRow)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Flips Visible on every article row (IDVEND &gt;= 0) whose category IdCategoria matches the
    ''' selected header's. The first matching row decides the header prefix: "- " if it is now
    ''' visible, "+ " if hidden. Example: a header over three hidden rows shows all three and its
    ''' description becomes "- " followed by the category name.
    ''' </summary>
    Private Sub ExpandCollapseArticoliCategoria()
        If SelectedRow IsNot Nothing Then
            Dim Categoria As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo = Nothing
            Try
                ' If the cell does not hold a category object, the assignment throws, Categoria
                ' stays Nothing and the click changes nothing.
                Categoria = SelectedRow.Cells("CATEGORIA").Value
            Catch ex As Exception

            End Try

            If Categoria IsNot Nothing Then
                Dim lFirst As Boolean = True
                For Each r As DataGridViewRow In dgvROWS.Rows
                    ' Skips the add row, category headers and rows without a category, so only
                    ' article rows are toggled.
                    If r.Cells("IDVEND").Value IsNot Nothing AndAlso CLng(r.Cells("IDVEND").Value) >= 0 AndAlso r.Cells("CATEGORIA").Value IsNot Nothing Then
                        Try
                            ' The Try around each row means a row whose category cell cannot be
                            ' cast is skipped and the loop goes on.
                            If DirectCast(r.Cells("CATEGORIA").Value, ClassiArticolo.ClassiArticoli.clsCategoriaArticolo).IdCategoria = Categoria.IdCategoria Then
                                r.Visible = Not r.Visible

                                If lFirst Then
                                    lFirst = False
                                    If r.Visible Then
                                        SelectedRow.Cells("ARTICOLO_DESCR").Value = "- " & Categoria.Descr
                                    Else
                                        SelectedRow.Cells("ARTICOLO_DESCR").Value = "+ " & Categoria.Descr
                                    End If
                                End If

                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub dgvROWS_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvROWS.Scroll
        ' The overlays sit at absolute pixel positions worked out for the current scroll offset,
        ' so scrolling closes them instead of letting them drift off their cells.
        CloseEdit()
    End Sub
    ''' <summary>
    ''' Linear scan for the first row whose IDVEND is -1. If the comparison throws on any row, the
    ''' scan stops and returns Nothing.
    ''' </summary>
    Private Function GetLastRowIfExist() As DataGridViewRow
        Dim LastRow As DataGridViewRow = Nothing

        Try
            For Each r As DataGridViewRow In dgvROWS.Rows
                If r.Cells("IDVEND").Value = -1 Then
                    LastRow = r
                    Exit For
                End If
            Next
        Catch ex As Exception
            LastRow = Nothing
        End Try
        Return LastRow
    End Function

    Private Sub NewRowToEdit()
        Dim NewRow As DataGridViewRow

        ' The grid is disabled while the blank row is built, added and opened, so clicks cannot
        ' reach it halfway through.
        dgvROWS.Enabled = False

        'Se non esiste lo vado a creare
        NewRow = GetNewRow(0, Nothing, Nothing, 0D, Nothing, Nothing)

        If NewRow IsNot Nothing Then

            AddRow(NewRow)

            dgvROWS.ClearSelection()
            NewRow.Selected = True

            OpenEdit(NewRow)

            dgvROWS.Enabled = True


        End If


    End Sub

    ''' <summary>
    ''' Loads a row's values into the editors without committing anything. Every editor is disabled
    ''' first. Their change handlers only act when Enabled is true, so setting Number and
    ''' SelectedItem here does not write back into the row or recompute totals.
    ''' </summary>
    Private Sub SetEdit(Row As DataGridViewRow)

        cmbARTICOLO.Enabled = False
        btnArticolo.Enabled = False
        CloseSearchArticolo()
        cmbUDM.Enabled = False
        txtQta.Enabled = False
        txtPrezzo.Enabled = False

        If Row IsNot Nothing Then
            Dim Articolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
            Dim ScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
            Dim Listino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
            If Row.Cells("ARTICOLO").Value IsNot Nothing Then
                Articolo = Row.Cells("ARTICOLO").Value
            End If
            If Row.Cells("SCALA_UDM").Value IsNot Nothing Then
                ScalaUDM = Row.Cells("SCALA_UDM").Value
            End If
            If Row.Cells("LISTINO").Value IsNot Nothing Then
                Listino = Row.Cells("LISTINO").Value
            End If
            ' Quantity is shown with six decimals and price with two; the same masks are set again
            ' in OpenEdit.
            txtQta.Mask = "###,###,##0.000000"
            ' An empty QTA cell (Nothing) converts to 0.
            txtQta.Number = CDec(Row.Cells("QTA").Value)

            txtPrezzo.Mask = "###,###,##0.00"
            txtPrezzo.Number = CDec(Row.Cells("PREZZO").Value)

            If Articolo IsNot Nothing Then
                ' The unit combo is refilled for this article before a unit is looked for in it.
                InitComboUDMArticolo(Articolo)

                ' The article combo item is matched on Id = IdArticolo. If no item matches, the
                ' previous selection is left as it was.
                For Each r As ClassiInterfaccia.clsItemComboStandard In cmbARTICOLO.Items
                    If r.Id = Articolo.IdArticolo Then
                        cmbARTICOLO.SelectedItem = r
                        Exit For
                    End If
                Next

            Else
                cmbARTICOLO.SelectedItem = Nothing
            End If

            If ScalaUDM IsNot Nothing Then
                For Each r As ClassiArticolo.ClassiArticoli.clsScalaUDM In cmbUDM.Items
                    ' A unit matches only when both IdUdm and ScalaUdm are equal, because one unit
                    ' can appear with more than one scale.
                    If r.IdUdm = ScalaUDM.IdUdm AndAlso
                       r.ScalaUdm = ScalaUDM.ScalaUdm Then
                        cmbUDM.SelectedItem = r
                        Exit For
                    End If
                Next
            Else
                cmbUDM.SelectedItem = Nothing
            End If

        End If
    End Sub

    Private Sub CloseEdit()
        ' Editors are disabled before they are hidden, so their change handlers stop writing into
        ' the row.
        cmbARTICOLO.Enabled = False
        btnArticolo.Enabled = False
        CloseSearchArticolo()
        cmbUDM.Enabled = False
        txtQta.Enabled = False
        txtPrezzo.Enabled = False

        cmbARTICOLO.Visible = False
        btnArticolo.Visible = False
        cmbUDM.Visible = False
        txtQta.Visible = False
        txtPrezzo.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the index of the column whose Name matches, or 0 when none does. The caller cannot
    ''' tell "not found" from the first column.
    ''' </summary>
    Private Function GetColumnIndex(Name As String) As Integer
        Dim Idx As Integer = 0

        For Each dc As DataGridViewColumn In dgvROWS.Columns

            If dc.Name = Name Then
                Idx = dc.Index
            End If

        Next

        GetColumnIndex = Idx
    End Function

    ''' <summary>
    ''' The parameter is compared with the column Name, not DataPropertyName. An index of 0
    ''' (missing, or the first column) leaves the point at (0,0).
    ''' </summary>
    Private Function GetLocationCell(nRow As Integer, DataPropertyName As String) As Point
        Dim nc As Integer = GetColumnIndex(DataPropertyName)
        Dim Loc As New Point(0, 0)

        If nc > 0 Then
            Loc = GetLocationCell(nRow, nc)
        End If

        GetLocationCell = Loc
    End Function
    ''' <summary>
    ''' Gives the top-left corner of a cell in the grid parent's coordinates. x adds up the width
    ''' plus divider of each displayed column before nCol, then takes off the hidden part of the
    ''' first scrolled column. y starts under the column headers and adds the height plus divider of
    ''' each displayed row before nRow.
    ''' </summary>
    Private Function GetLocationCell(nRow As Integer, nCol As Integer) As Point
        Dim x As Single
        Dim y As Single
        Dim r As Integer

        ' Starting x with this column's divider and taking it off again below cancels out, so only
        ' the preceding columns count.
        x = dgvROWS.Columns(nCol).DividerWidth
        y = dgvROWS.ColumnHeadersHeight + dgvROWS.Rows(0).DividerHeight
        ' The loop runs to nCol inclusive, but the r < nCol test stops the target column itself
        ' from being added.
        For r = 0 To nCol
            If r < nCol Then
                If dgvROWS.Columns(r).Displayed Then
                    x += dgvROWS.Columns(r).Width + dgvROWS.Columns(r).DividerWidth
                End If
            End If
        Next

        x -= dgvROWS.FirstDisplayedScrollingColumnHiddenWidth + dgvROWS.Columns(nCol).DividerWidth
        ' Only Displayed rows count, so rows scrolled off the top or hidden under a collapsed
        ' category do not push y down. Example: header height 22, rows 0 to 2 shown at 20 px with
        ' no divider, nRow 3 gives y = 22 + 60 before dgvROWS.Top is added.
        For r = 0 To nRow
            If r < nRow Then
                If dgvROWS.Rows(r).Displayed Then
                    y += dgvROWS.Rows(r).Height + dgvROWS.Rows(r).DividerHeight
                End If
            End If
        Next
        ' One extra pixel moves the overlay just right of the cell border.
        Dim lOffset As Integer = 1
        x += dgvROWS.Left + lOffset
        y += dgvROWS.Top

        GetLocationCell = New Drawing.Point(CInt(x), CInt(y))
    End Function

    ''' <summary>
    ''' Opens the editors on a row and decides which of them can be used, based on the document type
    ''' and what the row holds. Returns False when the row has no article or no price list. For
    ''' types 14, 30, 32 and 26 it returns whether quantity is editable; otherwise True. EditNextRow
    ''' and EditPreviusRow use this result to skip rows that cannot be edited.
    ''' </summary>
    Private Function OpenEdit(Row As DataGridViewRow) As Boolean
        Dim Ret As Boolean = True

        'Posiziono la cella a vista
        SetEdit(Row)
        CloseSearchArticolo()

        ' The row must be in view before positions are computed, because GetLocationCell only
        ' counts displayed rows.
        If Not Row.Displayed Then
            Try
                ' A row above the view becomes the first row shown. Otherwise it becomes the last
                ' fully shown row: index 30 with 10 rows on screen gives 30 - 10 + 1 = 21. A
                ' failed scroll is ignored and the view stays as it was.
                If Row.Index < dgvROWS.FirstDisplayedScrollingRowIndex Then
                    dgvROWS.FirstDisplayedScrollingRowIndex = Row.Index
                Else
                    dgvROWS.FirstDisplayedScrollingRowIndex = Row.Index - dgvROWS.DisplayedRowCount(False) + 1
                End If
            Catch ex As Exception

            End Try

        End If

        cmbARTICOLO.Location = GetLocationCell(Row.Index, "ARTICOLO_DESCR")

        ' The article combo and its button share the ARTICOLO_DESCR cell, with 1 px between them.
        cmbARTICOLO.Width = dgvROWS.Columns("ARTICOLO_DESCR").Width - btnArticolo.Width - 1

        If Documento.TipoDocumento.IdTipoDocumento = 22 Then
            cmbARTICOLO.Visible = True
            cmbARTICOLO.BringToFront()

            btnArticolo.Location = New Drawing.Point(cmbARTICOLO.Right + 1, cmbARTICOLO.Top)
            btnArticolo.Visible = True
            btnArticolo.BringToFront()
        Else
            cmbARTICOLO.Visible = False
            cmbARTICOLO.Enabled = False
            btnArticolo.Visible = False
            btnArticolo.Enabled = False
        End If

        cmbUDM.Location = GetLocationCell(Row.Index, "SIGLA_UDM")
        cmbUDM.Width = dgvROWS.Columns("SIGLA_UDM").Width
        cmbUDM.Visible = True
        cmbUDM.BringToFront()

        txtQta.Mask = "###,###,##0.000000"
        txtQta.Location = GetLocationCell(Row.Index, "QTA")
        txtQta.Width = dgvROWS.Columns("QTA").Width
        txtQta.Visible = True
        txtQta.BringToFront()

        txtPrezzo.Location = GetLocationCell(Row.Index, "PREZZO")
        txtPrezzo.Mask = "###,###,##0.00"
        txtPrezzo.Width = dgvROWS.Columns("PREZZO").Width
        txtPrezzo.Visible = True
        txtPrezzo.BringToFront()

        If Documento.TipoDocumento.IdTipoDocumento = 22 Then
            cmbARTICOLO.Enabled = True
            btnArticolo.Enabled = True
        Else
            cmbARTICOLO.Enabled = False
            btnArticolo.Enabled = False
        End If

        ' Visible follows Enabled, so editors that cannot be used are hidden rather than shown
        ' greyed out.
        cmbARTICOLO.Visible = cmbARTICOLO.Enabled
        btnArticolo.Visible = btnArticolo.Enabled

        If Documento.TipoDocumento.IdTipoDocumento = 22 Then
            cmbUDM.Enabled = True
        Else
            cmbUDM.Enabled = False
        End If
        cmbUDM.Visible = cmbUDM.Enabled

        Dim Listino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
        If Row.Cells("LISTINO").Value IsNot Nothing Then
            Listino = Row.Cells("LISTINO").Value
        End If

        ' Price is editable only when the row has a price list and either lEditPrezzi is set or
        ' the price list's IdPrezzo is 0.
        txtPrezzo.Enabled = (Listino IsNot Nothing) AndAlso (lEditPrezzi OrElse Listino.IdPrezzo = 0)
        txtPrezzo.Visible = txtPrezzo.Enabled


        Try
            Dim Articolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
            Dim ScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
            If Row.Cells("SCALA_UDM").Value IsNot Nothing Then
                ScalaUDM = Row.Cells("SCALA_UDM").Value
            End If
            Dim ListinoART As ClassiArticolo.ClassiArticoli.clsListino = Nothing
            If Row.Cells("LISTINO").Value IsNot Nothing Then
                ListinoART = Row.Cells("LISTINO").Value
            End If
            If Row.Cells("ARTICOLO").Value IsNot Nothing AndAlso ListinoART IsNot Nothing Then
                Articolo = Row.Cells("ARTICOLO").Value

                ' For these document types quantity is editable only when the article's
                ' GetGiacenza for the sender's registry entry (second argument 2) is above zero.
                If Documento.TipoDocumento.IdTipoDocumento = 14 OrElse
                   Documento.TipoDocumento.IdTipoDocumento = 30 OrElse
                   Documento.TipoDocumento.IdTipoDocumento = 32 OrElse
                   Documento.TipoDocumento.IdTipoDocumento = 26 Then

                    'Mi arriva la colonna giacenza
                    txtQta.Enabled = Articolo.GetGiacenza(usrMittente.Anagrafica.IdAnagrafica, 2) > 0
                    Articolo = Row.Cells("ARTICOLO").Value

                    ' One case overrides the stock rule: document type 30, a unit set, the
                    ' article's exit causal with load Tipo "N" and unload Tipo "C", and the row's
                    ' SCARICO cell holding "C". Quantity is then editable even with no stock.
                    If Articolo IsNot Nothing AndAlso ScalaUDM IsNot Nothing AndAlso Articolo.TipoCausaleUsc IsNot Nothing AndAlso Articolo.TipoCausaleUsc.Carico IsNot Nothing AndAlso Articolo.TipoCausaleUsc.Carico.Tipo = "N" AndAlso _
                        Articolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" AndAlso _
                        Documento.TipoDocumento.IdTipoDocumento = 30 AndAlso _
                        Row.Cells("SCARICO").Value IsNot Nothing Then

                        If Row.Cells("SCARICO").Value.ToString = "C" Then

                            txtQta.Enabled = True

                        End If
                    End If

                    Ret = txtQta.Enabled

                Else

                    ' For other document types quantity and unit are always editable, and price
                    ' follows the same rule as above. The last assignment leaves the price box
                    ' visible even when it is disabled.
                    txtQta.Enabled = True
                    txtQta.Visible = True

                    cmbUDM.Enabled = True
                    cmbUDM.Visible = True

                    txtPrezzo.Enabled = (ListinoART IsNot Nothing) AndAlso (lEditPrezzi OrElse ListinoART.IdPrezzo = 0)
                    txtPrezzo.Visible = txtPrezzo.Enabled

                    txtPrezzo.Visible = True

                End If
            Else
                ' Rows without an article or price list get no editors and return False, so row
                ' navigation passes over them.
                Ret = False

                txtQta.Enabled = False
                txtQta.Visible = False

                cmbUDM.Enabled = False
                cmbUDM.Visible = False

                txtPrezzo.Enabled = False
                txtPrezzo.Visible = False

            End If

            ' Focus goes to the article combo when the article is missing, otherwise to quantity.
            ' When only the unit is missing and its combo is enabled, focus is left where it is.
            If Articolo Is Nothing AndAlso cmbARTICOLO.Enabled Then
                cmbARTICOLO.Focus()

            ElseIf ScalaUDM Is Nothing AndAlso cmbUDM.Enabled Then

            ElseIf ListinoART IsNot Nothing AndAlso txtQta.Enabled Then
                txtQta.Focus()

            End If

        Catch ex As Exception

        End Try


        Return Ret
    End Function


    ''' <summary>
    ''' Walks down from the selected row and opens the first row that has an article and that
    ''' OpenEdit accepts. The last grid row is never tried. Example: 6 rows with row 2 selected
    ''' tries rows 3 and 4 only. Each candidate is selected before being tried, so if none opens,
    ''' the last candidate stays selected and focus returns to the grid.
    ''' </summary>
    Private Sub EditNextRow()
        Dim lEdito As Boolean = False

        CloseEdit()

        If SelectedRow IsNot Nothing Then
            Dim nIdx As Integer = SelectedRow.Index

            While (nIdx < dgvROWS.Rows.Count - 1)

                nIdx += 1

                'Attenzione alla riga aggiungi
                If nIdx >= dgvROWS.Rows.Count - 1 Then
                    'Ok la devo lasciare cosi
                    Exit While
                End If

                If dgvROWS.Rows(nIdx).Cells("ARTICOLO").Value IsNot Nothing Then
                    dgvROWS.ClearSelection()
                    dgvROWS.Rows(nIdx).Selected = True

                    If OpenEdit(dgvROWS.Rows(nIdx)) Then
                        lEdito = True
                        Exit While
                    End If
                End If

            End While
        End If

        If Not lEdito Then
            dgvROWS.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Mirror of EditNextRow going upward. Row 0 is never tried: from row 3 it tries rows 2 and 1.
    ''' </summary>
    Private Sub EditPreviusRow()
        Dim lEdito As Boolean = False

        CloseEdit()

        If SelectedRow IsNot Nothing Then
            Dim nIdx As Integer = SelectedRow.Index

            While (nIdx > 0)

                nIdx -= 1

                If nIdx <= 0 Then
                    'Ok la devo lasciare cosi
                    Exit While
                End If

                If dgvROWS.Rows(nIdx).Cells("ARTICOLO").Value IsNot Nothing Then
                    dgvROWS.ClearSelection()
                    dgvROWS.Rows(nIdx).Selected = True

                    If OpenEdit(dgvROWS.Rows(nIdx)) Then
                        lEdito = True
                        Exit While
                    End If
                End If

            End While
        End If

        If Not lEdito Then
            dgvROWS.Focus()
        End If

    End Sub

    ''' <summary>
    ''' After an article is chosen it is loaded by id and a duplicate triggers a Yes/No warning.
    ''' GetListinoRigaArticolo must then return a price list. If both pass, the row takes the
    ''' article, category, default unit and list price, and its totals are recomputed. If the user
    ''' declines or no price list is found, the row is cleared back to empty rather than restored to
    ''' its previous article.
    ''' </summary>
    Private Sub cmbARTICOLO_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbARTICOLO.SelectedValueChanged
        If cmbARTICOLO.Enabled AndAlso SelectedRow IsNot Nothing Then
            If cmbARTICOLO.SelectedItem IsNot Nothing Then
                Dim Articolo As New ClassiArticolo.ClassiArticoli.clsArticolo(CType(cmbARTICOLO.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id, Connection)
                Dim lApply As Boolean = True

                If ExistArticoloInGrid(Articolo.IdArticolo, SelectedRow.Index) Then
                    lApply = (BoxMsgBox.Message("Attenzione !!! Articolo gia' inserito." & vbCrLf &
                                               "Proseguire comunque ?",
                                               vbQuestion + vbYesNo, ContentAlignment.MiddleCenter) = vbYes)
                End If

                Dim Listino As ClassiArticolo.ClassiArticoli.clsListino = Nothing

                If lApply Then
                    Listino = GetListinoRigaArticolo(Articolo)

                    lApply = (Listino IsNot Nothing)

                End If

                If lApply Then
                    SelectedRow.Cells("ARTICOLO").Value = Articolo
                    SelectedRow.Cells("CATEGORIA").Value = Articolo.Categoria

                    SelectedRow.Cells("ARTICOLO_DESCR").Value = Articolo.Descr
                    SelectedRow.Cells("SCALA_UDM").Value = Articolo.ScalaUdm
                    SelectedRow.Cells("SIGLA_UDM").Value = Articolo.ScalaUdm.Sigla

                    ' The unit combo is disabled while it is refilled, so its SelectedValueChanged
                    ' handler cannot overwrite the SCALA_UDM just set.
                    cmbUDM.Enabled = False
                    InitComboUDMArticolo(Articolo)

                    SelectedRow.Cells("LISTINO").Value = Listino
                    SelectedRow.Cells("PREZZO").Value = Listino.Lordo

                    txtQta.Enabled = True

                    ' The price box is disabled while the list price is put in. Otherwise
                    ' txtPrezzo_TextChanged could read the value as a manual price and replace the
                    ' row's price list.
                    txtPrezzo.Enabled = False
                    txtPrezzo.Number = Listino.Lordo
                    txtPrezzo.Enabled = (Listino IsNot Nothing) AndAlso (lEditPrezzi OrElse Listino.IdPrezzo = 0)

                    txtQta.Visible = True
                    txtPrezzo.Visible = True

                    CalcolaTotaliRiga(SelectedRow)

                    cmbUDM.Enabled = True
                    cmbUDM.Visible = True

                Else
                    SelectedRow.Cells("ARTICOLO").Value = Nothing
                    SelectedRow.Cells("CATEGORIA").Value = Nothing

                    SelectedRow.Cells("ARTICOLO_DESCR").Value = ""
                    SelectedRow.Cells("SCALA_UDM").Value = Nothing
                    SelectedRow.Cells("SIGLA_UDM").Value = ""

                    cmbUDM.Enabled = False

                    SelectedRow.Cells("LISTINO").Value = Nothing
                    SelectedRow.Cells("PREZZO").Value = 0

                    txtQta.Number = 0
                    txtPrezzo.Number = 0

                    CalcolaTotaliRiga(SelectedRow)

                    cmbUDM.Enabled = False
                    txtQta.Enabled = False : txtPrezzo.Enabled = False
                    txtQta.Visible = False : txtPrezzo.Visible = False
                    cmbUDM.Visible = False
                End If
            End If
        End If

    End Sub

    Private Sub cmbARTICOLO_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbARTICOLO.KeyDown
        If cmbARTICOLO.Enabled AndAlso SelectedRow IsNot Nothing Then
            Dim nIdx As Integer = SelectedRow.Index

            ' Enter is suppressed so the combo does not also act on it. Focus moves to the first
            ' enabled editor among unit, quantity and price, else to the next editable row.
            If (e.KeyCode = Keys.Return) Or (e.KeyCode = Keys.Return) Then
                e.SuppressKeyPress = True
                If cmbUDM.Enabled Then
                    cmbUDM.Focus()
                ElseIf txtQta.Enabled Then
                    txtQta.Focus()
                ElseIf txtPrezzo.Enabled Then
                    txtPrezzo.Focus()
                Else
                    EditNextRow()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unit changes write the scale object and its Sigla into the row and recompute only that row's
    ''' totals.
    ''' </summary>
    Private Sub cmbUDM_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbUDM.SelectedValueChanged
        If cmbUDM.Enabled AndAlso SelectedRow IsNot Nothing Then
            If cmbUDM.SelectedItem IsNot Nothing Then
                Dim DaItem As ClassiArticolo.ClassiArticoli.clsScalaUDM = cmbUDM.SelectedItem

                SelectedRow.Cells("SCALA_UDM").Value = DaItem
                SelectedRow.Cells("SIGLA_UDM").Value = DaItem.Sigla

                CalcolaTotaliRiga(SelectedRow)
            End If

        End If
    End Sub

    Private Sub cmbUDM_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbUDM.KeyDown
        If cmbUDM.Enabled AndAlso SelectedRow IsNot Nothing Then
            Dim nIdx As Integer = SelectedRow.Index
            If (e.KeyCode = Keys.Return) Or (e.KeyCode = Keys.Return) Then
                e.SuppressKeyPress = True
                If txtQta.Enabled Then
                    txtQta.Focus()
                ElseIf txtPrezzo.Enabled Then
                    txtPrezzo.Focus()
                Else
                    EditNextRow()
                End If
            End If
        End If
    End Sub

    Private Sub txtQta_TextChanged(sender As Object, e As EventArgs) Handles txtQta.TextChanged
        ' The Enabled check keeps values loaded by SetEdit from triggering a recalculation; only
        ' typed changes update the row and document totals.
        If txtQta.Enabled Then
            CalcolaTotaliRiga(SelectedRow)
            CalcolaTotali()
        End If
    End Sub
    ''' <summary>
    ''' Enter goes to price, or to the next row when price is locked. Up goes to unit, then article,
    ''' then the previous row unless this is row 0.
    ''' </summary>
    Private Sub txtQta_KeyDown(sender As Object, e As KeyEventArgs) Handles txtQta.KeyDown
        If txtQta.Enabled AndAlso SelectedRow IsNot Nothing Then
            Dim nIdx As Integer = SelectedRow.Index
            If (e.KeyCode = Keys.Return) Or (e.KeyCode = Keys.Return) Then
                e.SuppressKeyPress = True
                If txtPrezzo.Enabled Then
                    txtPrezzo.Focus()
                Else
                    EditNextRow()
                End If
            Else
                If (e.KeyValue = Keys.Up) Then
                    e.SuppressKeyPress = True
                    If cmbUDM.Enabled Then
                        cmbUDM.Focus()
                    ElseIf cmbARTICOLO.Enabled Then
                        cmbARTICOLO.Focus()
                    ElseIf nIdx > 0 Then
                        EditPreviusRow()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A typed price is written to PREZZO. When it differs from the list price, a stored price list
    ''' (IdPrezzo &gt; 0) is replaced by a new one with id 0, the same VAT, and the document's
    ''' default list type and currency. Example: list price 10.00 and a typed 9.50 give a price list
    ''' with IdPrezzo 0 and Lordo 9.50. With IdPrezzo 0, later OpenEdit calls keep the price
    ''' editable even without lEditPrezzi.
    ''' </summary>
    Private Sub txtPrezzo_TextChanged(sender As Object, e As EventArgs) Handles txtPrezzo.TextChanged
        If txtPrezzo.Enabled Then
            Dim nPrezzo As Decimal = txtPrezzo.Number
            SelectedRow.Cells("PREZZO").Value = nPrezzo

            Dim Listino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
            If SelectedRow.Cells("LISTINO").Value IsNot Nothing Then
                Listino = SelectedRow.Cells("LISTINO").Value
            End If

            If Listino IsNot Nothing AndAlso Listino.Lordo <> nPrezzo Then
                If Listino.IdPrezzo > 0 Then
                    Listino = New ClassiArticolo.ClassiArticoli.clsListino(0, Listino.Iva.IdIva, Connection)
                    Listino.TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(Documento.IdTipoListinoDefault, Connection)
                    Listino.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(Documento.Valuta.IdValuta, Connection)
                End If

                Listino.Lordo = nPrezzo
                SelectedRow.Cells("LISTINO").Value = Listino

            End If

            CalcolaTotaliRiga(SelectedRow)
            CalcolaTotali()

        End If

    End Sub
    ''' <summary>
    ''' Enter moves on to the next editable row. Up goes back to quantity, unit or article,
    ''' whichever is enabled first, else to the previous row unless this is row 0.
    ''' </summary>
    Private Sub txtPrezzo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPrezzo.KeyDown
        If txtPrezzo.Enabled AndAlso SelectedRow IsNot Nothing Then
            Dim nIdx As Integer = SelectedRow.Index
            If (e.KeyCode = Keys.Return) Or (e.KeyCode = Keys.Return) Then
                e.SuppressKeyPress = True
                EditNextRow()
            Else
                If (e.KeyValue = Keys.Up) Then
                    e.SuppressKeyPress = True
                    If txtQta.Enabled Then
                        txtQta.Focus()
                    ElseIf cmbUDM.Enabled Then
                        cmbUDM.Focus()
                    ElseIf cmbARTICOLO.Enabled Then
                        cmbARTICOLO.Focus()
                    ElseIf nIdx > 0 Then
                        EditPreviusRow()
                    End If
                End If
            End If

        End If
    End Sub


#End Region
End Class
