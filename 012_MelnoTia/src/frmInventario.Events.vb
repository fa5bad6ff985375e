' Inventory-count form events that keep each grid row's counted quantity, cost, stock movement and
' totals in step with user edits and barcode scans. Quantity and cost boxes write into the
' selected row, and CalcRigaContata and CalcTotaleContato refresh row and overall totals. A scan
' looks the code up in ARTICOLI, finds the matching article row, adds one to its count and plays
' an OK or error sound. Category header rows, which hold no article in their first cell, toggle
' their articles' visibility when clicked. lFirstActivation holds back selection and category
' handling until the form's first Shown event.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase


    Private Sub txtQta_TextChanged(sender As Object, e As System.EventArgs) Handles txtQta.TextChanged
        ' Writes back only while the box is enabled and a row is selected, so text set while the
        ' box is disabled never reaches the grid.
        If txtQta.Enabled = True AndAlso RowSelected Is Nothing = False Then
            RowSelected.Cells(GetColumnIndex("GIACENZA_NEW")).Value = txtQta.Number
            CalcRigaContata(RowSelected)
        End If
    End Sub

    ''' <summary>
    ''' Brings a row's move and totals, and the counted total, in line with its GIACENZA_NEW, after
    ''' a typed quantity or a scan.
    ''' </summary>
    Private Sub CalcRigaContata(ByVal oRow As DataGridViewRow)
        ' The movement is the absolute gap between expected and counted stock, so its direction is
        ' lost: expected 10 and counted 12 give 2, and so do expected 10 and counted 8.
        oRow.Cells(GetColumnIndex("QTA_MOV")).Value = Math.Abs(oRow.Cells(GetColumnIndex("GIACENZA")).Value - oRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value)
        Try
            ' For example, COSTO_NEW 2.5 and GIACENZA_NEW 4 give TOT_LORDO 10; with
            ' TOT_LORDO_ATTESO 12, TOT_LORDO_DIFF becomes -2. If a multiplication throws, the
            ' remaining totals of this row keep their old values.
            oRow.Cells(GetColumnIndex("TOT_LORDO")).Value = oRow.Cells(GetColumnIndex("COSTO_NEW")).Value * oRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value
            oRow.Cells(GetColumnIndex("TOT_NETTO")).Value = oRow.Cells(GetColumnIndex("IMPONIBILE_NEW")).Value * oRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value


            oRow.Cells(GetColumnIndex("TOT_LORDO_DIFF")).Value = oRow.Cells(GetColumnIndex("TOT_LORDO")).Value - oRow.Cells(GetColumnIndex("TOT_LORDO_ATTESO")).Value
            oRow.Cells(GetColumnIndex("TOT_NETTO_DIFF")).Value = oRow.Cells(GetColumnIndex("TOT_NETTO")).Value - oRow.Cells(GetColumnIndex("TOT_NETTO_ATTESO")).Value
        Catch ex As Exception

        End Try
        CalcTotaleContato()
    End Sub

    Private Sub txtCosto_TextChanged(sender As Object, e As System.EventArgs) Handles txtCosto.TextChanged
        If txtCosto.Enabled = True AndAlso RowSelected Is Nothing = False Then
            ' Only the overall counted total is refreshed here; this row's TOT_LORDO and TOT_NETTO
            ' keep their values until CalcRigaContata next runs for it.
            RowSelected.Cells(GetColumnIndex("COSTO_NEW")).Value = txtCosto.Number
            CalcTotaleContato()
        End If
    End Sub

    Private Sub dgvInventario_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles dgvInventario.Scroll
        CloseEdit()
    End Sub

    Private Sub dgvInventario_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvInventario.SelectionChanged
        If lFirstActivation = False Then
            If dgvInventario.SelectedRows.Count > 0 Then
                ' A row with an article in cell 0 becomes the edit target; a row without one is a
                ' category header whose cell 1 holds the category description.
                If dgvInventario.SelectedRows(0).Cells(0).Value Is Nothing = False Then
                    RowSelected = dgvInventario.SelectedRows(0)
                Else
                    HideShowRowcategoria(dgvInventario.SelectedRows(0).Cells(1).Value.ToString)
                    dgvInventario.ClearSelection()
                    CloseEdit()
                End If
            End If
        End If
    End Sub

    Private Sub HideShowRowcategoria(cCategoria As String)
        For Each row As DataGridViewRow In dgvInventario.Rows
            If row.Cells(0).Value Is Nothing = False Then
                ' Toggling means a second click on the same header shows the rows the first click
                ' hid.
                If CType(row.Cells(0).Value, ClassiArticolo.ClassiArticoli.clsArticolo).Categoria.Descr = cCategoria Then
                    row.Visible = Not row.Visible
                End If
            End If
        Next
    End Sub

    Private Sub txtBarCode_TextChanged(sender As Object, e As System.EventArgs) Handles txtBarCode.TextChanged
        ' A scan counts as complete only when the text ends in a line break; anything typed before
        ' that is just collected.
        If txtBarCode.Text.EndsWith(vbLf) OrElse txtBarCode.Text.EndsWith(vbCr) OrElse txtBarCode.Text.EndsWith(vbCrLf) Then
            Try
                Dim cmdText As String
                Dim oBarCode As String = ""
                oBarCode = txtBarCode.Text
                oBarCode = oBarCode.Replace(vbCr & vbLf, "")
                oBarCode = oBarCode.Replace(vbCr, "")
                oBarCode = oBarCode.Replace(vbLf, "")

                ' Single quotes are doubled so the code stays inside the SQL string literal.
                cmdText = "select * from ARTICOLI where BAR_CODE = '" & oBarCode.Replace("'", "''") & "'"
                Dim oRs As IRecordSet = Connection.ExecuteQuery(cmdText)
                If oRs.EOF = False AndAlso oRs.Fields("idarticolo").IsNull = False Then
                    pctBarCodeFound.Image = ImageListBarCodeSearch.Images(1)
                    Dim lid As Long = oRs.Fields("idarticolo").Value
                    Dim oArticolo As clsArticolo = Nothing
                    ' Articles are cached by id text, so each article is built from the database
                    ' only once per form.
                    If oBarCodeScanned.Contains(lid) Then
                        oArticolo = oBarCodeScanned.Item(lid.ToString)
                    Else
                        oArticolo = New clsArticolo(lid, Connection)
                        oBarCodeScanned.Add(oArticolo, lid.ToString)
                    End If
                    If oArticolo Is Nothing = False Then
                        Dim idx As Integer = GetColumnIndex("ARTICOLO")
                        For Each row As DataGridViewRow In dgvInventario.Rows
                            Try
                                ' Header rows hold no article, so the cast yields Nothing and the
                                ' property access throws; the empty Catch skips those rows.
                                If CType(row.Cells(idx).Value, clsArticolo).IdArticolo = oArticolo.IdArticolo Then
                                    dgvInventario.ClearSelection()
                                    dgvInventario.Rows.Item(row.Index).Selected = True


                                    Exit For
                                End If
                            Catch ex As Exception
                            End Try

                        Next
                        If dgvInventario.SelectedRows.Count > 0 Then
                            With dgvInventario.SelectedRows.Item(0)
                                ' Each scan adds one unit: expected 10 and counted 3 become
                                ' counted 4, and QTA_MOV is recalculated as 6.
                                .Cells(GetColumnIndex("GIACENZA_NEW")).Value += 1
                                CalcRigaContata(dgvInventario.SelectedRows.Item(0))
                                RowSelected = dgvInventario.SelectedRows.Item(0)
                                ' Focus returns to the barcode box so the next scan is typed
                                ' there.
                                txtBarCode.Focus()
                                pctBarCodeFound.Image = ImageListBarCodeSearch.Images(1)
                                mdlArticoliSound.clsArticoliSound.SharedPlay(My.Resources.BarCodeOK1)
                            End With
                        Else
                            pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                            mdlArticoliSound.clsArticoliSound.SharedPlay(My.Resources.BarCodeError1)
                        End If
                    End If
                Else
                    ' Reached when no ARTICOLI row has this code, or its idarticolo is null.
                    pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                    mdlArticoliSound.clsArticoliSound.SharedPlay(My.Resources.BarCodeError1)
                End If

                oRs.Close()
            Catch ex As Exception
                pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                mdlArticoliSound.clsArticoliSound.SharedPlay(My.Resources.BarCodeError1)
            End Try

            ' Clearing the box readies it for the next scan; the TextChanged this raises ends at
            ' once because empty text has no line break.
            txtBarCode.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' This handler and the three below send focus to the barcode box when any part of the barcode
    ''' panel is clicked.
    ''' </summary>
    Private Sub pctViewBarCode_Click(sender As Object, e As System.EventArgs) Handles pctViewBarCode.Click
        txtBarCode.Focus()
    End Sub

    Private Sub lblBarCode_Click(sender As Object, e As System.EventArgs) Handles lblBarCode.Click
        txtBarCode.Focus()
    End Sub

    Private Sub pctBarCodeFound_Click(sender As Object, e As System.EventArgs) Handles pctBarCodeFound.Click
        txtBarCode.Focus()
    End Sub

    Private Sub pnlBarCode_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlBarCode.MouseClick
        txtBarCode.Focus()
    End Sub

    Private Sub frmInventario_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Runs once. Selection is cleared so no row starts as the edit target, and chkCategoria is
        ' enabled only now, so its handler ignores changes made during setup.
        If lFirstActivation Then
            lFirstActivation = False
            dgvInventario.ClearSelection()
            chkCategoria.Enabled = True
            chkCategoria.Select()
            InitTotali()
        End If
    End Sub

    Private Sub chkCategoria_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkCategoria.CheckedChanged
        If lFirstActivation = False Then
            If chkCategoria.Enabled = True Then


                ' CloseEdit runs before InitArticoli reloads the articles.
                CloseEdit()

                InitArticoli()
            End If
        End If
    End Sub

End Class
