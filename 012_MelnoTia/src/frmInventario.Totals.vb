' Builds and fills the inventory totals grid: a fixed set of value columns, extra columns read
' from the general-properties table, and three summary rows for gross, net and quantity.
' InitTotali clears and rebuilds dgvTotali, then calls CreateTotaliInventario, which fills the
' grid on a background thread. CalcTotaleContato recomputes only the counted-stock column from the
' rows of dgvInventario. The flag lCreateTotali gates all three: when it is False the grid and
' loading image stay hidden, no thread starts and the counted totals are not recalculated.
Imports System.Threading

Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase

#Region "DICHIARAZIONE VARIABILI"

    'Variabili per la connessione

    'variabili per la gestione dei threads


    'Questa zona di dichiarazioni gestisce tutto cio che riguarda la tabella dei totali Inventario
#Region "TOTALI INVENTARIO"


    'variabile che gestisce la creazione della tabella totali inventario

#End Region

#End Region

#Region "TOTALI INVENTARIO"

    ''' <summary>
    ''' Rebuilds the totals grid from nothing on every call, so columns, rows and the list of
    ''' percentage columns never carry over from an earlier build.
    ''' </summary>
    Private Sub InitTotali()
        'Svuoto la tabella 
        dgvTotali.Rows.Clear()
        'Svuoto anche le colonne 
        dgvTotali.Columns.Clear()

        ' The grid and the loading image are both shown only when totals are enabled.
        dgvTotali.Visible = lCreateTotali
        pctLoadingTotali.Visible = lCreateTotali

        'Definizione delle colonne si parte dalla colonna titolo
        oListColPercentuale = New SortedList

        ' Any exception not caught by an inner block ends the build at that point, and the thread
        ' in CreateTotaliInventario is then never started.
        Try
            ' The untitled first column holds the row labels Lordo, Netto and Qta written when the
            ' rows are built below.
            Dim oColumn As New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "TITOLO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = ""
            dgvTotali.Columns.Add(oColumn)

            'Definizione colonna INIZIALE
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "INIZIALE"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Iniziale"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The format applies the current culture's separators with two decimals, so 1234.5
            ' appears as 1,234.50 under an English culture; it is copied onto each manually built
            ' cell further down.
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                ' A fixed column is hidden only when a client with a positive ID is set and its
                ' property lookup returns exactly "DISABILITATO"; no client, a zero ID, any other
                ' value or a failed lookup all leave the column visible.
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_INIZIALE", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna ATTESO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "ATTESO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Atteso"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_ATTESO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna CONTATO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "CONTATO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Contato"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_CONTATO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try

            'Definizione colonna DIFFERENZA
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "DIFFERENZA"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Differenza"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_DIFFERENZA", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna ENTRATO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "ENTRATO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Entrato"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_ENTRATO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna ENTRATO AUTO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "ENTRATO_AUTO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Entrato Aut."
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                ' The property key ends in ENTRATO_AUT while the column is named ENTRATO_AUTO, so
                ' keys and column names do not always match.
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_ENTRATO_AUT", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna ENTRATO RESO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "ENTRATO_RESO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Entrato Reso"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_ENTRATO_RES", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna USCITO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "USCITO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Uscito"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)


            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_USCITO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try

            'Definizione colonna DEPERITO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            ' Code that looks columns up by name must use DEPERITO, even though the header reads
            ' Danni.
            oColumn.Name = "DEPERITO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Danni"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_DEPERITO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna TRASFERITO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            ' The column is named TRASFERIMENTI, but its visibility key uses TRASFERITO.
            oColumn.Name = "TRASFERIMENTI"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Trasfer."
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_TRASFERITO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna CONSUMO
            oColumn = New DataGridViewTextBoxColumn
            oColumn.Visible = True
            oColumn.Name = "CONSUMO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Consumo"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)

            'controllo se c'è il client settato per gestire la visibilita o meno delle colonne
            Try
                If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTFIX_CONSUMO", "ABILITATO") = "DISABILITATO" Then
                    oColumn.Visible = False
                End If
            Catch ex As Exception

            End Try


            'Definizione colonna TIPO
            oColumn = New DataGridViewTextBoxColumn
            ' Hidden column without a header that holds the row codes L, N and Q; these are the
            ' same codes CalcTotaleContato passes to SetTotaliInventario to select a row.
            oColumn.Visible = False
            oColumn.Name = "TIPO"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvTotali.Columns.Add(oColumn)

            'Definizione colonna VENDUTO
            oColumn = New DataGridViewTextBoxColumn
            ' VENDUTO has no visibility property and is always shown.
            oColumn.Visible = True
            oColumn.Name = "VENDUTO"
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            oColumn.HeaderText = "Venduto"
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oColumn.CellTemplate.Style.Format = "#,##0.00"
            dgvTotali.Columns.Add(oColumn)


            Try
                ' Every INVENTARIO_VIEW_TOTVAR row defines one extra column, and sorting by the
                ' whole value sets the order in which those columns are added.
                Dim strSQL As String = "select PROPRIETA, VALORE from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_VIEW_TOTVAR' order by VALORE"
                Dim oRecord As Priradex.Data.IRecordSet
                oRecord = oConnection.ExecuteQuery(strSQL)
                While Not oRecord.EOF
                    Dim strToSplit As String = oRecord.Fields("valore").Value
                    Dim strNomeColonna As String = ""
                    Dim strFormula As String = ""
                    Dim strParam1 As String = ""
                    Dim strParam2 As String = ""
                    Dim strTipo As String = ""
                    Dim strPrintVisible As String = ""

                    ' Each value is expected as a name part, "=", then five "|" separated fields:
                    ' formula, first parameter, second parameter, type and print-visible flag. A
                    ' value without "=" or "|" is skipped.
                    If strToSplit.Contains("=") Then
                        ' The first four characters of the name part are dropped, so they change
                        ' the sort order but not the column name; a name part shorter than four
                        ' characters throws.
                        strNomeColonna = strToSplit.Split("=")(0).Substring(4)
                        If strToSplit.Split("=")(1).Contains("|") Then
                            strFormula = strToSplit.Split("=")(1).Split("|")(0)
                            strParam1 = strToSplit.Split("=")(1).Split("|")(1)
                            strParam2 = strToSplit.Split("=")(1).Split("|")(2)
                            strTipo = strToSplit.Split("=")(1).Split("|")(3)
                            ' Fewer than five fields throws here, and the catch below ends the
                            ' loop, so no further property rows become columns.
                            strPrintVisible = strToSplit.Split("=")(1).Split("|")(4)

                            'definisco la colonna
                            oColumn = New DataGridViewTextBoxColumn
                            ' Visible only when the flag reads "true" in any letter case after
                            ' trimming; any other text adds the column hidden.
                            oColumn.Visible = strPrintVisible.Trim.ToUpper = "TRUE"
                            oColumn.Name = strNomeColonna
                            ' For "xxxxMARG=F|A|B|PERCENTUALE|true" the column is named MARG with
                            ' Tag "FAB"; the tag is the key used for percentage columns.
                            oColumn.Tag = strFormula & strParam1 & strParam2
                            oColumn.CellTemplate.Style.Format = "#,##0.00"
                            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                            ' A percentage column gets a second header line with "%", so the
                            ' header above reads MARG then %.
                            oColumn.HeaderText = strNomeColonna & IIf(strTipo = "PERCENTUALE", vbCrLf & "%", "")

                            'se è di tipo percentuale, lo salvo in una lista così da modificarne esclusivamente questa tipologia
                            If strTipo = "PERCENTUALE" Then
                                ' SortedList.Add throws on a duplicate key, so a tag already
                                ' listed is skipped and two columns with the same formula and
                                ' parameters share one entry.
                                If Not oListColPercentuale.ContainsKey(oColumn.Tag) Then oListColPercentuale.Add(oColumn.Tag, oColumn.Tag)
                            End If

                            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            dgvTotali.Columns.Add(oColumn)
                        End If
                    End If
                    ' Advancing is the only exit from the loop; a row skipped by the checks above
                    ' still moves on here.
                    oRecord.MoveNext()
                End While
                oRecord.Close()

            Catch ex As Exception

            End Try


            'Adesso è il momento di creare le 3 righe che gestiscono il totale lordo,netto e Qta
            Dim oRow As DataGridViewRow
            ' Rows are built after all columns exist because each row needs one cell per column; i
            ' = 1, 2 and 3 give the gross, net and quantity rows.
            For i As Integer = 1 To 3
                oRow = New DataGridViewRow
                ' Cells are appended in column order, so each cell's position matches its column's
                ' index.
                For Each oColumn In Me.dgvTotali.Columns
                    'Creo la cella da inserire in fondo alla riga
                    Dim oCell As New DataGridViewTextBoxCell

                    Select Case oColumn.Name
                        Case "TIPO"
                            oCell.Value = IIf(i = 1, "L", IIf(i = 2, "N", "Q"))
                        Case "TITOLO"
                            oCell.Value = IIf(i = 1, "Lordo", IIf(i = 2, "Netto", "Qta"))
                        Case Else
                            ' Every value column, including the extra ones, starts at a Decimal
                            ' zero that the totals code later overwrites.
                            oCell.Value = Decimal.Parse("0")

                            oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            ' Cells built by hand do not take the column's CellTemplate style, so
                            ' the format is copied explicitly.
                            oCell.Style.Format = oColumn.CellTemplate.Style.Format
                    End Select


                    'Aggiungo la cella alla riga
                    oRow.Cells.Add(oCell)
                Next
                'Aggiungo la Riga
                dgvTotali.Rows.Add(oRow)

                ' The gross and net rows follow the same hide rule as the columns, using the LORDI
                ' and NETTI properties; visibility is set after the row is added.
                If i = 1 Then
                    Try
                        If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTALI_LORDI", "ABILITATO") = "DISABILITATO" Then
                            oRow.Visible = False
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf i = 2 Then
                    Try
                        If Me.oClientPc IsNot Nothing AndAlso Me.oClientPc.ClientID > 0 AndAlso Me.oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTALI_NETTI", "ABILITATO") = "DISABILITATO" Then
                            oRow.Visible = False
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf i = 3 Then
                    ' The quantity row has no property and is always shown.
                    oRow.Visible = True
                End If

            Next

            ' Called last, so the background fill starts only once every column and all three rows
            ' exist.
            CreateTotaliInventario()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the counted gross, net and quantity totals from the inventory rows and writes
    ''' them into the CONTATO column of the three summary rows.
    ''' </summary>
    Private Sub CalcTotaleContato()


        If lCreateTotali Then
            Try
                Dim decLordo As Decimal = 0
                Dim decNetto As Decimal = 0
                Dim decQta As Decimal = 0
                For Each oRow As DataGridViewRow In dgvInventario.Rows
                    ' Rows with an empty first cell are not counted.
                    If oRow.Cells(0).Value IsNot Nothing Then
                        ' Cell values are converted to Decimal on read; a value that cannot be
                        ' converted throws, and the catch then skips all three updates, leaving
                        ' the old totals in place.
                        Dim decGiacenza As Decimal = oRow.Cells(GetColumnIndex("GIACENZA_NEW")).Value
                        Dim decCosto As Decimal = oRow.Cells(GetColumnIndex("COSTO_NEW")).Value
                        Dim decImponibile As Decimal = oRow.Cells(GetColumnIndex("IMPONIBILE_NEW")).Value
                        ' Gross uses cost and net uses taxable value, each multiplied by quantity:
                        ' rows (qty 2, cost 5, taxable 4) and (qty 3, cost 10, taxable 8) give
                        ' gross 40, net 32 and quantity 5.
                        decLordo += decCosto * decGiacenza
                        decNetto += decImponibile * decGiacenza
                        decQta += decGiacenza
                    End If
                Next

                ' The letters select the rows by the codes stored in the hidden TIPO column.
                SetTotaliInventario("L", "CONTATO", decLordo)
                SetTotaliInventario("N", "CONTATO", decNetto)
                SetTotaliInventario("Q", "CONTATO", decQta)
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Starts filling the totals on a worker thread so that the form is not blocked while they are
    ''' computed.
    ''' </summary>
    Private Sub CreateTotaliInventario()
        ' Both flags are cleared before the thread starts, so the new worker begins with them
        ' reset.
        lStopThreads = False
        lWorkingThread = False

        If lCreateTotali Then
            ' Each call creates and starts a new thread and stores it in oThreadTotali in place of
            ' the previous one.
            oThreadTotali = New Thread(AddressOf CreateTotaliInventarioInternal)
            oThreadTotali.Start()
        End If


    End Sub

#End Region

End Class
