' Shows the VENDITORI table in an editable grid dialog, saves the edits back to the database, and
' prints the enabled rows. GestioneVenditori stores the connection in the module field and builds
' the grid columns. It then loads one row per record and reopens the dialog until a save pass
' after OK ends without errors, or the user cancels. Printing reaches PrintVenditori through the
' form's PrintClicked event, and the grid is copied into a PDF preview. Editing the extended-code
' column captures the grid's text editor into CurrentControlEdit, so a double-click can fill in a
' generated barcode. GestioneVenditori releases that editor when the session ends.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data
Imports libPrintDocuments
Imports System.IO

Public Module mdlVenditori

    ''' <summary>
    ''' Set on each call to GestioneVenditori and used by the save pass and by the barcode generator
    ''' in CaptureEditDoubleClick, so it must be assigned before either runs.
    ''' </summary>
    Public Connection As IConnection

    Public Sub GestioneVenditori(ByVal oConnection As IConnection)

        Connection = oConnection

        Dim FormEditVenditori As New frmEditTable

        FormEditVenditori.lblTitleEdit.Text = "Tabella dei venditori"

        FormEditVenditori.dgvEdit.Rows.Clear()
        FormEditVenditori.dgvEdit.Columns.Clear()
        ' The new-row placeholder is added back once all columns stand: Mono's grid sizes an
        ' AllCells column over that row before giving it the new column's cell.
        FormEditVenditori.dgvEdit.AllowUserToAddRows = False

        'ID
        Dim ColIdVenditore As New DataGridViewTextBoxColumn
        ' The hidden key column: a value that does not parse as a Long marks the row as new at
        ' save time, and a parsed id is used as the UPDATE key.
        ColIdVenditore.Name = "IDVENDITORE"
        ColIdVenditore.Visible = False
        FormEditVenditori.dgvEdit.Columns.Add(ColIdVenditore)

        'COGNOME
        Dim ColCognome As New DataGridViewTextBoxColumn
        ColCognome.Name = "COGNOME"
        ColCognome.Visible = True
        ColCognome.HeaderText = "Cognome"
        ColCognome.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FormEditVenditori.dgvEdit.Columns.Add(ColCognome)

        'NOME
        Dim ColNome As New DataGridViewTextBoxColumn
        ColNome.Name = "NOME"
        ColNome.Visible = True
        ColNome.HeaderText = "Nome"
        ColNome.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FormEditVenditori.dgvEdit.Columns.Add(ColNome)

        'ENABLED
        Dim ColEnabled As New DataGridViewCheckBoxColumn
        ColEnabled.Name = "ENABLED"
        ColEnabled.Visible = True
        ColEnabled.HeaderText = "Abilitato"
        ColEnabled.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FormEditVenditori.dgvEdit.Columns.Add(ColEnabled)

        'CODICE
        Dim ColCodice As New DataGridViewTextBoxColumn
        ColCodice.Name = "CODICE"
        ColCodice.Visible = True
        ColCodice.HeaderText = "Codice"
        ColCodice.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FormEditVenditori.dgvEdit.Columns.Add(ColCodice)

        'CODICE ESTESO
        Dim ColCodiceEsteso As New DataGridViewTextBoxColumn
        ColCodiceEsteso.Name = "CODICE_ESTESO"
        ColCodiceEsteso.Visible = True
        ColCodiceEsteso.HeaderText = "Codice Esteso"
        ColCodiceEsteso.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FormEditVenditori.dgvEdit.Columns.Add(ColCodiceEsteso)
        FormEditVenditori.dgvEdit.AllowUserToAddRows = True

        Try
            Dim StrSql As String = "select * from venditori order by cognome, nome"
            Dim rs As IRecordSet = Connection.ExecuteQuery(StrSql)
            Do While Not rs.EOF
                Dim Riga As New DataGridViewRow

                ' Each cell is added in column order, so the hand-built row lines up with the
                ' grid's columns when it is added below.
                For Each OldColumn As DataGridViewColumn In FormEditVenditori.dgvEdit.Columns
                    If OldColumn.Name = "ENABLED" Then
                        Dim NewCell As New DataGridViewCheckBoxCell
                        ' The checkbox maps checked to 1 and unchecked to 0, the numbers stored in
                        ' ENABLED, and a NULL field leaves the box unchecked.
                        NewCell.TrueValue = 1
                        NewCell.FalseValue = 0
                        NewCell.Value = 0
                        If Not rs.Fields(OldColumn.Name).IsNull Then
                            NewCell.Value = rs.Fields(OldColumn.Name).Value
                        End If
                        Riga.Cells.Add(NewCell)
                    Else
                        Dim NewCell As New DataGridViewTextBoxCell
                        NewCell.Style = OldColumn.CellTemplate.Style
                        ' Text cells hold the field as a string, and a NULL field leaves the cell
                        ' empty.
                        If Not rs.Fields(OldColumn.Name).IsNull Then
                            NewCell.Value = rs.Fields(OldColumn.Name).Value.ToString
                        End If
                        Riga.Cells.Add(NewCell)
                    End If
                Next

                FormEditVenditori.dgvEdit.Rows.Add(Riga)
                rs.MoveNext()
            Loop

            rs.Close()

        Catch ex As Exception
            BoxMsgBox.Message("Errore nel caricamento dei venditori.", MsgBoxStyle.OkOnly, Drawing.ContentAlignment.MiddleCenter)
        End Try

        FormEditVenditori.dgvEdit.Refresh()
        ' The widths were measured over the loaded rows under AllCells. NotSet now hands sizing
        ' back to the grid-level mode, so later edits do not make the columns resize.
        For Each Col As DataGridViewColumn In FormEditVenditori.dgvEdit.Columns
            Col.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Next

        AddHandler FormEditVenditori.PrintClicked, AddressOf CapturePrintClicked

        AddHandler FormEditVenditori.dgvEdit.EditingControlShowing, AddressOf CaptureEditCell

        ' The dialog is shown again as long as ExeSave stays True. A failed row sets it back, and
        ' the same form reopens with its edited grid intact, while Cancel leaves without saving.
        Dim ExeSave As Boolean = True
        Do While ExeSave
            If FormEditVenditori.ShowDialog = DialogResult.OK Then
                ExeSave = False
                'Salva i dati
                For Each Riga As DataGridViewRow In FormEditVenditori.dgvEdit.Rows
                    If Not Riga.IsNewRow Then
                        Try
                            Dim StrSql As New Text.StringBuilder
                            Dim Param As New clsParameters
                            Dim IdVenditrice As Long = 0
                            Try
                                ' A row the user added has Nothing in this cell. ToString then
                                ' throws, and the catch below turns that into 0, so such rows take
                                ' the INSERT branch.
                                If Not Long.TryParse(Riga.Cells("IDVENDITORE").Value.ToString, IdVenditrice) Then
                                    IdVenditrice = 0
                                End If

                            Catch ex As Exception
                                IdVenditrice = 0
                            End Try

                            ' IDVENDITORE is not in the INSERT column list; the id the insert gives
                            ' the row goes back into the grid's ID cell, so a later save pass updates it.
                            If IdVenditrice = 0 Then
                                StrSql.Append("INSERT INTO VENDITORI (COGNOME, NOME, CODICE, ENABLED, CODICE_ESTESO) VALUES (:pCOGNOME, :pNOME, :pCODICE, :pENABLED, :pCODICE_ESTESO)")

                                Param.Add(":pCOGNOME", Riga.Cells("COGNOME").Value)
                                Param.Add(":pNOME", Riga.Cells("NOME").Value)
                                Param.Add(":pENABLED", Riga.Cells("ENABLED").Value)

                                Param.Add(":pCODICE", Riga.Cells("CODICE").Value)
                                Param.Add(":pCODICE_ESTESO", Riga.Cells("CODICE_ESTESO").Value)

                                ' The connection call takes IDVENDITORE as the column to report
                                ' back, and its result is written into the row's hidden cell as
                                ' text.
                                Riga.Cells("IDVENDITORE").Value = Connection.ExecuteNonQuery(StrSql.ToString, "IDVENDITORE", Param, True).ToString

                            Else
                                StrSql.Append("UPDATE VENDITORI SET COGNOME = :pCOGNOME, NOME = :PNOME, CODICE = :pCODICE, ENABLED = :pENABLED, CODICE_ESTESO = :pCODICE_ESTESO WHERE IDVENDITORE = :pIDVENDITORE")

                                Param.Add(":pCOGNOME", Riga.Cells("COGNOME").Value)
                                Param.Add(":pNOME", Riga.Cells("NOME").Value)
                                Param.Add(":pENABLED", Riga.Cells("ENABLED").Value)

                                Param.Add(":pCODICE", Riga.Cells("CODICE").Value)
                                Param.Add(":pCODICE_ESTESO", Riga.Cells("CODICE_ESTESO").Value)

                                Param.Add(":pIDVENDITORE", Riga.Cells("IDVENDITORE").Value)
                                Connection.ExecuteNonQuery(StrSql.ToString, Param, True)

                            End If

                        Catch ex As Exception
                            ExeSave = True
                            BoxMsgBox.Message("Errore nel salvataggio.", MsgBoxStyle.OkOnly, Drawing.ContentAlignment.MiddleCenter)
                        End Try

                    End If
                Next

            Else
                ExeSave = False
            End If

        Loop

        ' Resetting to Nothing matters because CaptureEditCell captures an editor only when this
        ' field is empty. Without the reset, the next session would keep the disposed control and
        ' never hook its own grid.
        If Not CurrentControlEdit Is Nothing Then
            RemoveHandler CurrentControlEdit.MouseDoubleClick, AddressOf CaptureEditDoubleClick
            CurrentControlEdit.Dispose()
            CurrentControlEdit = Nothing
        End If

        FormEditVenditori.Close()
        FormEditVenditori.Dispose()
        FormEditVenditori = Nothing

    End Sub

    ''' <summary>
    ''' Raised by the edit form with itself as the argument, so printing reflects the grid's current
    ''' unsaved contents.
    ''' </summary>
    Private Sub CapturePrintClicked(ByVal oFormEditVenditori As frmEditTable)
        PrintVenditori(oFormEditVenditori.dgvEdit)
    End Sub

    Private Sub PrintVenditori(ByVal oGridCopy As DataGridView)

        ' A separate grid is built so that the hidden ID column, the ENABLED checkbox and disabled
        ' rows stay out of the printout. Only visible columns other than ENABLED are copied.
        Dim dgvPrint As New DataGridView
        For Each oCol As DataGridViewColumn In oGridCopy.Columns
            If oCol.Visible AndAlso oCol.Name <> "ENABLED" Then
                Dim newCol As New DataGridViewTextBoxColumn
                newCol.Name = oCol.Name
                newCol.HeaderText = oCol.HeaderText
                dgvPrint.Columns.Add(newCol)
            End If
        Next

        For Each oRow As DataGridViewRow In oGridCopy.Rows
            ' Only saved or loaded rows whose checkbox value equals 1 are printed. An unchecked
            ' box holds 0, and a row added in the dialog may hold Nothing; neither matches.
            If Not oRow.IsNewRow AndAlso oRow.Cells("ENABLED").Value = 1 Then
                Dim newRow As New DataGridViewRow
                For Each oCell As DataGridViewCell In oRow.Cells
                    ' Cells whose column was dropped from the print grid are skipped, so the
                    ' remaining cells keep the print grid's column order.
                    If dgvPrint.Columns.Contains(oCell.OwningColumn.Name) Then
                        Dim newCell As New DataGridViewTextBoxCell
                        newCell.Value = oCell.Value
                        newCell.Style = New DataGridViewCellStyle(oCell.Style)
                        newRow.Cells.Add(newCell)
                    End If
                Next
                dgvPrint.Rows.Add(newRow)
            End If
        Next

        Dim TempFile As String = ""
        Try
            Dim PrintDgv As New clsPrintDataGridView(dgvPrint, "Venditori")

            ' If the user agrees, the CODICE_ESTESO column is printed as EAN13 barcodes instead of
            ' plain text.
            If BoxMsgBox.Message("Stampare il codice esteso come Barcode ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Drawing.ContentAlignment.MiddleCenter) = vbYes Then
                PrintDgv.ListBarCodeField.Add("CODICE_ESTESO", "EAN13")
            End If

            ' The PDF goes to a temporary file, the user picks A4 or landscape, and the file is
            ' removed once the preview call returns.
            TempFile = clsPdfDocument.GetTemptPdfFileName("VENDITORI")
            PrintDgv.PrintToFile(TempFile, clsPrintPdfA4orLandscape.MenuA4orLandScape)
            clsPdfDocument.PrintPreviewPdf(TempFile)
            File.Delete(TempFile)

        Catch ex As Exception
            BoxMsgBox.Message("Errore nella stampa.", MsgBoxStyle.OkOnly, Drawing.ContentAlignment.MiddleCenter)
            Try
                ' The temporary file is removed on a best-effort basis, and any error from the
                ' delete is swallowed so the error message above remains the only one shown.
                If TempFile <> "" AndAlso File.Exists(TempFile) Then File.Delete(TempFile)
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' The grid's text editor captured while a CODICE_ESTESO cell was being edited. It stays hooked
    ''' for the rest of the session and is cleaned up by GestioneVenditori.
    ''' </summary>
    Public CurrentControlEdit As System.Windows.Forms.TextBox

    Private Sub CaptureEditCell(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Try
            ' The editing control's parent's parent is the grid, and its current cell tells which
            ' column is being edited. Any failed cast or lookup is swallowed, and nothing is
            ' captured then.
            If DirectCast(DirectCast(e.Control.Parent.Parent, System.Windows.Forms.DataGridView).CurrentCell, DataGridViewTextBoxCell).OwningColumn.Name = "CODICE_ESTESO" Then

                ' The editor is hooked only once, so repeated edits do not stack extra
                ' double-click handlers.
                If CurrentControlEdit Is Nothing Then
                    CurrentControlEdit = DirectCast(e.Control, TextBox)
                    AddHandler CurrentControlEdit.MouseDoubleClick, AddressOf CaptureEditDoubleClick
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CaptureEditDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try
            ' The captured editor stays hooked after the user moves to other text columns, so the
            ' current column is checked again before offering a barcode.
            If DirectCast(CurrentControlEdit.Parent.Parent, System.Windows.Forms.DataGridView).CurrentCell.OwningColumn.Name <> "CODICE_ESTESO" Then
                Exit Sub
            End If
            If BoxMsgBox.Message("Generare un Codice BarCode Ean13 ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Drawing.ContentAlignment.MiddleCenter) = vbYes Then
                ' The generated code replaces the editor's text, and the cell takes the new value
                ' once the edit is committed.
                CurrentControlEdit.Text = clsArticolo.GetNewBarCode(Connection)
            End If
        Catch ex As Exception

        End Try

    End Sub

End Module
