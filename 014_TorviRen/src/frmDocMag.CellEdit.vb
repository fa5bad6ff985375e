' Puts floating editors over cells of the dgvDoc and dgvDiba grids: a search editor for code and
' description columns, drop-downs for units of measure and IVA, and a numeric text box for
' quantities, prices and discounts. InitEdit builds these editors once, fills the IVA list and
' attaches their event handlers. OpenEdit first hides everything through CloseEdit. It then finds
' the active grid and cell, moves the editors into that grid's panel and places the matching one
' over the cell, loading its value through one of the Set methods. lEditOpened records whether an
' editor is showing. CaptureUsrEditSearch turns a search in the article editor into a filled row,
' asking first when the article is already present.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase


#Region "Start"

    ''' <summary>
    ''' InitEdit must run before OpenEdit or CloseEdit, because both use the four editor fields
    ''' created here without checking them for Nothing.
    ''' </summary>
    Private Sub InitEdit()

        oUsrEditArticolo = New usrRowEditSearchDocMag

        oCmbUdm = New usrRowEditSearchDocMag.ComboBoxExRaiseTab
        oCmbUdm.DropDownStyle = ComboBoxStyle.DropDownList
        oCmbUdm.TabRaisesEvents = True
        oCmbUdm.EnterRaisesEvents = True

        oCmbIva = New usrRowEditSearchDocMag.ComboBoxExRaiseTab
        oCmbIva.TabRaisesEvents = True
        oCmbIva.EnterRaisesEvents = True
        oCmbIva.DropDownStyle = ComboBoxStyle.DropDownList

        oTxtEditValue = New ClassiInterfaccia.clsTextBoxNumber
        oTxtEditValue.TabRaisesEvents = True
        oTxtEditValue.EnterRaisesEvents = True
        oTxtEditValue.TextAlign = HorizontalAlignment.Right

        ' Any failure in the query or in building clsIVA is swallowed, and the combo keeps only
        ' the items added before it. Initialisation still continues with CloseEdit and the event
        ' wiring.
        Try
            ' nMaxSizeIva ends as the widest IVA description in pixels, measured with the combo's
            ' font. For example, descriptions measuring 60 and 95 pixels leave 95. It is reset to
            ' 0 so a previous run's width is not kept.
            nMaxSizeIva = 0
            ' Ordering by PERC sets the order of the combo items. Each IDIVA loads a clsIVA whose
            ' IdIva and Descr become the item's id and text.
            Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT IDIVA FROM IVA ORDER BY PERC")
            Do While Not oRs.EOF
                Dim oIva As clsIVA = New clsIVA(CLng(oRs.Fields("IDIVA").Value), Connection, False)
                oCmbIva.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oIva.IdIva, oIva.Descr))

                ' A Graphics object is created for each row and disposed by Using, so measuring
                ' leaves no handles open.
                Using oGr As Graphics = oCmbIva.CreateGraphics()
                    Dim szSize As Size = oGr.MeasureString(oIva.Descr, oCmbIva.Font).ToSize()
                    If szSize.Width > nMaxSizeIva Then nMaxSizeIva = szSize.Width
                End Using

                oRs.MoveNext()
            Loop
            oRs.Close()
        Catch ex As Exception

        End Try

        ' Editors are hidden and disabled before their handlers are attached, so the form starts
        ' with no editor open.
        Me.CloseEdit()

        AddHandler oUsrEditArticolo.ValueChanged, AddressOf CaptureUsrEditValueChanged
        AddHandler oUsrEditArticolo.Search, AddressOf CaptureUsrEditSearch
        AddHandler oUsrEditArticolo.GoPrevControl, AddressOf CaptureUsrEditGoToPrevControl
        AddHandler oUsrEditArticolo.GoNextControl, AddressOf CaptureUsrEditGoToNextControl

        AddHandler oCmbUdm.SelectedValueChanged, AddressOf CaptureUdmChanged
        AddHandler oCmbUdm.KeyDown, AddressOf CaptureUdmKeyDown
        AddHandler oCmbIva.SelectedValueChanged, AddressOf CaptureIvaChanged
        AddHandler oCmbIva.KeyDown, AddressOf CaptureIvaKeyDown
        AddHandler oTxtEditValue.TextChanged, AddressOf CaptureTxtNumberValueChanged
        AddHandler oTxtEditValue.KeyDown, AddressOf CaptureTxtNumberKeyDown

    End Sub
#End Region

#Region "      EDIT     "

    ''' <summary>
    ''' Every editor is both disabled and hidden, and lEditOpened is cleared. OpenEdit calls this
    ''' first so that at most one editor shows at a time.
    ''' </summary>
    Private Sub CloseEdit()
        Me.lEditOpened = False
        Me.oUsrEditArticolo.Enabled = False
        Me.oCmbIva.Enabled = False
        Me.oCmbUdm.Enabled = False
        Me.oTxtEditValue.Enabled = False

        Me.oUsrEditArticolo.Visible = False
        Me.oCmbIva.Visible = False
        Me.oCmbUdm.Visible = False
        Me.oTxtEditValue.Visible = False

    End Sub

    ''' <summary>
    ''' oCol may be replaced when the chosen cell is read-only. An empty rectangle at the end means
    ''' nothing opens, whether the cell is off screen, no grid is active or an exception occurred.
    ''' </summary>
    Private Sub OpenEdit(ByVal oCol As DataGridViewColumn)
        Me.CloseEdit()

        Dim oRectCell As New Rectangle

        If Me.SelectedCell IsNot Nothing Then
            ' A read-only cell is skipped with SelectNextCell. On dgvDoc the column is then
            ' re-read from the new selection. If nothing is selected afterwards, oCol becomes
            ' Nothing and the rectangle stays empty, so no editor opens.
            If Me.IsCellReadOnly(Me.SelectedCell) Then
                SelectNextCell()

                If Me.oCurrentGridEdit IsNot Nothing AndAlso Me.oCurrentGridEdit.Equals(Me.dgvDoc) Then
                    If Me.SelectedCell IsNot Nothing AndAlso Me.SelectedCell.OwningColumn IsNot Nothing Then
                        oCol = Me.SelectedCell.OwningColumn
                    Else
                        oCol = Nothing
                        oRectCell = New Rectangle
                    End If
                End If
            End If
        ElseIf Me.SelectedRow IsNot Nothing Then
            ' With no selected cell but a selected row, the row's cell under oCol is tested
            ' instead.
            If Me.IsCellReadOnly(Me.SelectedRow.Cells(oCol.Index)) Then
                SelectNextCell()

                If Me.oCurrentGridEdit IsNot Nothing AndAlso Me.oCurrentGridEdit.Equals(Me.dgvDoc) Then
                    If Me.SelectedCell IsNot Nothing AndAlso Me.SelectedCell.OwningColumn IsNot Nothing Then
                        oCol = Me.SelectedCell.OwningColumn
                    Else
                        oCol = Nothing
                        oRectCell = New Rectangle
                    End If
                End If
            End If
        End If

        Try
            ' If oCurrentGridEdit is Nothing, this call throws, the Catch leaves oRectCell empty
            ' and no editor is shown.
            If Me.oCurrentGridEdit.Equals(dgvDoc) Then

                ' Editors are re-parented to the active grid's panel so their coordinates match
                ' the cell rectangle computed next.
                Me.oUsrEditArticolo.Parent = Me.pnlRighe
                Me.oCmbIva.Parent = Me.pnlRighe
                Me.oCmbUdm.Parent = Me.pnlRighe
                Me.oTxtEditValue.Parent = Me.pnlRighe

                oRectCell = dgvDoc.GetCellDisplayRectangle(dgvDoc.SelectedCells(0).ColumnIndex, dgvDoc.SelectedCells(0).RowIndex, True)

            ElseIf Me.oCurrentGridEdit.Equals(dgvDiba) Then

                Me.oUsrEditArticolo.Parent = Me.pnlDiba
                Me.oCmbIva.Parent = Me.pnlDiba
                Me.oCmbUdm.Parent = Me.pnlDiba
                Me.oTxtEditValue.Parent = Me.pnlDiba

                oRectCell = dgvDiba.GetCellDisplayRectangle(dgvDiba.SelectedCells(0).ColumnIndex, dgvDiba.SelectedCells(0).RowIndex, True)
                ' The rectangle is relative to dgvDiba, so it is shifted by the grid's Top inside
                ' pnlDiba. For example, cell Y 40 with Top 120 gives 160. An empty rectangle is
                ' not shifted, so the test below still rejects it.
                If oRectCell <> New Rectangle Then oRectCell.Y += dgvDiba.Top

            End If
        Catch ex As Exception

        End Try

        If oRectCell <> New Rectangle Then
            ' The column name picks the editor. Each branch sets lEditOpened, places and fills its
            ' editor, then enables, raises and focuses it.
            Select Case oCol.Name
                Case "CODICE", "BAR_CODE", "CODICE_FORNITORE", "BAR_CODE_FORNITORE", _
                     "CODICE_CATALOGO", "DESCRIZIONE"
                    Me.lEditOpened = True
                    Me.oUsrEditArticolo.Location = oRectCell.Location
                    Me.oUsrEditArticolo.Width = oRectCell.Width
                    Me.oUsrEditArticolo.Height = oRectCell.Height
                    Me.SetUsrEditRowArticolo(Me.SelectedRow)
                    Me.oUsrEditArticolo.Visible = True
                    Me.oUsrEditArticolo.Enabled = True
                    Me.oUsrEditArticolo.BringToFront()
                    Me.oUsrEditArticolo.txtEdit.Focus()
                Case "SIGLA_UDM"
                    Me.lEditOpened = True
                    ' The combo is centred vertically in the cell. For example, Y 100, cell height
                    ' 30 and combo height 21 give 100 + 4.5. CInt rounds half to even, so the
                    ' result is 104.
                    Me.oCmbUdm.Location = New Point(oRectCell.X, CInt(oRectCell.Y + (oRectCell.Height - Me.oCmbUdm.Height) / 2))
                    Me.oCmbUdm.Width = oRectCell.Width
                    Me.SetComboUDM(Me.SelectedRow)
                    Me.oCmbUdm.Visible = True
                    Me.oCmbUdm.Enabled = True
                    Me.oCmbUdm.BringToFront()
                    Me.oCmbUdm.Focus()
                Case "DESC_IVA"
                    Me.lEditOpened = True
                    Me.oCmbIva.Location = New Point(oRectCell.X, CInt(oRectCell.Y + (oRectCell.Height - Me.oCmbIva.Height) / 2))
                    Me.oCmbIva.Width = oRectCell.Width
                    Me.SetComboIVA(Me.SelectedRow)
                    Me.oCmbIva.Visible = True
                    Me.oCmbIva.Enabled = True
                    Me.oCmbIva.BringToFront()
                    Me.oCmbIva.Focus()
                Case "QTA", "NUM_CONFEZIONI"
                    Me.lEditOpened = True
                    Me.oTxtEditValue.Location = New Point(oRectCell.X, CInt(oRectCell.Y + (oRectCell.Height - Me.oTxtEditValue.Height) / 2))
                    Me.oTxtEditValue.Width = oRectCell.Width
                    Me.SetTxtValue(Me.SelectedRow)
                    Me.oTxtEditValue.Visible = True
                    Me.oTxtEditValue.Enabled = True
                    Me.oTxtEditValue.BringToFront()
                    Me.oTxtEditValue.Focus()
                Case "PREZZO_LORDO", "PREZZO_NETTO", "PRC_SCONTO1", "PRC_SCONTO2"
                    Me.lEditOpened = True
                    Me.oTxtEditValue.Location = New Point(oRectCell.X, CInt(oRectCell.Y + (oRectCell.Height - Me.oTxtEditValue.Height) / 2))
                    Me.oTxtEditValue.Width = oRectCell.Width
                    Me.SetTxtValue(Me.SelectedRow)
                    Me.oTxtEditValue.Visible = True
                    Me.oTxtEditValue.Enabled = True
                    Me.oTxtEditValue.BringToFront()
                    Me.oTxtEditValue.Focus()
                Case Else
                    ' Columns without an editor hand focus back to the active grid.
                    If Me.oCurrentGridEdit IsNot Nothing Then Me.oCurrentGridEdit.Focus()
            End Select

        End If

    End Sub

    ''' <summary>
    ''' The value comes from SelectedCell rather than oRow. The Tag keeps the column name for later
    ''' use. The text is read-only for CODICE and DESCRIZIONE, so direct typing is possible only in
    ''' the other code columns, such as BAR_CODE.
    ''' </summary>
    Private Sub SetUsrEditRowArticolo(ByVal oRow As DataGridViewRow)

        Try
            Dim oCell As DataGridViewTextBoxCell = Me.SelectedCell
            If oCell IsNot Nothing Then
                Me.oUsrEditArticolo.Value = Convert.ToString(oCell.Value)
                Me.oUsrEditArticolo.Tag = oCell.OwningColumn.Name
                Me.oUsrEditArticolo.txtEdit.SelectAll()
                Me.oUsrEditArticolo.txtEdit.Focus()
                Me.oUsrEditArticolo.txtEdit.ReadOnly = (oCell.OwningColumn.Name = "CODICE" OrElse oCell.OwningColumn.Name = "DESCRIZIONE")
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The combo is rebuilt from the article's ScaleUdm list. Without a SCALA_UDM on the row, the
    ''' first sigla is selected; otherwise the one with the same ScalaUdm is. The combo is left
    ''' disabled here, and OpenEdit enables it afterwards.
    ''' </summary>
    Private Sub SetComboUDM(ByVal oRow As DataGridViewRow)

        Try
            Me.oCmbUdm.Enabled = False
            Me.oCmbUdm.Items.Clear()

            ' Rows without an ARTICOLO leave the combo empty.
            If Me.SelectedRow IsNot Nothing AndAlso Me.SelectedRow.Cells("ARTICOLO").Value IsNot Nothing Then

                Dim oArt As clsArticolo = Me.SelectedRow.Cells("ARTICOLO").Value
                Dim oScala As clsScalaUDM = IIf(Me.SelectedRow.Cells("SCALA_UDM").Value IsNot Nothing, CType(Me.SelectedRow.Cells("SCALA_UDM").Value, clsScalaUDM), Nothing)

                If oArt.Udm IsNot Nothing Then

                    For Each oScalaUdm As clsScalaUDM In oArt.Udm.ScaleUdm
                        Me.oCmbUdm.Items.Add(oScalaUdm.Sigla)
                        If oScala Is Nothing Then
                            If Me.oCmbUdm.Items.Count = 1 Then Me.oCmbUdm.SelectedItem = oScalaUdm.Sigla
                        Else
                            If oScalaUdm.ScalaUdm = oScala.ScalaUdm Then Me.oCmbUdm.SelectedItem = oScalaUdm.Sigla
                        End If
                    Next

                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The IVA is taken from the row's LISTINO if present, otherwise from its IVA cell, otherwise
    ''' from clsIVA.GetIvaDefault. Items are not cleared here because InitEdit filled them once.
    ''' </summary>
    Private Sub SetComboIVA(ByVal oRow As DataGridViewRow)

        Try
            Me.oCmbIva.Enabled = False

            If Me.SelectedRow IsNot Nothing AndAlso Me.SelectedRow.Cells("ARTICOLO").Value IsNot Nothing Then

                Dim oIva As clsIVA = Nothing
                If Me.SelectedRow.Cells("LISTINO").Value IsNot Nothing Then
                    oIva = DirectCast(Me.SelectedRow.Cells("LISTINO").Value, clsListino).Iva
                ElseIf Me.SelectedRow.Cells("IVA").Value IsNot Nothing Then
                    oIva = DirectCast(Me.SelectedRow.Cells("IVA").Value, clsIVA)
                Else
                    oIva = clsIVA.GetIvaDefault(Me.Connection)
                End If

                ' Items are matched by Id. If none matches, the combo keeps its previous
                ' selection.
                For Each oItem As ClassiInterfaccia.clsItemComboStandard In Me.oCmbIva.Items
                    If oItem.Id = oIva.IdIva Then
                        Me.oCmbIva.SelectedItem = oItem
                        Exit For
                    End If
                Next

            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' The mask depends on the column. NUM_CONFEZIONI, and QTA without an article, use whole
    ''' numbers; PRC_SCONTO1 and PRC_SCONTO2 use two decimals. QTA with an article uses its
    ''' Decimali, and price columns use nArrotondamentoACQ.
    ''' </summary>
    Private Sub SetTxtValue(ByVal oRow As DataGridViewRow)

        Try
            Dim oCell As DataGridViewTextBoxCell = Me.SelectedCell
            If oCell IsNot Nothing Then

                Dim oArticolo As clsArticolo = Nothing
                Dim oListino As clsListino = Nothing
                Dim oIva As clsIVA

                Dim nValue As Decimal = 0

                ' An empty cell is edited as 0.
                If oCell.Value IsNot Nothing Then nValue = oCell.Value
                If oRow.Cells("ARTICOLO").Value IsNot Nothing Then oArticolo = oRow.Cells("ARTICOLO").Value

                If oRow.Cells("LISTINO").Value IsNot Nothing Then oListino = oRow.Cells("LISTINO").Value

                If oRow.Cells("IVA").Value IsNot Nothing Then
                    oIva = oRow.Cells("IVA").Value
                ElseIf Not oListino Is Nothing Then
                    oIva = oListino.Iva
                End If

                Me.oTxtEditValue.Enabled = False

                ' Number is zeroed before the mask changes and restored afterwards, so the old
                ' value is never shown under the new mask.
                Me.oTxtEditValue.Number = 0
                If oCell.OwningColumn.Name = "NUM_CONFEZIONI" Then
                    Me.oTxtEditValue.Mask = "###,###,##0"
                ElseIf oCell.OwningColumn.Name = "QTA" Then
                    If oArticolo Is Nothing Then
                        Me.oTxtEditValue.Mask = "###,###,##0"
                    Else
                        ' For example, Decimali 3 pads "0" to "000", giving "#,##0.000". Decimali
                        ' 0 gives "#,##0".
                        Me.oTxtEditValue.Mask = "#,##0" & IIf(oArticolo.Decimali > 0, "." & "0".PadRight(CInt(oArticolo.Decimali), "0"c), "")
                    End If
                ElseIf oCell.OwningColumn.Name = "PRC_SCONTO1" OrElse oCell.OwningColumn.Name = "PRC_SCONTO2" Then
                    Me.oTxtEditValue.Mask = "##0.00"
                Else
                    Me.oTxtEditValue.Mask = "###,###,##0" & IIf(Me.nArrotondamentoACQ > 0, "." & "0".PadRight(CInt(Me.nArrotondamentoACQ), "0"c), "")
                End If
                Me.oTxtEditValue.Number = nValue
                Me.oTxtEditValue.Tag = oCell.OwningColumn.Name

            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Acts only when a row is selected and the article editor is enabled. GetArticolo is called
    ''' with an empty string, and only the first entry of the returned SortedList, the one with the
    ''' lowest key, is used.
    ''' </summary>
    Private Sub CaptureUsrEditSearch(ByVal sender As usrRowEditSearchDocMag)
        If Not Me.SelectedRow Is Nothing AndAlso Me.oUsrEditArticolo.Enabled Then

            Dim nIdList As Long = 0
            Dim nId_cv1 As Decimal = Nothing
            Dim nId_cv2 As Decimal = Nothing
            Dim oCVList As System.Collections.SortedList = Me.GetArticolo("", nIdList, nId_cv1, nId_cv2)

            Dim oArticolo As clsArticolo = Nothing
            If oCVList IsNot Nothing AndAlso oCVList.Count > 0 Then
                For Each oDict As DictionaryEntry In oCVList
                    With oDict
                        oArticolo = CType(.Value, clsItemGetArticolo).Articolo
                        Exit For
                    End With
                Next
            End If

            If Not oArticolo Is Nothing Then
                Dim lOpInsert As Boolean = True
                Try
                    If Not Me.oCurrentGridEdit Is Nothing Then
                        ' The same nIdList, nId_cv1 and nId_cv2 variables passed to GetArticolo
                        ' are used to look for the article already in the grid. A non-negative
                        ' index means it is present.
                        Dim nRowIndex As Object = GetRowIndexArticoloInGrid(Me.oCurrentGridEdit, oArticolo, True, nIdList, nId_cv1, nId_cv2)
                        If nRowIndex >= 0 Then
                            ' Answering Yes keeps the insertion. Answering No clears both grid
                            ' selections, scrolls to the existing row, selects its first visible
                            ' cell and opens the editor there.
                            lOpInsert = (BoxMsgBox.Message("Prodotto già inserito, proseguire ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                            If Not lOpInsert Then
                                Try
                                    ResetSelectDgvDiba()
                                    ResetSelectDgvDoc()
                                    Dim nFirstCell As Integer = GetFirstColumnIndexVisible()
                                    Me.oCurrentGridEdit.FirstDisplayedCell = Me.oCurrentGridEdit.Rows(nRowIndex).Cells(nFirstCell)
                                    Me.oCurrentGridEdit.Rows(nRowIndex).Cells(nFirstCell).Selected = True
                                    OpenEdit(Me.oCurrentGridEdit.SelectedCells(0).OwningColumn)
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' If the duplicate check throws, the article is inserted anyway.
                    lOpInsert = True

                End Try

                If lOpInsert Then
                    ' The row is filled in order: ARTICOLO, then LISTINO from GetListino, then
                    ' totals. Editing then reopens on the selected cell or, if there is none, on
                    ' the CODICE column.
                    SetRow_ARTICOLO(Me.SelectedRow, oArticolo)
                    SetRow_LISTINO(Me.SelectedRow, GetListino(oArticolo, Me.AnagraficaArticoli, 0L))
                    SetRow_TOTALI(Me.SelectedRow)
                    If Me.SelectedCell IsNot Nothing Then
                        OpenEdit(Me.SelectedCell.OwningColumn)
                    Else
                        OpenEdit(Me.SelectedRow.Cells("CODICE").OwningColumn)
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves back one cell only while a cell is selected and the article editor is enabled.
    ''' </summary>
    Private Sub CaptureUsrEditGoToPrevControl(ByVal sender As usrRowEditSearchDocMag)
        If Not Me.SelectedCell Is Nothing AndAlso Me.oUsrEditArticolo.Enabled Then
            SelectPrevCell()
        End If

    End Sub

End Class
