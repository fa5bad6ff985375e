' Presents the promotions found by a clsPromoValidator and lets the user choose one. When the form
' is shown, the upper grid gets one row per entry of PromoValide, with the total discount summed
' over that entry's promos. Selecting a row rebuilds the detail grid with that entry's groups and
' discounted articles, and the up/down buttons move the selection in either grid. Apply copies the
' chosen entry's promo list into ListaPromoSelected and sets DialogResult to OK, while Abort sets
' it to Abort. Both grids are rebuilt from scratch each time, and cells are later read by column
' name.
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class frmPromoVendita

#Region "Attributi"

    ''' <summary>
    ''' Source of PromoValide, which is enumerated as pairs of a Long key and a List(Of clsPromo);
    ''' the list grid, the detail grid and Apply all read it.
    ''' </summary>
    Private PromoValidator As clsPromoValidator = Nothing
    ''' <summary>
    ''' Used only to build clsCodiceSconto objects when the detail grid needs a discount
    ''' description.
    ''' </summary>
    Private Connection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' Stays Nothing until Apply runs with a row selected.
    ''' </summary>
    Private oListaPromoSelected As List(Of clsPromo) = Nothing

#End Region

#Region "Costruttori"

    Public Sub New(ByVal oPromoValidator As clsPromoValidator _
                   , ByVal oConnection As Priradex.Data.IConnection _
                   )

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Connection = oConnection

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        ' Per questa maschera, in fase di sviluppo, bisogna disabilitare la proprieta toPmore
        If System.Diagnostics.Debugger.IsAttached Then
            Me.TopMost = False
        End If

        PromoValidator = oPromoValidator

    End Sub

#End Region

#Region "Methods"

    Private Sub frmPromoVendita_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        InitGridLista()
    End Sub

    ''' <summary>
    ''' Clears rows and columns first, so calling this again rebuilds the grid rather than
    ''' appending. The hidden IDPROMO column holds the key that SelectionChanged and Apply read
    ''' back.
    ''' </summary>
    Private Sub InitGridLista()

        dgvLista.Rows.Clear()
        dgvLista.Columns.Clear()

        Dim oColumn As New DataGridViewTextBoxColumn

        With oColumn
            .Name = "IDPROMO"
            .Visible = False
        End With
        dgvLista.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        With oColumn
            .Name = "DESC_PROMO"
            .HeaderText = "Promozione"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
        dgvLista.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        With oColumn
            .Name = "TOT_SCONTO"
            .HeaderText = "Sconto"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Visible = True
            .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        dgvLista.Columns.Add(oColumn)

        Dim oCell As DataGridViewTextBoxCell
        Dim oRow As DataGridViewRow

        ' Each entry becomes one row whose id and description come from the entry's first promo,
        ' while the discount column shows the sum over every promo in the entry.
        For Each kItem As KeyValuePair(Of Long, List(Of clsPromo)) In PromoValidator.PromoValide

            oRow = Nothing

            Dim TotScontoPromo As Decimal = 0D

            For Each oPromo As clsPromo In kItem.Value

                ' The row is created only on the first pass of the inner loop, so each list must
                ' hold at least one promo for oRow to exist when the total is written below.
                If oRow Is Nothing Then

                    oRow = New DataGridViewRow

                    oCell = New DataGridViewTextBoxCell
                    ' InitRows and btnApply_Click use this value as the PromoValide key, so the
                    ' first promo's IdPromo has to equal kItem.Key.
                    oCell.Value = oPromo.IdPromo
                    oRow.Cells.Add(oCell)

                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = oPromo.Descr
                    oRow.Cells.Add(oCell)

                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = ""
                    oRow.Cells.Add(oCell)

                    oRow.Height = dgvLista.RowTemplate.Height

                    dgvLista.Rows.Add(oRow)

                End If

                TotScontoPromo += oPromo.TotaleScontoPromo

            Next

            ' Written once the loop is done, so it shows the whole entry. For example, promos with
            ' discounts 1.50 and 2.00 give "-3.50 €". Separators follow the current culture.
            oRow.Cells("TOT_SCONTO").Value = "-" & TotScontoPromo.ToString("#,##0.00") & " €"

        Next

    End Sub

    ''' <summary>
    ''' Recreates the six detail columns. InitRows adds cells by position, so its cell order must
    ''' follow the column order set here.
    ''' </summary>
    Private Sub ResetRows()

        dgvRows.Rows.Clear()
        dgvRows.Columns.Clear()

        Dim oColumn As DataGridViewTextBoxColumn
        Dim oCell As DataGridViewTextBoxCell
        Dim oRow As DataGridViewRow
        '--
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "CONTATORE"
        oColumn.Visible = True
        oColumn.HeaderText = "n°"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvRows.Columns.Add(oColumn)
        '--
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PRODOTTO"
        oColumn.Visible = True
        oColumn.HeaderText = "Articolo"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvRows.Columns.Add(oColumn)
        '--
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "QTA"
        oColumn.Visible = True
        oColumn.HeaderText = "Q.tà"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvRows.Columns.Add(oColumn)
        '--
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "IMPORTO"
        oColumn.Visible = True
        oColumn.HeaderText = "Importo"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvRows.Columns.Add(oColumn)
        '--
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "SCONTO"
        oColumn.Visible = True
        oColumn.HeaderText = "Sconto"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvRows.Columns.Add(oColumn)
        '--
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "IMPORTO_SCONTATO"
        oColumn.Visible = True
        oColumn.HeaderText = "Importo Scontato"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvRows.Columns.Add(oColumn)

    End Sub

    ''' <summary>
    ''' Fills the detail grid for the entry whose key is nIdPromo. Each promo gets a counter, each
    ''' group a header row, and each discounted article a triple-height row with its amounts.
    ''' </summary>
    Private Sub InitRows(ByVal nIdPromo As Long)

        ResetRows()

        Dim oCell As DataGridViewTextBoxCell
        Dim oRow As DataGridViewRow

        Dim nContatore As Long = 0

        For Each kItem As KeyValuePair(Of Long, List(Of clsPromo)) In PromoValidator.PromoValide

            ' All entries are scanned and only the matching key is expanded; an unknown id leaves
            ' the grid with columns and no rows.
            If kItem.Key = nIdPromo Then

                For Each oPromo As clsPromo In kItem.Value

                    nContatore += 1

                    ' A 3-pixel black row with one empty cell per column separates promos. It is
                    ' added only once the grid already holds rows, so none appears above the first
                    ' promo that produced output.
                    If dgvRows.RowCount > 0 Then
                        oRow = New DataGridViewRow
                        For nColumn As Integer = 1 To dgvRows.ColumnCount
                            oCell = New DataGridViewTextBoxCell
                            oCell.Value = ""
                            oCell.Style.BackColor = Color.Black
                            oRow.Cells.Add(oCell)
                        Next
                        oRow.Height = 3
                        dgvRows.Rows.Add(oRow)
                    End If

                    ' For each group, a header row shows the counter and the group number,
                    ' followed by one row per discounted article.
                    For Each kGruppi As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi

                        Dim oGruppoPromo As clsGruppoPromo = kGruppi.Value


                        'Riga 1
                        oRow = New DataGridViewRow

                        'Aggiungo il contatore
                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = nContatore.ToString
                        oRow.Cells.Add(oCell)

                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = oGruppoPromo.GruppoPromo.ToString & "° gruppo"
                        oRow.Cells.Add(oCell)

                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = ""
                        oRow.Cells.Add(oCell)

                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = ""
                        oRow.Cells.Add(oCell)

                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = ""
                        oRow.Cells.Add(oCell)

                        oCell = New DataGridViewTextBoxCell
                        oCell.Value = ""
                        oRow.Cells.Add(oCell)

                        dgvRows.Rows.Add(oRow)

                        For Each kArticolo As KeyValuePair(Of Long, clsGruppoPromo.clsPromoCheckQta) In oGruppoPromo.ListaArticoliScontati

                            oRow = New DataGridViewRow

                            'Aggiungo il contatore
                            oCell = New DataGridViewTextBoxCell
                            oCell.Value = nContatore.ToString
                            oRow.Cells.Add(oCell)
                            'Aggiungo il nome
                            Dim sArt As String = kArticolo.Value.RefRigaDocumento.Articolo.Descr

                            oCell = New DataGridViewTextBoxCell

                            'Aggiungo lo sconto
                            If oGruppoPromo.IdSconto > 0 AndAlso kArticolo.Value.ValoreSconto > 0 Then
                                Dim oSconto As New clsCodiceSconto(oGruppoPromo.IdSconto, Connection)
                                sArt &= vbNewLine & "" & oSconto.Descr
                                If kArticolo.Value.QtaScontata > 0 Then
                                    sArt &= " (-" & kArticolo.Value.QtaScontata.ToString & ")"
                                ElseIf kArticolo.Value.PercSconto > 0 Then
                                    sArt &= " (-" & kArticolo.Value.PercSconto.ToString & "%)"
                                End If
                            End If

                            oCell.Value = sArt
                            oRow.Cells.Add(oCell)
                            'Aggiungo la quantita
                            oCell = New DataGridViewTextBoxCell
                            oCell.Value = kArticolo.Value.Qta.ToString
                            oRow.Cells.Add(oCell)
                            'Aggiungo l'importo
                            oCell = New DataGridViewTextBoxCell
                            ' Gross amount is Qta times Prezzo; for example, 2 × 3.50 shows "7.00
                            ' €".
                            oCell.Value = (kArticolo.Value.Qta * kArticolo.Value.Prezzo).ToString("#,##0.00") & " €"
                            oRow.Cells.Add(oCell)
                            'Aggiungo lo sconto
                            oCell = New DataGridViewTextBoxCell
                            ' The discount cell is left empty unless the same condition that added
                            ' the discount text holds.
                            If oGruppoPromo.IdSconto > 0 AndAlso kArticolo.Value.ValoreSconto > 0 Then
                                oCell.Value = kArticolo.Value.ValoreSconto.ToString("#,##0.00") & " €"
                            End If
                            oRow.Cells.Add(oCell)
                            'Aggiungo l'importo scontato
                            oCell = New DataGridViewTextBoxCell
                            ' Net amount always subtracts ValoreSconto, even when the discount
                            ' cell above is empty. With 7.00 gross and 1.00 discount, it shows
                            ' "6.00 €".
                            oCell.Value = ((kArticolo.Value.Qta * kArticolo.Value.Prezzo) - kArticolo.Value.ValoreSconto).ToString("#,##0.00") & " €"
                            oRow.Cells.Add(oCell)

                            ' Three template heights leave room for the article name and the
                            ' appended discount line.
                            oRow.Height = dgvRows.RowTemplate.Height * 3

                            dgvRows.Rows.Add(oRow)
                        Next

                    Next

                Next

            End If

        Next

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Holds the promo list chosen with Apply; it is still Nothing if the form was closed by any
    ''' other path.
    ''' </summary>
    Public ReadOnly Property ListaPromoSelected() As List(Of clsPromo)
        Get
            Return oListaPromoSelected
        End Get
    End Property

#End Region

#Region "Handles"

    Private Sub dgvLista_SelectionChanged(sender As Object, e As EventArgs) Handles dgvLista.SelectionChanged
        If (dgvLista.SelectedRows.Count > 0) Then
            ' Reads the hidden key of the selected row and rebuilds the detail grid, so every
            ' change of selection in the list (including the arrow buttons) refreshes the details.
            InitRows(CType(dgvLista.SelectedRows(0).Cells("IDPROMO").Value, Long))
        End If
    End Sub

    ''' <summary>
    ''' With no selection it selects the first row; otherwise it moves up one row and stops at the
    ''' top. The scroll then brings the newly selected row to the top of the view.
    ''' </summary>
    Private Sub btnPromoUP_Click(sender As Object, e As EventArgs) Handles btnPromoUP.Click
        If (dgvLista.RowCount > 0) Then
            If (dgvLista.SelectedRows.Count = 0) Then
                dgvLista.Rows(0).Selected = True
                dgvLista.FirstDisplayedScrollingRowIndex = dgvLista.SelectedRows(0).Index
            Else
                If ((dgvLista.SelectedRows(0).Index > 0)) Then
                    dgvLista.Rows(dgvLista.SelectedRows(0).Index - 1).Selected = True
                    dgvLista.FirstDisplayedScrollingRowIndex = dgvLista.SelectedRows(0).Index
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the up button but moves down, stopping at the last row (Index = RowCount - 1).
    ''' </summary>
    Private Sub btnPromoDN_Click(sender As Object, e As EventArgs) Handles btnPromoDN.Click
        If (dgvLista.RowCount > 0) Then
            If (dgvLista.SelectedRows.Count = 0) Then
                dgvLista.Rows(0).Selected = True
                dgvLista.FirstDisplayedScrollingRowIndex = dgvLista.SelectedRows(0).Index
            Else
                If ((dgvLista.SelectedRows(0).Index < dgvLista.RowCount - 1)) Then
                    dgvLista.Rows(dgvLista.SelectedRows(0).Index + 1).Selected = True
                    dgvLista.FirstDisplayedScrollingRowIndex = dgvLista.SelectedRows(0).Index
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves through the detail grid the same way as the list buttons, and the 3-pixel separator
    ''' rows count as steps.
    ''' </summary>
    Private Sub btnDettUP_Click(sender As Object, e As EventArgs) Handles btnDettUP.Click
        If (dgvRows.RowCount > 0) Then
            If (dgvRows.SelectedRows.Count = 0) Then
                dgvRows.Rows(0).Selected = True
                dgvRows.FirstDisplayedScrollingRowIndex = dgvRows.SelectedRows(0).Index
            Else
                If ((dgvRows.SelectedRows(0).Index > 0)) Then
                    dgvRows.Rows(dgvRows.SelectedRows(0).Index - 1).Selected = True
                    dgvRows.FirstDisplayedScrollingRowIndex = dgvRows.SelectedRows(0).Index
                End If
            End If
        End If
    End Sub

    Private Sub btnDettDN_Click(sender As Object, e As EventArgs) Handles btnDettDN.Click
        If (dgvRows.RowCount > 0) Then
            If (dgvRows.SelectedRows.Count = 0) Then
                dgvRows.Rows(0).Selected = True
                dgvRows.FirstDisplayedScrollingRowIndex = dgvRows.SelectedRows(0).Index
            Else
                If ((dgvRows.SelectedRows(0).Index < dgvRows.RowCount - 1)) Then
                    dgvRows.Rows(dgvRows.SelectedRows(0).Index + 1).Selected = True
                    dgvRows.FirstDisplayedScrollingRowIndex = dgvRows.SelectedRows(0).Index
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves ListaPromoSelected untouched, so a caller that checks DialogResult finds no selection
    ''' here.
    ''' </summary>
    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Does nothing without a selected row. With a selection, it stores the whole PromoValide list
    ''' for the selected key before setting OK, so the property is ready when the caller reads it.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        If (dgvLista.SelectedRows.Count > 0) Then
            oListaPromoSelected = PromoValidator.PromoValide.Item(CType(dgvLista.SelectedRows(0).Cells("IDPROMO").Value, Long))
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#End Region

End Class
End Namespace
