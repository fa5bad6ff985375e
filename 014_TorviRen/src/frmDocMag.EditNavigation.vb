' Handles keyboard-driven cell editing in the form's two document grids, dgvDoc and dgvDiba.
' Handlers for the article editor, the unit-of-measure combo, the VAT combo and the numeric text
' box write the edited value into the selected row and then move editing to the previous or next
' cell. SelectNextCell and SelectPrevCell close the current editor and clear the selection in both
' grids. They then pick a target column in oCurrentGridEdit by DisplayIndex, skipping hidden
' columns and cells that IsCellReadOnly rejects, scroll it into view with EnsureColumnVisible, and
' reopen the editor with OpenEdit. Price edits rebuild the row's listino, quantity edits recompute
' the row totals, and finishing a code column saves the article codes to ARTICOLI and
' DECODE_ARTICOLI and copies them to matching rows. Every step reads the shared SelectedRow,
' SelectedCell and oCurrentGridEdit, so navigation does nothing until oCurrentGridEdit is set.
Imports System.Text
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Imports ClassiInterfaccia
Imports MelnoTia
Imports ClassiAnagrafica
Imports ClassiAnagrafica.ClassiAnagrafica
Partial Public Class frmDocMag
    Inherits frmBase

#Region "Implements Modern DataGridView Behaviour"
#Region "Private variables"
#End Region
#Region "Event Capture Edit Selezione Articolo, CMB UDM and Iva"

    ''' <summary>
    ''' Runs when the article editor asks to move on. The codes are saved only if the row already
    ''' holds an article and the editor's Tag is one of the four code columns. Exceptions raised
    ''' while saving are caught inside the Try, so the SelectNextCell call at the end still runs
    ''' whenever the guard passes.
    ''' </summary>
    Private Sub CaptureUsrEditGoToNextControl(ByVal sender As usrRowEditSearchDocMag)
        ' With no selected cell or a disabled editor, the method returns without saving and
        ' without moving to another cell.
        If SelectedCell Is Nothing OrElse oUsrEditArticolo.Enabled = False Then
            Exit Sub
        Else
            Try
                'devo verificare se la riga ha già un articolo selezionato
                If CBool(SelectedRow.Cells("ARTICOLO").Value Is Nothing = False) = True AndAlso (oUsrEditArticolo.Tag = "BAR_CODE" OrElse oUsrEditArticolo.Tag = "CODICE_FORNITORE" OrElse oUsrEditArticolo.Tag = "CODICE_CATALOGO" OrElse oUsrEditArticolo.Tag = "BAR_CODE_FORNITORE") = True Then
                    ' The four code values are read from the current row before any write, and the
                    ' same values are later copied to the other rows.
                    Dim oArt As clsArticolo = DirectCast(SelectedRow.Cells("ARTICOLO").Value, clsArticolo)
                    Dim nIdArticolo As Long = CLng(oArt.IdArticolo)
                    Dim cValBarCode As String = CStr(SelectedRow.Cells("BAR_CODE").Value)
                    Dim cValCodFornitore As String = CStr(SelectedRow.Cells("CODICE_FORNITORE").Value)
                    Dim cValCatalogo As String = CStr(SelectedRow.Cells("CODICE_CATALOGO").Value)
                    Dim cValBarCodeFornitore As String = CStr(SelectedRow.Cells("BAR_CODE_FORNITORE").Value)
                    Dim cSql As StringBuilder = Nothing
                    Dim oPars As clsParameters = Nothing
                    cSql = New StringBuilder
                    ' The master barcode is written only when it differs from the stored value or
                    ' is NULL, so an unchanged barcode leaves ARTICOLI untouched. The single
                    ' :pVALUE parameter serves both the SET and the comparison.
                    cSql.Append("UPDATE ARTICOLI SET BAR_CODE = :pVALUE WHERE IDARTICOLO = :pIDARTICOLO AND (BAR_CODE <> :pVALUE OR BAR_CODE IS NULL)")
                    oPars = New clsParameters
                    oPars.Add(":pVALUE", cValBarCode)
                    oPars.Add(":pIDARTICOLO", nIdArticolo)
                    Connection.ExecuteNonQuery(cSql.ToString, oPars, True)
                    ' The per-anagrafica decode row is maintained only when the anagrafica id is
                    ' greater than 1 and cTipoMovimento is not "U". Otherwise only ARTICOLI is
                    ' updated before propagation.
                    If AnagraficaArticoli.IdAnagrafica > 1 And cTipoMovimento <> "U" Then
                        'verifico se ho un codice espresso per l'anagrafica corrente
                        cSql = New StringBuilder
                        cSql.Append("SELECT IDARTICOLO FROM DECODE_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA")
                        oPars = New clsParameters
                        oPars.Add(":pIDARTICOLO", nIdArticolo)
                        oPars.Add(":pIDANAGRAFICA", AnagraficaArticoli.IdAnagrafica)
                        ' An existing DECODE_ARTICOLI row for this article/anagrafica pair selects
                        ' UPDATE, and an empty result (EOF) selects INSERT. Both statements use
                        ' the same five parameter names, so one parameter set built afterwards
                        ' fits either.
                        Dim oRs As IRecordSet = DirectCast(Connection.ExecuteQuery(cSql.ToString, oPars), IRecordSet)
                        cSql = New StringBuilder
                        If oRs.EOF Then
                            'inserisco 
                            cSql.Append("INSERT INTO DECODE_ARTICOLI")
                            cSql.Append(" (IDARTICOLO, IDANAGRAFICA, COD_EXTERN, COD_CATALOGO, BAR_CODE)")
                            cSql.Append(" VALUES")
                            cSql.Append(" (:pIDARTICOLO, :pIDANAGRAFICA, :pCOD_EXTERN, :pCOD_CATALOGO, :pBAR_CODE)")
                        Else
                            'aggiorno
                            cSql.Append("UPDATE DECODE_ARTICOLI")
                            cSql.Append(" SET ")
                            cSql.Append(" COD_EXTERN = :pCOD_EXTERN, COD_CATALOGO = :pCOD_CATALOGO, BAR_CODE = :pBAR_CODE")
                            cSql.Append(" WHERE IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA")
                        End If
                        ' The lookup recordset is closed before the insert or update command is
                        ' executed on the same connection.
                        oRs.Close()
                        oPars = New clsParameters
                        oPars.Add(":pIDARTICOLO", nIdArticolo)
                        oPars.Add(":pIDANAGRAFICA", AnagraficaArticoli.IdAnagrafica)
                        ' COD_EXTERN falls back in order: supplier barcode, then catalog code,
                        ' then barcode, then the article's own Codice. For example, with an empty
                        ' supplier code, a blank supplier barcode and catalog "K1", COD_EXTERN
                        ' becomes "K1". Appending "" turns a Nothing value into an empty string so
                        ' Trim can be called.
                        If (cValCodFornitore & "").Trim = "" Then
                            If (cValBarCodeFornitore & "").Trim <> "" Then
                                cValCodFornitore = cValBarCodeFornitore
                            ElseIf (cValCatalogo & "").Trim <> "" Then
                                cValCodFornitore = cValCatalogo
                            ElseIf (cValBarCode & "").Trim <> "" Then
                                cValCodFornitore = cValBarCode
                            Else
                                cValCodFornitore = oArt.Codice
                            End If
                        End If
                        oPars.Add(":pCOD_EXTERN", cValCodFornitore)
                        oPars.Add(":pCOD_CATALOGO", cValCatalogo)
                        ' The BAR_CODE column of DECODE_ARTICOLI receives the supplier barcode,
                        ' not the row's BAR_CODE value, which went to ARTICOLI above.
                        oPars.Add(":pBAR_CODE", cValBarCodeFornitore)
                        Connection.ExecuteNonQuery(cSql.ToString, oPars, True)
                    End If
                    'mi assicuro di eseguire puntualmente su tutte le righe diverse da quella corrente... lo faccio a mano e non metto oggetti in comune x evitare perdita di eventi in gestione...
                    Dim oCurRow As DataGridViewRow = SelectedRow
                    For Each oItem As DataGridViewRow In dgvDoc.Rows
                        If oItem.Equals(oCurRow) = False AndAlso oItem.Cells("ARTICOLO").Value Is Nothing = False AndAlso DirectCast(oItem.Cells("ARTICOLO").Value, clsArticolo).IdArticolo = oArt.IdArticolo Then
                            oItem.Cells("BAR_CODE").Value = cValBarCode
                            oItem.Cells("CODICE_FORNITORE").Value = cValCodFornitore
                            oItem.Cells("CODICE_CATALOGO").Value = cValCatalogo
                            oItem.Cells("BAR_CODE_FORNITORE").Value = cValBarCodeFornitore
                        End If
                    Next
                    ' The same propagation is repeated on dgvDiba, so matching rows in both grids
                    ' show the same codes.
                    For Each oItem As DataGridViewRow In dgvDiba.Rows
                        If oItem.Equals(oCurRow) = False AndAlso oItem.Cells("ARTICOLO").Value Is Nothing = False AndAlso DirectCast(oItem.Cells("ARTICOLO").Value, clsArticolo).IdArticolo = oArt.IdArticolo Then
                            oItem.Cells("BAR_CODE").Value = cValBarCode
                            oItem.Cells("CODICE_FORNITORE").Value = cValCodFornitore
                            oItem.Cells("CODICE_CATALOGO").Value = cValCatalogo
                            oItem.Cells("BAR_CODE_FORNITORE").Value = cValBarCodeFornitore
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            SelectNextCell()
        End If
    End Sub
    ''' <summary>
    ''' Evaluates lock rules in order, and once one rule marks the cell read-only the later rules
    ''' are not evaluated. A row with IDVEND &gt; 0 is fully locked unless the document type id is
    ''' 38. Price, VAT and discount columns are locked when cTipoMovimento is "U" or lCanEditListino
    ''' is False. Code columns and DESC_IVA are locked without lCanEditArticoli. DESCRIZIONE is
    ''' always locked, and code columns are locked when DocImportFrom is set. For example,
    ''' PRC_SCONTO1 on a row with IDVEND 0 in a "U" movement returns True. Both navigation methods
    ''' use this to skip cells.
    ''' </summary>
    Private Function IsCellReadOnly(ByVal oCel As DataGridViewCell) As Boolean
        Dim lRet As Boolean = False

        If oCel.OwningRow.Cells("IDVEND").Value Is Nothing = False AndAlso oCel.OwningRow.Cells("IDVEND").Value > 0 AndAlso Me.Documento.TipoDocumento.IdTipoDocumento <> 38 Then
            lRet = True
        End If

        If lRet = False Then
            If cTipoMovimento = "U" OrElse lCanEditListino = False Then
                lRet = oCel.OwningColumn.Name = "PREZZO_LORDO" OrElse oCel.OwningColumn.Name = "PREZZO_NETTO" OrElse oCel.OwningColumn.Name = "DESC_IVA" OrElse oCel.OwningColumn.Name = "PRC_SCONTO1" OrElse oCel.OwningColumn.Name = "PRC_SCONTO2"
            End If
        End If

        If lRet = False AndAlso lCanEditArticoli = False Then
            lRet = oCel.OwningColumn.Name = "CODICE" OrElse oCel.OwningColumn.Name = "BAR_CODE" OrElse oCel.OwningColumn.Name = "BAR_CODE_FORNITORE" OrElse oCel.OwningColumn.Name = "CODICE_CATALOGO" OrElse oCel.OwningColumn.Name = "CODICE_FORNITORE" OrElse oCel.OwningColumn.Name = "DESC_IVA"
        End If

        ' DESCRIZIONE is always reported read-only, so Tab and Enter navigation never stops on it.
        If lRet = False AndAlso oCel.OwningColumn.Name = "DESCRIZIONE" Then
            lRet = True
        End If

        If lRet = False AndAlso DocImportFrom Is Nothing = False Then 'mi assicuro di non permettere modifiche al codice che generano problemi in fase di assegnazione dell'articolo
            lRet = oCel.OwningColumn.Name = "CODICE" OrElse oCel.OwningColumn.Name = "BAR_CODE" OrElse oCel.OwningColumn.Name = "BAR_CODE_FORNITORE" OrElse oCel.OwningColumn.Name = "CODICE_CATALOGO" OrElse oCel.OwningColumn.Name = "CODICE_FORNITORE"
        End If
        Return lRet
    End Function
    ''' <summary>
    ''' Moves backwards: among visible, non-read-only columns whose DisplayIndex is lower than the
    ''' current cell's, it picks the one with the highest DisplayIndex. For example, from
    ''' DisplayIndex 5 with candidates at 2 and 4, it goes to 4. NUM_CONFEZIONI is a candidate only
    ''' when the row's article has QtaConfezione &gt; 0. When nothing qualifies, the editor stays
    ''' closed and no cell is left selected.
    ''' </summary>
    Private Sub SelectPrevCell()
        'prendo l'ultimo controllo settato come accessibile
        If oCurrentGridEdit Is Nothing Then Exit Sub
        ' The editor is closed and the current row and cell are captured before the selection in
        ' both grids is cleared, since the search below needs them.
        CloseEdit()
        Dim oRow As DataGridViewRow = SelectedRow
        Dim oCell As DataGridViewTextBoxCell = SelectedCell
        dgvDoc.ClearSelection()
        dgvDiba.ClearSelection()
        Try
            Dim nIndexFirstCell As Integer = -1
            Dim nDisplayIndex As Integer = -1
            If oRow Is Nothing = False AndAlso oCell Is Nothing = False Then
                For Each oC As DataGridViewColumn In oCurrentGridEdit.Columns
                    If oC.DisplayIndex < oCell.OwningColumn.DisplayIndex AndAlso oCurrentGridEdit.Columns(oC.Index).Visible = True AndAlso IsCellReadOnly(oRow.Cells(oC.Index)) = False Then
                        If nDisplayIndex = -1 OrElse oC.DisplayIndex > nDisplayIndex Then
                            'se il numero dellla colonna è > dell'ultima assegnata la prendo
                            If oC.Name = "NUM_CONFEZIONI" Then
                                If oRow Is Nothing = False AndAlso oRow.Cells("ARTICOLO").Value Is Nothing = False AndAlso DirectCast(oRow.Cells("ARTICOLO").Value, clsArticolo).QtaConfezione > 0 Then
                                    nDisplayIndex = oC.DisplayIndex
                                    nIndexFirstCell = oC.Index
                                End If
                            Else
                                nDisplayIndex = oC.DisplayIndex
                                nIndexFirstCell = oC.Index
                            End If
                        End If
                    End If
                Next
                If nIndexFirstCell >= 0 Then
                    ' After the target cell is selected, SelectedCell is re-read before scrolling
                    ' to its column and opening the editor for it.
                    oRow.Cells(nIndexFirstCell).Selected = True
                    If SelectedCell Is Nothing = False Then
                        Me.EnsureColumnVisible(SelectedCell.ColumnIndex)
                        OpenEdit(SelectedCell.OwningColumn)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub chkLockColonnaEdit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkLockColonnaEdit.CheckedChanged

    End Sub
    ''' <summary>
    ''' Moves forward in one of two modes. Normally it picks, among visible, non-read-only columns
    ''' with a higher DisplayIndex, the one with the lowest DisplayIndex. For example, from
    ''' DisplayIndex 3 with candidates at 1, 4 and 6, it goes to 4. With chkLockColonnaEdit checked,
    ''' it keeps the column and moves down one row instead.
    ''' </summary>
    Private Sub SelectNextCell()
        'prendo l'ultimo controllo settato come accessibile
        If oCurrentGridEdit Is Nothing Then Exit Sub
        CloseEdit()
        Dim oRow As DataGridViewRow = SelectedRow
        Dim oCell As DataGridViewTextBoxCell = SelectedCell

        dgvDoc.ClearSelection()
        dgvDiba.ClearSelection()
        Dim nIndexColLocked As Integer = -1
        ' Lock mode is used only when both a row and a cell were selected. nIndexColLocked stays
        ' -1 otherwise, which selects the column search.
        If chkLockColonnaEdit.Checked AndAlso oRow Is Nothing = False AndAlso oCell Is Nothing = False Then
            nIndexColLocked = oCell.OwningColumn.Index
        End If
        Try
            Dim nIndexFirstCell As Integer = -1
            Dim nDisplayIndex As Integer = -1
            If oRow Is Nothing = False AndAlso oCell Is Nothing = False Then
                If nIndexColLocked = -1 Then
                    For Each oC As DataGridViewColumn In oCurrentGridEdit.Columns
                        If oC.DisplayIndex > oCell.OwningColumn.DisplayIndex AndAlso oCurrentGridEdit.Columns(oC.Index).Visible = True AndAlso IsCellReadOnly(oRow.Cells(oC.Index)) = False Then
                            If oC.Name = "NUM_CONFEZIONI" Then
                                If oRow Is Nothing = False AndAlso oRow.Cells("ARTICOLO").Value Is Nothing = False AndAlso DirectCast(oRow.Cells("ARTICOLO").Value, clsArticolo).QtaConfezione > 0 Then
                                    'controllo che sia la seconda volta che ci passo sopra
                                    If nDisplayIndex = -1 OrElse oC.DisplayIndex < nDisplayIndex Then
                                        nDisplayIndex = oC.DisplayIndex
                                        nIndexFirstCell = oC.Index
                                    End If
                                Else
                                    If nDisplayIndex = -1 OrElse oC.DisplayIndex < nDisplayIndex Then
                                        nDisplayIndex = oC.DisplayIndex
                                        nIndexFirstCell = oC.Index
                                    End If
                                End If
                            ElseIf nDisplayIndex = -1 OrElse oC.DisplayIndex < nDisplayIndex Then
                                nDisplayIndex = oC.DisplayIndex
                                nIndexFirstCell = oC.Index
                            End If
                        End If
                    Next
                Else
                    'ritorno la riga CurrentRow.Index + 1 e mantengo la colonna corrente.
                    If oRow.Index < oCurrentGridEdit.Rows.Count - 1 Then
                        oCurrentGridEdit.Rows(oRow.Index + 1).Cells(oCell.OwningColumn.Index).Selected = True
                        If SelectedCell Is Nothing = False Then
                            Dim oCell2 As DataGridViewCell = SelectedCell
                            ' Before the cell is reselected, the view is reset so the new row
                            ' starts at the first visible column, and then EnsureColumnVisible
                            ' scrolls right to the locked column. For example, locked on QTA in
                            ' row 3, editing continues on QTA in row 4.
                            Dim nFirstColumn As Integer = GetFirstColumnIndexVisible()
                            oCurrentGridEdit.ClearSelection()
                            oCurrentGridEdit.FirstDisplayedCell = oCell2.OwningRow.Cells(nFirstColumn)
                            oCell2.Selected = True
                            Me.EnsureColumnVisible(oCell2.OwningColumn.Index)
                            OpenEdit(oCell2.OwningColumn)
                        End If
                    End If
                End If
                ' Only the column search sets nIndexFirstCell, so this block is skipped in lock
                ' mode and when no candidate column was found.
                If nIndexFirstCell >= 0 Then
                    oRow.Cells(nIndexFirstCell).Selected = True
                    If SelectedCell Is Nothing = False Then
                        Me.EnsureColumnVisible(SelectedCell.ColumnIndex)
                        OpenEdit(SelectedCell.OwningColumn)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Scrolls horizontally only when the column index lies outside the range from the first
    ''' displayed column to that column plus DisplayedColumnCount(False) minus 1. A target at or
    ''' before the first displayed column becomes the first displayed cell. Otherwise it is brought
    ''' into view from the right.
    ''' </summary>
    Private Function EnsureColumnVisible(ByVal Index As Integer) As Boolean
        Dim lRet As Boolean = False
        If oCurrentGridEdit Is Nothing Then Exit Function
        Try
            If Index < oCurrentGridEdit.FirstDisplayedCell.ColumnIndex OrElse Index > oCurrentGridEdit.FirstDisplayedCell.ColumnIndex + oCurrentGridEdit.DisplayedColumnCount(False) - 1 Then
                'bisogna far scorrere la vista 
                If SelectedRow Is Nothing = False Then
                    If oCurrentGridEdit.Columns(Index).DisplayIndex <= oCurrentGridEdit.FirstDisplayedCell.OwningColumn.DisplayIndex Then
                        oCurrentGridEdit.FirstDisplayedCell = SelectedRow.Cells(Index)
                    Else
                        ' GetCellDisplayRectangle with cutOverflow False gives the cell's full
                        ' width, and with True gives only the visible part. A visible width of 0
                        ' means the cell is entirely off-screen.
                        Dim oRect As Rectangle = oCurrentGridEdit.GetCellDisplayRectangle(Index, SelectedRow.Index, False)
                        Dim oRect2 As Rectangle = oCurrentGridEdit.GetCellDisplayRectangle(Index, SelectedRow.Index, True)
                        If oRect2.Width = 0 Then
                            ' While the target is off-screen, the first displayed cell advances
                            ' one visible column at a time until part of the target shows.
                            Do While oRect2.Width = 0
                                oCurrentGridEdit.FirstDisplayedCell = SelectedRow.Cells(oCurrentGridEdit.Columns.GetNextColumn(oCurrentGridEdit.FirstDisplayedCell.OwningColumn, DataGridViewElementStates.Visible, DataGridViewElementStates.None).Index)
                                oRect = oCurrentGridEdit.GetCellDisplayRectangle(Index, SelectedRow.Index, False)
                                oRect2 = oCurrentGridEdit.GetCellDisplayRectangle(Index, SelectedRow.Index, True)
                            Loop
                            oRect = oCurrentGridEdit.GetCellDisplayRectangle(Index, SelectedRow.Index, False)
                            oRect2 = oCurrentGridEdit.GetCellDisplayRectangle(Index, SelectedRow.Index, True)
                            ' Any clipped part is then revealed by adding the hidden width to
                            ' HorizontalScrollingOffset. For example, a 120 px column with 70 px
                            ' visible scrolls by 50 px.
                            If oRect2.Width < oRect.Width Then
                                oCurrentGridEdit.HorizontalScrollingOffset += (oRect.Width - oRect2.Width)
                            End If
                        Else
                            If oRect2.Width < oRect.Width Then
                                oCurrentGridEdit.HorizontalScrollingOffset += (oRect.Width - oRect2.Width)
                            End If
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        Return lRet
    End Function
    ''' <summary>
    ''' Tab moves to the next editable cell, Shift+Tab to the previous one, and Enter to the next.
    ''' Other keys are ignored. The VAT combo and the numeric box use the same key mapping.
    ''' </summary>
    Private Sub CaptureUdmKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyValue = Keys.Tab Then
            If e.Shift = True Then
                'torno alla cella precedente visibile
                SelectPrevCell()
            Else
                'vado alla cella successiva
                SelectNextCell()
            End If
        ElseIf e.KeyValue = Keys.Enter Then
            'vado alla cella successiva
            SelectNextCell()
        End If
    End Sub
    ''' <summary>
    ''' Same key mapping as the unit-of-measure combo, applied to the VAT combo.
    ''' </summary>
    Private Sub CaptureIvaKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        If e.KeyValue = Keys.Tab Then
            If e.Shift = True Then
                'torno alla cella precedente visibile
                SelectPrevCell()
            Else
                'vado alla cella successiva
                SelectNextCell()
            End If
        ElseIf e.KeyValue = Keys.Enter Then
            'vado alla cella successiva
            SelectNextCell()
        End If
    End Sub
    ''' <summary>
    ''' Writes the article editor's current value into the first selected cell of the grid being
    ''' edited. Nothing is written when no row is selected or the editor is disabled.
    ''' </summary>
    Private Sub CaptureUsrEditValueChanged(ByVal sender As usrRowEditSearchDocMag)
        If SelectedRow Is Nothing OrElse oUsrEditArticolo.Enabled = False Then
            Exit Sub
        Else
            oCurrentGridEdit.SelectedCells(0).Value = oUsrEditArticolo.Value
        End If
    End Sub
    ''' <summary>
    ''' Finds the scale whose Sigla equals the text of the chosen combo item among the article's
    ''' ScaleUdm, and the first match wins. It stores both the scale object in SCALA_UDM and its
    ''' Sigla in SIGLA_UDM. If the article has no Udm or no scale matches, the row is left
    ''' unchanged.
    ''' </summary>
    Private Sub CaptureUdmChanged(ByVal sender As Object, ByVal e As EventArgs)
        If SelectedRow Is Nothing OrElse oCmbUdm.Enabled = False OrElse oCmbUdm.SelectedItem Is Nothing Then
            Exit Sub
        Else
            Try
                Dim cUdm As String = oCmbUdm.SelectedItem.ToString
                Dim oArticolo As clsArticolo = DirectCast(SelectedRow.Cells("ARTICOLO").Value, clsArticolo)
                Dim oUdm As clsScalaUDM = Nothing
                If oArticolo.Udm Is Nothing = False Then
                    For Each oU As clsScalaUDM In oArticolo.Udm.ScaleUdm
                        If oU.Sigla = cUdm Then
                            oUdm = oU
                            Exit For
                        End If
                    Next
                End If
                If oUdm Is Nothing = False Then
                    SelectedRow.Cells("SCALA_UDM").Value = oUdm
                    SelectedRow.Cells("SIGLA_UDM").Value = oUdm.Sigla
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The row's current VAT comes from the IVA cell, or from the row's listino when that cell is
    ''' empty. Choosing the VAT the row already has changes nothing.
    ''' </summary>
    Private Sub CaptureIvaChanged(ByVal sender As Object, ByVal e As EventArgs)
        If SelectedRow Is Nothing OrElse oCmbIva.Enabled = False OrElse oCmbIva.SelectedItem Is Nothing Then
            Exit Sub
        Else
            Try
                Dim oItem As clsItemComboStandard = DirectCast(oCmbIva.SelectedItem, clsItemComboStandard)
                Dim oArticolo As clsArticolo = Nothing
                Dim oListino As clsListino = Nothing
                Dim oIva As clsIVA = Nothing

                Dim oCella As DataGridViewCell = SelectedCell
                Dim oRiga As DataGridViewRow = SelectedRow '.Row
                If oRiga.Cells("ARTICOLO").Value Is Nothing = False Then
                    oArticolo = DirectCast(oRiga.Cells("ARTICOLO").Value, clsArticolo)
                End If
                If oRiga.Cells("LISTINO").Value Is Nothing = False Then
                    oListino = DirectCast(oRiga.Cells("LISTINO").Value, clsListino)
                End If

                If oRiga.Cells("IVA").Value Is Nothing = False Then
                    oIva = DirectCast(oRiga.Cells("IVA").Value, clsIVA)
                ElseIf oListino Is Nothing = False Then
                    oIva = oListino.Iva
                End If
                ' The comparison reads as (IdIva = Id) = False, so a new clsIVA is loaded and the
                ' listino rebuilt only when there is no current VAT or the ids differ.
                If oIva Is Nothing OrElse oIva.IdIva = oItem.Id = False Then
                    oIva = New clsIVA(oItem.Id, Connection, False)
                    Dim nVal As Decimal = 0
                    Dim nValNetto As Decimal = 0
                    If oRiga.Cells("PREZZO_LORDO").Value Is Nothing = False Then
                        nVal = CDec(oRiga.Cells("PREZZO_LORDO").Value)
                    End If
                    If oRiga.Cells("PREZZO_NETTO").Value Is Nothing = False Then
                        nValNetto = CDec(oRiga.Cells("PREZZO_NETTO").Value)
                    End If
                    ' A gross price above 0 takes precedence over a net price. For example, with
                    ' gross 0 and net 10 the listino is rebuilt from net 10 with the new VAT id.
                    ' With both at 0 it is rebuilt from a gross price of 0.
                    If nVal > 0 Then
                        oListino = GetListinoDaLordo(oArticolo, AnagraficaArticoli, nVal, oIva.IdIva)
                        SetRow_LISTINO(oRiga, oListino)
                    ElseIf nValNetto > 0 Then
                        oListino = GetListinoDaNetto(oArticolo, AnagraficaArticoli, nValNetto, oIva.IdIva)
                        SetRow_LISTINO(oRiga, oListino)
                    Else
                        oListino = GetListinoDaLordo(oArticolo, AnagraficaArticoli, 0, oIva.IdIva)
                        SetRow_LISTINO(oRiga, oListino)
                    End If

                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Handles a new value in the numeric text box. In PREZZO_LORDO or PREZZO_NETTO, the number is
    ''' stored and the listino is recomputed from it using the row's current VAT, taken from the IVA
    ''' cell or from the existing listino. In other columns the number is stored, quantity and packs
    ''' are kept consistent, and the row totals are recomputed.
    ''' </summary>
    Private Sub CaptureTxtNumberValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If SelectedCell Is Nothing OrElse oTxtEditValue.Enabled = False Then
            Exit Sub
        Else
            Dim oArticolo As clsArticolo = Nothing
            Dim oListino As clsListino = Nothing
            Dim oIva As clsIVA = Nothing

            Dim oCella As DataGridViewTextBoxCell = SelectedCell
            Dim oRiga As DataGridViewRow = SelectedRow '.Row
            If oCella.OwningColumn.Name = "PREZZO_LORDO" OrElse oCella.OwningColumn.Name = "PREZZO_NETTO" Then
                If oRiga.Cells("ARTICOLO").Value Is Nothing = False Then
                    oArticolo = DirectCast(oRiga.Cells("ARTICOLO").Value, clsArticolo)
                End If
                If oRiga.Cells("LISTINO").Value Is Nothing = False Then
                    oListino = DirectCast(oRiga.Cells("LISTINO").Value, clsListino)
                End If
                If oRiga.Cells("IVA").Value Is Nothing = False Then
                    oIva = DirectCast(oRiga.Cells("IVA").Value, clsIVA)
                ElseIf oListino Is Nothing = False Then
                    oIva = oListino.Iva
                End If

                oCella.Value = oTxtEditValue.Number
                If oCella.OwningColumn.Name = "PREZZO_LORDO" Then
                    oListino = GetListinoDaLordo(oArticolo, AnagraficaArticoli, CDec(oCella.Value), oIva.IdIva)
                    SetRow_LISTINO(oRiga, oListino)
                ElseIf oCella.OwningColumn.Name = "PREZZO_NETTO" Then
                    oListino = GetListinoDaNetto(oArticolo, AnagraficaArticoli, CDec(oCella.Value), oIva.IdIva)
                    SetRow_LISTINO(oRiga, oListino)
                End If
            Else
                oCella.Value = oTxtEditValue.Number
                If oRiga.Cells("ARTICOLO").Value Is Nothing = False Then
                    oArticolo = DirectCast(oRiga.Cells("ARTICOLO").Value, clsArticolo)
                End If
                If oArticolo Is Nothing = False Then
                    If oTxtEditValue.Tag.ToString = "NUM_CONFEZIONI" Then
                        ' When the article defines a pack quantity, QTA becomes the number of
                        ' packs times QtaConfezione; for example, 3 packs of 12 give QTA 36. With
                        ' QtaConfezione 0, the pack count is copied into QTA unchanged.
                        If oArticolo.QtaConfezione > 0 Then
                            'idealmente se trovo il carico posso moltiplicare la qta x l'unita di misura.
                            If oArticolo.TipoCausaleEnt Is Nothing = False AndAlso oArticolo.TipoCausaleEnt.Carico Is Nothing = False AndAlso oArticolo.TipoCausaleEnt.Carico.Tipo = "C" Then
                                'moltiplico.
                                oRiga.Cells("QTA").Value = oCella.Value * oArticolo.QtaConfezione
                            Else
                                oRiga.Cells("QTA").Value = oCella.Value * oArticolo.QtaConfezione
                            End If
                        Else
                            oRiga.Cells("QTA").Value = oCella.Value
                        End If
                    ElseIf oTxtEditValue.Tag.ToString = "QTA" Then
                        oRiga.Cells("NUM_CONFEZIONI").Value = CDec("0")
                    End If
                End If
                ' Totals are recomputed for every non-price numeric edit, including when the row
                ' has no article.
                SetRow_TOTALI(SelectedRow)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same Tab, Shift+Tab and Enter mapping as the two combo boxes, applied to the numeric text
    ''' box.
    ''' </summary>
    Private Sub CaptureTxtNumberKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        If e.KeyValue = Keys.Tab Then
            If e.Shift = True Then
                'torno alla cella precedente visibile
                SelectPrevCell()
            Else
                'vado alla cella successiva
                SelectNextCell()
            End If
        ElseIf e.KeyValue = Keys.Enter Then
            'vado alla cella successiva
            SelectNextCell()
        End If
    End Sub
#End Region
#End Region

End Class
