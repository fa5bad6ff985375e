Imports ClassiInterfaccia
Imports Priradex.Data

Public Class frmCodiciScontoArticoli

    ''' <summary>
    ''' Pairs a visible filter column name with the name of the hidden column whose cell holds the
    ''' CheckedListBox that stores that filter's checked values. It is used as the value in
    ''' oColFilterValues and as the Tag of the floating list.
    ''' </summary>
    Private Class clsItemFilter
        Public ColName As String
        Public ListColName As String
        Public Sub New(ByVal ColName As String, ByVal ListColName As String)
            Me.ColName = ""
            Me.ListColName = ""
            Me.ColName = ColName
            Me.ListColName = ListColName
        End Sub
    End Class

    ''' <summary>
    ''' One entry of a filter list. Value is both the displayed text and the string compared against
    ''' grid cells. ParentValue holds the category of an article entry so the article list can be
    ''' narrowed by checked categories; it is empty for categories and discount states.
    ''' </summary>
    Private Class clsItemComboFilter
        Public Value As String
        Public ParentValue As String
        Public Sub New(ByVal Value As String, ByVal ParentValue As String)
            Me.Value = ""
            Me.ParentValue = ""
            Me.Value = Value
            Me.ParentValue = ParentValue
        End Sub
        ''' <summary>
        ''' Returning Value makes the CheckedListBox display it, and lets
        ''' CaptureFilterItemCheckChange match a floating item to its stored twin by text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Value
        End Function
    End Class

    ''' <summary>
    ''' Supplied by the caller and used for every query and for saving; this form never opens or
    ''' closes it.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Single floating list reused for every filter cell. It is created on the first mouse move
    ''' over either grid, and it is emptied, unhooked and removed from the form whenever the mouse
    ''' leaves it or moves over the grids again.
    ''' </summary>
    Private oCheckedListBoxFilter As CheckedListBox
    ''' <summary>
    ''' Keyed by visible filter column name (CATEGORIA, ARTICOLO, DES_IDSCONTO_n), so SetFilter
    ''' applies filters in key order. Add throws on a duplicate key and the list is never cleared,
    ''' so InitGridFilter can run only once per form instance.
    ''' </summary>
    Private oColFilterValues As New SortedList
    Public Sub New(ByVal Connection As IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni del costruttore dopo la chiamata a InitializeComponent().
        Me.oConnection = Connection
    End Sub

    ''' <summary>
    ''' Initialization runs after the base Shown handling, so the grids already have their laid-out
    ''' sizes when column widths and the filter grid's MaximumSize are computed from dgvDati.Width.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        Me.InitForm()
    End Sub

    Private Sub InitForm()
        ' The filter grid must be built first, because InitGridDati clones its columns and derives
        ' the query's discount joins from the VAL_IDSCONTO_ column names.
        Me.InitGridFilter()
        Me.InitGridDati()
        Me.InitEditControls()
    End Sub

    ''' <summary>
    ''' Both editors start hidden and disabled. The three items must match the spelling produced by
    ''' the SQL DECODE in InitGridDati, because OpenEdit selects an item by testing whether the cell
    ''' text starts with it.
    ''' </summary>
    Private Sub InitEditControls()
        'Imposto e carico le combobox ed i numerici per inserire i valori
        cmbMod.Enabled = False
        cmbMod.Visible = False
        cmbMod.Items.Clear()
        cmbMod.Items.Add("DISABILITATO")
        cmbMod.Items.Add("ABILITATO")
        cmbMod.Items.Add("PERSONALIZZATO")
        numMaxPerc.Enabled = False
        numMaxPerc.Visible = False
        numMaxPerc.Value = 0

        'Imposto gli EventHandle sui Controls di Edit
        AddHandler cmbMod.SelectedValueChanged, AddressOf CaptureCmbModValueChanged
        AddHandler numMaxPerc.ValueChanged, AddressOf CaptureNumMaxPercValueChanged
        ' A key press makes the value-changed handler write the numeric box's current Value again,
        ' so edits reach the grid without waiting for the control to raise ValueChanged.
        AddHandler numMaxPerc.KeyPress, AddressOf CaptureNumMaxPercKeyPress
    End Sub

    ''' <summary>
    ''' The column layout is fixed: two hidden frozen list columns, two visible frozen text columns,
    ''' then, for each discount, a hidden VAL column followed immediately by its visible DES column.
    ''' CaptureFilterMouseMove (ColumnIndex - 1) and SetFilter (ColumnIndex + 1) rely on this
    ''' VAL/DES adjacency.
    ''' </summary>
    Private Sub InitGridFilter()
        Dim oCol As DataGridViewTextBoxColumn
        dgvFilter.Rows.Clear()
        dgvFilter.Columns.Clear()

        'Aggiungo le colonne di idcategoria, idarticolo e poi tutte quelle per le tipologie di sconto
        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "IDCATEGORIA"
        oCol.Visible = False
        oCol.Frozen = True
        dgvFilter.Columns.Add(oCol)
        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "IDARTICOLO"
        oCol.Visible = False
        oCol.Frozen = True
        dgvFilter.Columns.Add(oCol)
        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "CATEGORIA"
        oCol.HeaderText = "Categoria"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.Visible = True
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oCol.Frozen = True
        dgvFilter.Columns.Add(oCol)
        ' The visible category column is filtered through the list stored in the hidden
        ' IDCATEGORIA cell.
        Me.oColFilterValues.Add("CATEGORIA", New clsItemFilter("CATEGORIA", "IDCATEGORIA"))

        oCol = New DataGridViewTextBoxColumn
        oCol.Name = "ARTICOLO"
        oCol.HeaderText = "Articolo"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.Visible = True
        oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oCol.Frozen = True
        dgvFilter.Columns.Add(oCol)
        Me.oColFilterValues.Add("ARTICOLO", New clsItemFilter("ARTICOLO", "IDARTICOLO"))

        'Aggiungo le colonne delle tipologie di sconto
        Dim strSQL As String = "select CODICI_SCONTO.IDSCONTO, CODICI_SCONTO.DESCR, CODICI_SCONTO.PERC, CODICI_SCONTO.INIZIO_VALIDITA, CODICI_SCONTO.FINE_VALIDITA" & _
                " from CODICI_SCONTO WHERE CODICI_SCONTO.QTA_MIN = 0 AND CODICI_SCONTO.QTA_SCONTATA = 0 AND CODICI_SCONTO.IDSCONTO NOT IN (SELECT IDSCONTO FROM TIPI_CARD WHERE NVL(IDSCONTO, 0) > 0 UNION ALL SELECT IDSCONTO FROM FUNZIONI_EXTERNAL_DLL WHERE NVL(IDSCONTO, 0) > 0)order by CODICI_SCONTO.DESCR"
        Dim oRs As IRecordSet = CType(Me.oConnection.ExecuteQuery(strSQL), IRecordSet)
        While Not oRs.EOF
            Dim lngIdSconto As Long = CType(oRs.Fields("idsconto").Value, Long)
            Dim dtInizioValidita As Date = Date.MinValue
            Dim dtFineValidita As Date = Date.MinValue
            If Not oRs.Fields("INIZIO_VALIDITA").IsNull Then
                dtInizioValidita = CType(oRs.Fields("INIZIO_VALIDITA").Value, Date)
                If Not oRs.Fields("FINE_VALIDITA").IsNull Then
                    dtFineValidita = CType(oRs.Fields("FINE_VALIDITA").Value, Date)
                End If
            End If

            oCol = New DataGridViewTextBoxColumn
            ' The discount id is embedded in the column name. InitGridDati and btnOK_Click parse
            ' it back by stripping this prefix, so the prefix text must stay identical everywhere.
            oCol.Name = "VAL_IDSCONTO_" & lngIdSconto.ToString
            oCol.Visible = False
            oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.True
            dgvFilter.Columns.Add(oCol)

            oCol = New DataGridViewTextBoxColumn
            oCol.Name = "DES_IDSCONTO_" & lngIdSconto.ToString
            ' The header shows the description and the percentage; for example, "Promo" with 10
            ' becomes "Promo 10%".
            oCol.HeaderText = oRs.Fields("descr").Value.ToString & " " & oRs.Fields("perc").Value.ToString & "%"
            oCol.Visible = True
            oCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oCol.HeaderCell.Style.WrapMode = DataGridViewTriState.False
            oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgvFilter.Columns.Add(oCol)

            ' The list column name is derived by swapping the prefix; for example, DES_IDSCONTO_7
            ' maps to VAL_IDSCONTO_7.
            Me.oColFilterValues.Add(oCol.Name, New clsItemFilter(oCol.Name, oCol.Name.Replace("DES_IDSCONTO_", "VAL_IDSCONTO_")))

            oRs.MoveNext()
        End While
        oRs.Close()

        'Inizializzo la riga di filtro
        Dim oRow As New DataGridViewRow
        For Each oCol In dgvFilter.Columns
            Dim oCellFilter As New DataGridViewTextBoxCell
            If oCol.Name = "IDCATEGORIA" Then
                ' The category list holds every category description with an empty ParentValue.
                oCellFilter.Value = New CheckedListBox
                CType(oCellFilter.Value, CheckedListBox).CheckOnClick = True
                strSQL = "select DESCR from CATEGORIA_ARTICOLI order by DESCR"
                oRs = CType(Me.oConnection.ExecuteQuery(strSQL), IRecordSet)
                While Not oRs.EOF
                    CType(oCellFilter.Value, CheckedListBox).Items.Add(New clsItemComboFilter(oRs.Fields("descr").Value.ToString, ""))
                    oRs.MoveNext()
                End While
                oRs.Close()
            ElseIf oCol.Name = "IDARTICOLO" Then
                oCellFilter.Value = New CheckedListBox
                CType(oCellFilter.Value, CheckedListBox).CheckOnClick = True
                ' Only active articles (IDSTATO = 0) are listed, each tagged with its category
                ' description, so the hover list can show only articles of checked categories.
                strSQL = "select CATEGORIA_ARTICOLI.DESCR AS CATEGORIA, ARTICOLI.DESCR AS ARTICOLO" & _
                        " from CATEGORIA_ARTICOLI, ARTICOLI where ARTICOLI.IDSTATO = 0 AND ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA" & _
                        " order by ARTICOLI.DESCR"
                oRs = CType(Me.oConnection.ExecuteQuery(strSQL), IRecordSet)
                While Not oRs.EOF
                    CType(oCellFilter.Value, CheckedListBox).Items.Add(New clsItemComboFilter(oRs.Fields("articolo").Value.ToString, oRs.Fields("categoria").Value.ToString))
                    oRs.MoveNext()
                End While
                oRs.Close()
            ElseIf oCol.Name = "CATEGORIA" Then
                oCellFilter.Value = "Tutti"
            ElseIf oCol.Name = "ARTICOLO" Then
                oCellFilter.Value = "Tutti"
            ElseIf oCol.Name.StartsWith("VAL_IDSCONTO_") Then
                ' These states use the same spelling as the DECODE output, so SetFilter's prefix
                ' test matches them. "PERSONALIZZATO" matches any custom percentage, such as
                ' "PERSONALIZZATO 15%".
                oCellFilter.Value = New CheckedListBox
                CType(oCellFilter.Value, CheckedListBox).CheckOnClick = True
                CType(oCellFilter.Value, CheckedListBox).Items.Add(New clsItemComboFilter("DISABILITATO", ""))
                CType(oCellFilter.Value, CheckedListBox).Items.Add(New clsItemComboFilter("ABILITATO", ""))
                CType(oCellFilter.Value, CheckedListBox).Items.Add(New clsItemComboFilter("PERSONALIZZATO", ""))
            ElseIf oCol.Name.StartsWith("DES_IDSCONTO_") Then
                oCellFilter.Value = "Tutti"
            End If
            oRow.Cells.Add(oCellFilter)
        Next
        dgvFilter.Rows.Add(oRow)


        'Aggiungo le gestioni sull'evento di riordino delle colonne o modifica della larghezza, mi serve per adeguare la griglia dei dati alla griglia dei filtri
        AddHandler dgvFilter.ColumnWidthChanged, AddressOf CaptureHeaderColSizeChanged

        'Imposto gli eventhandler per visualizzare i filtri concessi
        AddHandler dgvFilter.CellMouseMove, AddressOf CaptureFilterMouseMove
        AddHandler dgvDati.CellMouseMove, AddressOf CaptureDatiMouseMove

        'Imposto le max dimensioni della Griglia di filtro
        dgvFilter.MinimumSize = New Size(10, (dgvFilter.RowTemplate.Height * 2) + SystemInformation.Border3DSize.Height * 3)
        dgvFilter.MaximumSize = New Size(dgvDati.Width - SystemInformation.VerticalScrollBarWidth, (dgvFilter.RowTemplate.Height * 2) + SystemInformation.Border3DSize.Height * 3)
    End Sub

    ''' <summary>
    ''' The data grid takes each filter grid column's name, visibility, frozen state and styling.
    ''' Each column name equals a SQL column alias, so every cell is filled by reading the field
    ''' with the same name.
    ''' </summary>
    Private Sub InitGridDati()
        dgvDati.Rows.Clear()
        dgvDati.Columns.Clear()
        ' Rows are as tall as the combo so that the editor exactly covers the cell it is placed
        ' over.
        dgvDati.RowTemplate.Height = cmbMod.Height
        Dim oColFilter As DataGridViewColumn
        Dim oColDati As DataGridViewTextBoxColumn

        'Aggiungo le colonne
        For Each oColFilter In dgvFilter.Columns()
            oColDati = New DataGridViewTextBoxColumn
            oColDati.Name = oColFilter.Name
            oColDati.Frozen = oColFilter.Frozen
            oColDati.HeaderText = oColFilter.HeaderText
            oColDati.Visible = oColFilter.Visible
            oColDati.CellTemplate.Style.Alignment = oColFilter.CellTemplate.Style.Alignment
            oColDati.HeaderCell.Style.Alignment = oColFilter.HeaderCell.Style.Alignment
            oColDati.HeaderCell.Style.WrapMode = oColFilter.HeaderCell.Style.WrapMode
            If oColDati.Visible Then
                ' Category and article columns size to their content. Visible discount columns get
                ' a fixed width of 190. Hidden columns are never sized.
                If oColDati.Name = "CATEGORIA" OrElse oColDati.Name = "ARTICOLO" Then
                    oColDati.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Else
                    oColDati.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    oColDati.Width = 190
                End If
            Else
                oColDati.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            End If

            dgvDati.Columns.Add(oColDati)
        Next
        'Imposto la query ed il Reader per i dati
        'Carico tutti gli articoli presenti
        Dim strSQL As New System.Text.StringBuilder

        'Imposto le colonne senza filtri
        strSQL.Append("select DISTINCT ")
        strSQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,")
        strSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
        strSQL.Append(" ARTICOLI.IDARTICOLO,")
        strSQL.Append(" ARTICOLI.DESCR AS ARTICOLO")
        'Imposto tutte le colonne di joint con codici di sconto
        For Each oColDati In dgvDati.Columns()
            If oColDati.Name.StartsWith("VAL_IDSCONTO_") Then
                Dim strID As String = oColDati.Name.Replace("VAL_IDSCONTO_", "")
                strSQL.Append(", TAB_IDSCONTO_" & strID & ".VAL_IDSCONTO_" & strID)
                ' For each discount, this selects the raw code and its text: -2 becomes
                ' DISABILITATO, -1 becomes ABILITATO, and any other value becomes custom text; for
                ' example, 15 yields "PERSONALIZZATO 15%".
                strSQL.Append(", DECODE(TAB_IDSCONTO_" & strID & ".VAL_IDSCONTO_" & strID & ", -2, " &
                              "'DISABILITATO', -1, 'ABILITATO', 'PERSONALIZZATO '||TO_CHAR(TAB_IDSCONTO_" & strID & ".VAL_IDSCONTO_" & strID & ")||'%') AS DES_IDSCONTO_" & strID)
            End If
        Next
        'Imposto le tabelle per la join
        strSQL.Append(" from CATEGORIA_ARTICOLI, ARTICOLI")
        'Imposto tutte le colonne di joint con codici di sconto
        For Each oColDati In dgvDati.Columns()
            If oColDati.Name.StartsWith("VAL_IDSCONTO_") Then
                Dim strID As String = oColDati.Name.Replace("VAL_IDSCONTO_", "")
                ' Each discount gets an inline view listing every article, outer-joined (+) to
                ' that discount's rows. An article with no row gets NVL(..., -2), so it loads as
                ' DISABILITATO. The %IDSCONTO% placeholder becomes the numeric id in the view's
                ' alias and column name.
                Dim strTab As String = (", (SELECT ARTICOLI.IDARTICOLO, %IDSCONTO% AS IDSCONTO, NVL(CODICI_SCONTO_ARTICOLI.PERC_MAX,-2) AS VAL_IDSCONTO_%IDSCONTO%" & _
                   "    FROM ARTICOLI, (SELECT IDARTICOLO, PERC_MAX FROM CODICI_SCONTO_ARTICOLI WHERE IDSCONTO = %IDSCONTO%) CODICI_SCONTO_ARTICOLI" & _
                   "    WHERE ARTICOLI.IDARTICOLO = CODICI_SCONTO_ARTICOLI.IDARTICOLO(+)) TAB_IDSCONTO_%IDSCONTO%").Replace("%IDSCONTO%", strID)
                strSQL.Append(strTab)
            End If
        Next
        'Impostio le where
        strSQL.Append(" where")
        strSQL.Append(" ARTICOLI.IDSTATO = 0")
        strSQL.Append(" and")
        strSQL.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
        ' Every inline view is joined to ARTICOLI by IDARTICOLO. Because each view contains every
        ' article, these joins keep one row per active article. With no discount codes at all, the
        ' query returns only the four base columns.
        For Each oColDati In dgvDati.Columns()
            If oColDati.Name.StartsWith("VAL_IDSCONTO_") Then
                Dim strID As String = oColDati.Name.Replace("VAL_IDSCONTO_", "")
                strSQL.Append(" and ARTICOLI.IDARTICOLO = TAB_IDSCONTO_" & strID & ".IDARTICOLO")
            End If
        Next
        'Infine imposto l'ordinamento
        strSQL.Append(" order by CATEGORIA_ARTICOLI.DESCR, ARTICOLI.DESCR")

        'Eseguo la query ed inizio a caricare le righe
        Dim oRs As IRecordSet
        oRs = CType(Me.oConnection.ExecuteQuery(strSQL.ToString), IRecordSet)
        Dim oRow As DataGridViewRow
        Dim oCell As DataGridViewCell
        While Not oRs.EOF
            oRow = New DataGridViewRow
            For Each oColDati In dgvDati.Columns()
                oCell = New DataGridViewTextBoxCell
                ' Reading by column name requires every grid column to exist in the result set,
                ' which holds because both are built from the same names.
                oCell.Value = oRs.Fields(oColDati.Name).Value
                oRow.Cells.Add(oCell)
            Next
            dgvDati.Rows.Add(oRow)

            oRs.MoveNext()
        End While
        oRs.Close()

        'Adeguo la larghezza delle colonne dei filtri
        For Each oColDati In dgvFilter.Columns
            oColDati.Width = dgvDati.Columns(oColDati.Name).Width
            dgvDati.Columns(oColDati.Name).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Next

        'Modifico l'altezza del panel dell'header
        Me.RefreshHeaderPanelHeight()

        'Aggiungo le gestioni sugli eventi della Griglia dati
        AddHandler dgvDati.SelectionChanged, AddressOf CaptureGridDatiSelect
        AddHandler dgvDati.Scroll, AddressOf CaptureGridDatiScroll
    End Sub

    ''' <summary>
    ''' Finds the tallest header cell across all columns, hidden ones included, and sizes the header
    ''' panel to hold that header plus the filter row, the padding and the borders. Refresh and
    ''' DoEvents let pending layout settle so that header heights reflect wrapped text.
    ''' </summary>
    Private Sub RefreshHeaderPanelHeight()
        Dim hColHeight As Single = -1
        dgvFilter.Refresh()
        Application.DoEvents()
        For Each oCol As DataGridViewColumn In dgvFilter.Columns
            ' The -1 sentinel makes the first column set the height, and later columns replace it
            ' only when taller, so the loop ends with the maximum.
            If hColHeight <> -1 Then
                If oCol.HeaderCell.Size.Height <= hColHeight Then Continue For
            End If
            hColHeight = oCol.HeaderCell.Size.Height
        Next
        pnlHeader.Height = pnlHeader.Padding.Vertical + SystemInformation.Border3DSize.Height + SystemInformation.BorderSize.Height * 2 + 1 + hColHeight + dgvFilter.Rows(0).Height
    End Sub

    Private Sub CaptureHeaderColSizeChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs)
        ' Both grids share column names, so the width is mirrored by name, not by index.
        dgvDati.Columns(e.Column.Name).Width = e.Column.Width
        Me.RefreshHeaderPanelHeight()
    End Sub

    ''' <summary>
    ''' Moving over the data grid tears down the floating list. On the very first move it only
    ''' creates the list, without showing it or adding it to the form.
    ''' </summary>
    Private Sub CaptureDatiMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
        If oCheckedListBoxFilter IsNot Nothing Then
            oCheckedListBoxFilter.Enabled = False
            oCheckedListBoxFilter.Visible = False
            oCheckedListBoxFilter.Items.Clear()
            ' Removing the handlers here keeps the next AddHandler in CaptureFilterMouseMove from
            ' registering them twice. Disabling the list first makes the check handler ignore any
            ' event raised during teardown.
            RemoveHandler oCheckedListBoxFilter.ItemCheck, AddressOf Me.CaptureFilterItemCheckChange
            RemoveHandler oCheckedListBoxFilter.MouseLeave, AddressOf Me.CaptureFilterMouseLeave
            oCheckedListBoxFilter.Tag = Nothing
            Me.Controls.Remove(oCheckedListBoxFilter)
        Else
            oCheckedListBoxFilter = New CheckedListBox
        End If
    End Sub

    ''' <summary>
    ''' The floating list is rebuilt from the stored filter state on every mouse move, and any open
    ''' editor and data selection are dropped first.
    ''' </summary>
    Private Sub CaptureFilterMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
        CloseEdit()
        dgvDati.ClearSelection()

        If oCheckedListBoxFilter IsNot Nothing Then
            oCheckedListBoxFilter.Enabled = False
            oCheckedListBoxFilter.Visible = False
            oCheckedListBoxFilter.Items.Clear()
            RemoveHandler oCheckedListBoxFilter.ItemCheck, AddressOf Me.CaptureFilterItemCheckChange
            RemoveHandler oCheckedListBoxFilter.MouseLeave, AddressOf Me.CaptureFilterMouseLeave
            oCheckedListBoxFilter.Tag = Nothing
            Me.Controls.Remove(oCheckedListBoxFilter)
        Else
            oCheckedListBoxFilter = New CheckedListBox
        End If

        ' Header cells report RowIndex -1 and are ignored, so only cells of the filter row open a
        ' list.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Try
                Dim strColName As String = dgvFilter.Columns(e.ColumnIndex).Name
                If Me.oColFilterValues.ContainsKey(strColName) Then
                    Dim oFilterItem As clsItemFilter = CType(Me.oColFilterValues(strColName), clsItemFilter)

                    If strColName = "CATEGORIA" Then
                        Dim oCkl As CheckedListBox = CType(dgvFilter.Rows(0).Cells(oFilterItem.ListColName).Value, CheckedListBox)
                        For Each oItem As clsItemComboFilter In oCkl.Items
                            ' The floating list receives the same item objects as the stored list,
                            ' so CheckedItems.Contains finds them by reference and copies each
                            ' check state.
                            oCheckedListBoxFilter.Items.Add(oItem, oCkl.CheckedItems.Contains(oItem))
                        Next
                    ElseIf strColName = "ARTICOLO" Then
                        Dim oCkl As CheckedListBox = CType(dgvFilter.Rows(0).Cells(oFilterItem.ListColName).Value, CheckedListBox)
                        For Each oItem As clsItemComboFilter In oCkl.Items
                            ' Articles are offered only when their category passes the category
                            ' filter; with no category checked, all articles appear.
                            If CheckFilterCategoria(oItem.ParentValue) Then
                                oCheckedListBoxFilter.Items.Add(oItem, oCkl.CheckedItems.Contains(oItem))
                            End If
                        Next
                    ElseIf strColName.StartsWith("DES_IDSCONTO_") Then
                        ' A DES column's stored list lives in the hidden VAL column immediately to
                        ' its left.
                        Dim oCkl As CheckedListBox = CType(dgvFilter.Rows(0).Cells(e.ColumnIndex - 1).Value, CheckedListBox)
                        For Each oItem As clsItemComboFilter In oCkl.Items
                            oCheckedListBoxFilter.Items.Add(oItem, oCkl.CheckedItems.Contains(oItem))
                        Next
                    End If

                    ' The Tag tells CaptureFilterItemCheckChange which stored list to update.
                    oCheckedListBoxFilter.Tag = oFilterItem
                    If Me.Controls.Contains(oCheckedListBoxFilter) = False Then
                        Me.Controls.Add(oCheckedListBoxFilter)
                    End If

                    Dim oRect As Rectangle = dgvFilter.GetCellDisplayRectangle(dgvFilter.Columns(strColName).Index, 0, False)

                    oCheckedListBoxFilter.CheckOnClick = True
                    ' The list is placed just under the hovered filter cell, using the cell's X
                    ' position and a Y computed from the panel top, the grid top, the header
                    ' height and the row offset, plus a border allowance.
                    oCheckedListBoxFilter.Location = New Point(oRect.X, pnlHeader.Top + dgvFilter.Top + dgvFilter.Columns(strColName).HeaderCell.Size.Height + 1 + oRect.Y + (SystemInformation.Border3DSize.Height * 4))
                    oCheckedListBoxFilter.Width = oRect.Width
                    ' The list first extends to the bottom of the form, then shrinks to one row
                    ' more than its items; for example, 3 items of 16 pixels give 64 when that is
                    ' smaller.
                    oCheckedListBoxFilter.Height = Me.ClientRectangle.Height - oCheckedListBoxFilter.Top - 1
                    Dim hItem As Single = 0
                    If oCheckedListBoxFilter.Items IsNot Nothing AndAlso oCheckedListBoxFilter.Items.Count > 0 Then
                        hItem = oCheckedListBoxFilter.GetItemHeight(0)
                        If hItem * (oCheckedListBoxFilter.Items.Count + 1) < oCheckedListBoxFilter.Height Then
                            oCheckedListBoxFilter.Height = hItem * (oCheckedListBoxFilter.Items.Count + 1)
                        End If
                    End If
                    oCheckedListBoxFilter.BringToFront()

                    oCheckedListBoxFilter.Visible = True
                    ' The handlers are attached after the items and their check states have been
                    ' loaded, and the list is enabled last. Filling the list therefore never
                    ' writes back into the stored state.
                    AddHandler oCheckedListBoxFilter.ItemCheck, AddressOf Me.CaptureFilterItemCheckChange
                    AddHandler oCheckedListBoxFilter.MouseLeave, AddressOf Me.CaptureFilterMouseLeave

                    oCheckedListBoxFilter.Enabled = True
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Leaving the list closes it; each check has already been mirrored to the stored list by then.
    ''' </summary>
    Private Sub CaptureFilterMouseLeave(sender As Object, e As System.EventArgs)
        If oCheckedListBoxFilter IsNot Nothing Then
            oCheckedListBoxFilter.Enabled = False
            oCheckedListBoxFilter.Visible = False
            oCheckedListBoxFilter.Items.Clear()
            RemoveHandler oCheckedListBoxFilter.ItemCheck, AddressOf Me.CaptureFilterItemCheckChange
            RemoveHandler oCheckedListBoxFilter.MouseLeave, AddressOf Me.CaptureFilterMouseLeave
            oCheckedListBoxFilter.Tag = Nothing
            Me.Controls.Remove(oCheckedListBoxFilter)
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the floating item changes, so e.NewValue is copied to the stored list
    ''' rather than read back. The stored item is matched by text, and the first match wins.
    ''' SetFilter then sees the new state at once.
    ''' </summary>
    Private Sub CaptureFilterItemCheckChange(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
        If oCheckedListBoxFilter.Enabled AndAlso oCheckedListBoxFilter.Tag IsNot Nothing Then
            Try
                Dim oFilterItem As clsItemFilter = CType(oCheckedListBoxFilter.Tag, clsItemFilter)
                Dim oCkl As CheckedListBox = CType(dgvFilter.Rows(0).Cells(oFilterItem.ListColName).Value, CheckedListBox)
                Dim intIndexCkl As Integer = -1
                Dim intIndex As Integer = 0
                For Each oItem As clsItemComboFilter In oCkl.Items
                    If oItem.Value = oCheckedListBoxFilter.Items(e.Index).ToString Then
                        intIndexCkl = intIndex
                        Exit For
                    End If
                    intIndex = intIndex + 1
                Next
                If intIndexCkl >= 0 Then
                    oCkl.SetItemCheckState(intIndexCkl, e.NewValue)
                End If
                Me.SetFilter()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the visible summary cells from the stored lists, then shows or hides every data
    ''' row. Any failure while building the summaries is ignored, and row filtering still runs.
    ''' </summary>
    Private Sub SetFilter()
        Try
            'Verifico categorie e imposto il filtro
            Dim oCkl As CheckedListBox = CType(dgvFilter.Rows(0).Cells("IDCATEGORIA").Value, CheckedListBox)
            If oCkl.CheckedItems.Count = 0 Then
                dgvFilter.Rows(0).Cells("CATEGORIA").Value = "Tutti"
            Else
                Dim strText As String = ""
                For Each oItem As clsItemComboFilter In oCkl.CheckedItems
                    ' The separator goes before every value except the first; for example,
                    ' checking "Bevande" and "Dolci" yields "Bevande, Dolci".
                    strText = strText & IIf(strText.Trim = "", "", ", ") & oItem.Value
                Next
                dgvFilter.Rows(0).Cells("CATEGORIA").Value = strText
            End If

            'Verifico gli articoli ed imposto il filtro
            oCkl = CType(dgvFilter.Rows(0).Cells("IDARTICOLO").Value, CheckedListBox)
            If oCkl.CheckedItems.Count = 0 Then
                dgvFilter.Rows(0).Cells("ARTICOLO").Value = "Tutti"
            Else
                Dim strText As String = ""
                For Each oItem As clsItemComboFilter In oCkl.CheckedItems
                    strText = strText & IIf(strText.Trim = "", "", ", ") & oItem.Value
                Next
                dgvFilter.Rows(0).Cells("ARTICOLO").Value = strText
            End If

            'Verifico gli sconti ed imposto il filtro
            For Each oCell As DataGridViewCell In dgvFilter.Rows(0).Cells
                If dgvFilter.Columns(oCell.ColumnIndex).Name.StartsWith("VAL_IDSCONTO_") Then
                    oCkl = CType(oCell.Value, CheckedListBox)
                    If oCkl.CheckedItems.Count = 0 Then
                        ' The summary goes into the visible DES column immediately to the right of
                        ' the VAL column holding the list.
                        dgvFilter.Rows(0).Cells(oCell.ColumnIndex + 1).Value = "Tutti"
                    Else
                        Dim strText As String = ""
                        For Each oItem As clsItemComboFilter In oCkl.CheckedItems
                            strText = strText & IIf(strText.Trim = "", "", ", ") & oItem.Value
                        Next
                        dgvFilter.Rows(0).Cells(oCell.ColumnIndex + 1).Value = strText
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        ' A row stays visible unless an active filter rejects it. Filters with nothing checked are
        ' skipped, and the first rejection ends the checks for that row.
        For Each oRow As DataGridViewRow In dgvDati.Rows
            Dim blnVisible As Boolean = True

            For Each oItem As DictionaryEntry In oColFilterValues
                Dim oFilterItem As clsItemFilter = CType(oItem.Value, clsItemFilter)
                If (CType(dgvFilter.Rows(0).Cells(oFilterItem.ListColName).Value, CheckedListBox)).CheckedItems.Count > 0 Then
                    If oFilterItem.ColName = "CATEGORIA" Then
                        blnVisible = CheckFilterCategoria(oRow.Cells("CATEGORIA").Value.ToString)
                    ElseIf oFilterItem.ColName = "ARTICOLO" Then
                        ' The article check also reapplies the category filter, so an article of
                        ' an unchecked category stays hidden.
                        blnVisible = CheckFilterArticolo(oRow.Cells("CATEGORIA").Value.ToString, oRow.Cells("ARTICOLO").Value.ToString)
                    ElseIf oFilterItem.ColName.StartsWith("DES_IDSCONTO_") Then
                        If (CType(dgvFilter.Rows(0).Cells(oFilterItem.ListColName).Value, CheckedListBox)).CheckedItems.Count = 0 Then
                            blnVisible = True
                        Else
                            Dim blnLocalVisible As Boolean = False
                            For Each oSubItem As clsItemComboFilter In (CType(dgvFilter.Rows(0).Cells(oFilterItem.ListColName).Value, CheckedListBox)).CheckedItems
                                ' This is a prefix test against the DES text: "PERSONALIZZATO"
                                ' accepts "PERSONALIZZATO 15%". "ABILITATO" does not accept
                                ' "DISABILITATO", because the text does not start with it.
                                If oRow.Cells(oFilterItem.ColName).Value.ToString.StartsWith(oSubItem.Value) Then
                                    blnLocalVisible = True
                                    Exit For
                                End If
                            Next
                            blnVisible = blnLocalVisible
                        End If
                    End If
                    If blnVisible = False Then
                        Exit For
                    End If
                End If
            Next
            oRow.Visible = blnVisible
        Next
    End Sub

    ''' <summary>
    ''' Returns True when no category is checked or when the category equals a checked entry; for
    ''' example, with only "Dolci" checked, "Bevande" gives False. On any error it returns True, so
    ''' that the filter does not hide rows.
    ''' </summary>
    Private Function CheckFilterCategoria(ByVal Categoria As String) As Boolean
        Dim retValue As Boolean = True

        Try
            Dim oCkl As CheckedListBox = CType(dgvFilter.Rows(0).Cells("IDCATEGORIA").Value, CheckedListBox)
            If oCkl.CheckedItems.Count > 0 Then
                retValue = False
                For Each oSubItem As clsItemComboFilter In oCkl.CheckedItems
                    If oSubItem.Value = Categoria Then
                        retValue = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            retValue = True
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' The category filter must pass first; then, if any article is checked, the article must equal
    ''' one of the checked entries. On any error it returns True.
    ''' </summary>
    Private Function CheckFilterArticolo(ByVal Categoria As String, ByVal Articolo As String) As Boolean
        Dim retValue As Boolean = True

        Try
            Dim oCkl As CheckedListBox = CType(dgvFilter.Rows(0).Cells("IDARTICOLO").Value, CheckedListBox)
            retValue = CheckFilterCategoria(Categoria)
            If retValue AndAlso oCkl.CheckedItems.Count > 0 Then
                retValue = False
                For Each oSubItem As clsItemComboFilter In oCkl.CheckedItems
                    If oSubItem.Value = Articolo Then
                        retValue = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            retValue = True
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' Keeps the filter columns over their data columns while scrolling sideways; the sync runs
    ''' only from the data grid to the filter grid.
    ''' </summary>
    Private Sub CaptureGridDatiScroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs)
        dgvFilter.HorizontalScrollingOffset = dgvDati.HorizontalScrollingOffset
    End Sub

    ''' <summary>
    ''' Finds the column range spanned by the selection and the DES columns inside it. If there is
    ''' at least one DES column, the editor opens over the first cell that SelectedCells enumerates.
    ''' </summary>
    Private Sub CaptureGridDatiSelect(sender As Object, e As System.EventArgs)
        CloseEdit()

        If dgvDati.SelectedCells.Count > 0 Then
            'Determino la prima colonna che contiene i dati all'interno della griglia
            Dim lngColIndexMin As Integer = -1
            Dim lngColIndexMax As Integer = -1
            For Each oCell As DataGridViewCell In dgvDati.SelectedCells
                If lngColIndexMin = -1 OrElse oCell.ColumnIndex < lngColIndexMin Then
                    lngColIndexMin = oCell.ColumnIndex
                End If
                If lngColIndexMax = -1 OrElse oCell.ColumnIndex > lngColIndexMax Then
                    lngColIndexMax = oCell.ColumnIndex
                End If
            Next

            ' For example, a selection over columns 3 to 6 with a single DES column at index 5
            ' gives the range 5 to 5.
            Dim lngPercMaxColIndexMin As Integer = -1
            Dim lngPercMaxColIndexMax As Integer = -1
            If lngColIndexMin <> -1 AndAlso lngColIndexMax <> -1 Then
                For Each oCol As DataGridViewColumn In dgvDati.Columns
                    If oCol.Index >= lngColIndexMin AndAlso oCol.Index <= lngColIndexMax AndAlso oCol.Name.StartsWith("DES_IDSCONTO_") Then
                        If lngPercMaxColIndexMin = -1 OrElse oCol.Index < lngPercMaxColIndexMin Then
                            lngPercMaxColIndexMin = oCol.Index
                        End If
                        If lngPercMaxColIndexMax = -1 OrElse oCol.Index > lngPercMaxColIndexMax Then
                            lngPercMaxColIndexMax = oCol.Index
                        End If
                    End If
                Next
            End If

            If lngPercMaxColIndexMin <> -1 AndAlso lngPercMaxColIndexMax <> -1 Then
                Dim oRect As New Rectangle
                For Each oCell As DataGridViewCell In dgvDati.SelectedCells()
                    oRect = dgvDati.GetCellDisplayRectangle(oCell.ColumnIndex, oCell.RowIndex, False)
                    Me.OpenEdit(oRect, oCell)
                    Exit For
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disabling both editors makes their change handlers ignore any later programmatic changes
    ''' until OpenEdit enables them again.
    ''' </summary>
    Private Sub CloseEdit()
        cmbMod.Enabled = False
        cmbMod.Visible = False
        numMaxPerc.Enabled = False
        numMaxPerc.Visible = False
    End Sub

    ''' <summary>
    ''' Places the combo over the cell, narrowed by the numeric box's width, and preselects the item
    ''' whose text starts the cell value. For custom values, it loads the percentage and shows the
    ''' numeric box to the right. The combo is enabled last, so setting SelectedItem here writes
    ''' nothing back.
    ''' </summary>
    Private Sub OpenEdit(ByVal oRect As Rectangle, oCel As DataGridViewCell)
        cmbMod.Location = oRect.Location
        cmbMod.Size = New Size(oRect.Width - numMaxPerc.Width, oRect.Height)
        If oCel.Value IsNot Nothing Then
            For Each str As String In cmbMod.Items
                If oCel.Value.ToString.StartsWith(str.ToString) Then
                    cmbMod.SelectedItem = str
                    If str = "PERSONALIZZATO" Then
                        Dim strID As String = dgvDati.Columns(oCel.ColumnIndex).Name.Replace("DES_IDSCONTO_", "")
                        Dim oVal As Object = dgvDati.Rows(oCel.RowIndex).Cells("VAL_IDSCONTO_" & strID).Value
                        Dim decVal As Decimal = 0D
                        ' The raw VAL value goes through a string to a Decimal, and a non-numeric
                        ' value leaves 0. The NumericUpDown throws if the value lies outside its
                        ' Minimum and Maximum.
                        If IsNumeric(oVal) Then
                            Decimal.TryParse(CType(oVal, String), decVal)
                        End If
                        numMaxPerc.Value = decVal

                        numMaxPerc.Top = cmbMod.Top
                        numMaxPerc.Left = cmbMod.Right
                        numMaxPerc.Enabled = True
                        numMaxPerc.Visible = True
                        numMaxPerc.BringToFront()
                    End If
                    Exit For
                End If
            Next
        End If

        cmbMod.Visible = True
        cmbMod.BringToFront()
        cmbMod.Enabled = True
    End Sub

    ''' <summary>
    ''' Applies the chosen state to every selected cell inside the DES column range and updates the
    ''' matching hidden VAL cell. Cells outside that range, such as category or article cells, are
    ''' left untouched.
    ''' </summary>
    Private Sub CaptureCmbModValueChanged(sender As Object, e As System.EventArgs)
        If cmbMod.Enabled AndAlso cmbMod.SelectedItem IsNot Nothing AndAlso dgvDati.SelectedCells.Count > 0 Then
            'Determino la prima colonna che contiene i dati all'interno della griglia
            Dim lngColIndexMin As Integer = -1
            Dim lngColIndexMax As Integer = -1
            For Each oCell As DataGridViewCell In dgvDati.SelectedCells
                If lngColIndexMin = -1 OrElse oCell.ColumnIndex < lngColIndexMin Then
                    lngColIndexMin = oCell.ColumnIndex
                End If
                If lngColIndexMax = -1 OrElse oCell.ColumnIndex > lngColIndexMax Then
                    lngColIndexMax = oCell.ColumnIndex
                End If
            Next

            Dim lngPercMaxColIndexMin As Integer = -1
            Dim lngPercMaxColIndexMax As Integer = -1
            If lngColIndexMin <> -1 AndAlso lngColIndexMax <> -1 Then
                For Each oCol As DataGridViewColumn In dgvDati.Columns
                    If oCol.Index >= lngColIndexMin AndAlso oCol.Index <= lngColIndexMax AndAlso oCol.Name.StartsWith("DES_IDSCONTO_") Then
                        If lngPercMaxColIndexMin = -1 OrElse oCol.Index < lngPercMaxColIndexMin Then
                            lngPercMaxColIndexMin = oCol.Index
                        End If
                        If lngPercMaxColIndexMax = -1 OrElse oCol.Index > lngPercMaxColIndexMax Then
                            lngPercMaxColIndexMax = oCol.Index
                        End If
                    End If
                Next
            End If

            If lngPercMaxColIndexMin <> -1 AndAlso lngPercMaxColIndexMax <> -1 Then
                For Each oCell As DataGridViewCell In dgvDati.SelectedCells()
                    If oCell.ColumnIndex >= lngPercMaxColIndexMin AndAlso oCell.ColumnIndex <= lngPercMaxColIndexMax Then
                        Dim strID As String = dgvDati.Columns(oCell.ColumnIndex).Name.Replace("DES_IDSCONTO_", "")
                        ' The DES cell receives only the item text; a custom percentage is
                        ' appended later by CaptureNumMaxPercValueChanged.
                        oCell.Value = cmbMod.SelectedItem
                        If cmbMod.SelectedItem.ToString = "ABILITATO" Then
                            dgvDati.Rows(oCell.RowIndex).Cells("VAL_IDSCONTO_" & strID).Value = -1
                            numMaxPerc.Enabled = False
                            numMaxPerc.Visible = False
                            numMaxPerc.Value = 0D
                        ElseIf cmbMod.SelectedItem.ToString = "DISABILITATO" Then
                            dgvDati.Rows(oCell.RowIndex).Cells("VAL_IDSCONTO_" & strID).Value = -2
                            numMaxPerc.Enabled = False
                            numMaxPerc.Visible = False
                            numMaxPerc.Value = 0D
                        ElseIf cmbMod.SelectedItem.ToString = "PERSONALIZZATO" Then
                            ' Custom starts at 0. SaveCodiciScontoArticolo stores a row only for
                            ' -1 or values above 0, so a custom value left at 0 saves no row and
                            ' loads as DISABILITATO next time.
                            dgvDati.Rows(oCell.RowIndex).Cells("VAL_IDSCONTO_" & strID).Value = 0
                            numMaxPerc.Value = 0D
                            numMaxPerc.Top = cmbMod.Top
                            numMaxPerc.Left = cmbMod.Right
                            numMaxPerc.Enabled = True
                            numMaxPerc.Visible = True
                            numMaxPerc.BringToFront()
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' e.Handled stays False so the key is still processed by the numeric box.
    ''' </summary>
    Private Sub CaptureNumMaxPercKeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        If numMaxPerc.Enabled Then
            e.Handled = False
            CaptureNumMaxPercValueChanged(sender, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Writes the numeric value into the VAL cell and "PERSONALIZZATO n%" into the DES cell of each
    ''' selected discount cell; for example, 12 yields "PERSONALIZZATO 12%". With no DES column
    ''' selected, both bounds stay -1, and no cell index can fall within them.
    ''' </summary>
    Private Sub CaptureNumMaxPercValueChanged(sender As Object, e As System.EventArgs)
        If numMaxPerc.Enabled AndAlso cmbMod.SelectedItem IsNot Nothing AndAlso cmbMod.SelectedItem.ToString = "PERSONALIZZATO" AndAlso dgvDati.SelectedCells.Count > 0 Then
            'Determino la prima colonna che contiene i dati all'interno della griglia
            Dim lngColIndexMin As Integer = -1
            Dim lngColIndexMax As Integer = -1
            For Each oCell As DataGridViewCell In dgvDati.SelectedCells
                If lngColIndexMin = -1 OrElse oCell.ColumnIndex < lngColIndexMin Then
                    lngColIndexMin = oCell.ColumnIndex
                End If
                If lngColIndexMax = -1 OrElse oCell.ColumnIndex > lngColIndexMax Then
                    lngColIndexMax = oCell.ColumnIndex
                End If
            Next

            Dim lngPercMaxColIndexMin As Integer = -1
            Dim lngPercMaxColIndexMax As Integer = -1
            If lngColIndexMin <> -1 AndAlso lngColIndexMax <> -1 Then
                For Each oCol As DataGridViewColumn In dgvDati.Columns
                    If oCol.Index >= lngColIndexMin AndAlso oCol.Index <= lngColIndexMax AndAlso oCol.Name.StartsWith("DES_IDSCONTO_") Then
                        If lngPercMaxColIndexMin = -1 OrElse oCol.Index < lngPercMaxColIndexMin Then
                            lngPercMaxColIndexMin = oCol.Index
                        End If
                        If lngPercMaxColIndexMax = -1 OrElse oCol.Index > lngPercMaxColIndexMax Then
                            lngPercMaxColIndexMax = oCol.Index
                        End If
                    End If
                Next
            End If

            For Each oCell As DataGridViewCell In dgvDati.SelectedCells()
                If oCell.ColumnIndex >= lngPercMaxColIndexMin AndAlso oCell.ColumnIndex <= lngPercMaxColIndexMax Then
                    Dim strID As String = dgvDati.Columns(oCell.ColumnIndex).Name.Replace("DES_IDSCONTO_", "")
                    dgvDati.Rows(oCell.RowIndex).Cells("VAL_IDSCONTO_" & strID).Value = numMaxPerc.Value
                    dgvDati.Rows(oCell.RowIndex).Cells("DES_IDSCONTO_" & strID).Value = "PERSONALIZZATO " & numMaxPerc.Value.ToString & "%"
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving and reports Abort to the caller.
    ''' </summary>
    Private Sub btnABORT_Click(sender As System.Object, e As System.EventArgs) Handles btnABORT.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves row by row with a progress window while the form is disabled. The first exception
    ''' stops the whole save, shows a message and keeps the form open; only a complete pass returns
    ''' OK and closes it.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.Enabled = False
        Dim blnSave As Boolean = False
        Me.UseWaitCursor = True
        Dim oForm As New frmProgressBar
        oForm.TextForm = "Salvataggio..."
        oForm.MaxValue = dgvDati.RowCount
        oForm.Value = 0
        oForm.Show()
        Application.DoEvents()

        Try

            For Each oRow As DataGridViewRow In dgvDati.Rows
                oForm.Value += 1
                Application.DoEvents()

                'Salvo i dati per ogni riga
                Dim IdArticolo As Long = 0
                Dim IdSconto As Long = 0
                Dim decPercMax As Decimal = 0
                ' Rows whose IDARTICOLO does not parse as a Long are skipped.
                If oRow.Cells("IDARTICOLO").Value IsNot Nothing AndAlso Long.TryParse(CType(oRow.Cells("IDARTICOLO").Value, String), IdArticolo) Then
                    oForm.InfoText = oRow.Cells("ARTICOLO").Value.ToString

                    ' Only discount objects present in the list returned for this article are
                    ' updated and saved; a grid column with no matching object is ignored.
                    Dim oCodiciSconto As SortedList = ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo.GetCodiciScontoArticolo(IdArticolo, Me.oConnection)
                    If oCodiciSconto IsNot Nothing AndAlso oCodiciSconto.Count > 0 Then
                        Dim blnValidated As Boolean = False

                        For Each oCol As DataGridViewColumn In dgvDati.Columns()
                            IdSconto = 0
                            decPercMax = CDec(-2)
                            ' Columns that are not VAL columns, or whose id or value fails to
                            ' parse, are skipped; the -2 preset is replaced by whatever TryParse
                            ' produces.
                            If oCol.Name.StartsWith("VAL_IDSCONTO_") AndAlso Long.TryParse(oCol.Name.Replace("VAL_IDSCONTO_", ""), IdSconto) AndAlso _
                               Decimal.TryParse(oRow.Cells(oCol.Name).Value.ToString, decPercMax) Then
                                For Each oItem As DictionaryEntry In oCodiciSconto
                                    Dim oArtScon As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = CType(oItem.Value, ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo)
                                    If oArtScon.CodiceSconto IsNot Nothing AndAlso oArtScon.CodiceSconto.IdSconto = IdSconto Then
                                        If oArtScon.CodiceSconto.QtaMin > 0 Then
                                            oArtScon.PercMax = decPercMax
                                        Else
                                            oArtScon.PercMax = decPercMax
                                        End If
                                        ' One match is enough to save. The whole list is then
                                        ' written, including objects this row did not touch, which
                                        ' keep their loaded PercMax.
                                        blnValidated = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        If blnValidated Then
                            Me.SaveCodiciScontoArticolo(IdArticolo, oCodiciSconto)
                        End If
                    End If
                End If
            Next

            blnSave = True

        Catch ex As Exception
            Me.UseWaitCursor = False
            blnSave = False
            BoxMsgBox.Message("Errore durante il savataggio.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End Try

        ' The progress window is closed on both the success and the error path.
        oForm.Close()
        oForm.Dispose()

        Me.UseWaitCursor = False
        Me.Enabled = True
        If blnSave Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' For each discount object, compares the stored PERC_MAX with PercMax and acts only on a
    ''' difference or on a missing row. Errors are collected per object, and the first is rethrown
    ''' after all objects have been tried, so one failing code does not block the others for the
    ''' same article.
    ''' </summary>
    Private Sub SaveCodiciScontoArticolo(ByVal IdArticolo As Long, ByVal oCodiciSconto As SortedList)
        Dim exFirst As Exception = Nothing
        For Each oItem As DictionaryEntry In oCodiciSconto
            Try
                Dim strSQL As String = ""
                Dim oArtSc As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = CType(oItem.Value, ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo)
                If oArtSc.CodiceSconto IsNot Nothing Then
                    Dim oParams As New Priradex.Data.clsParameters
                    oParams.Add(":pIDARTICOLO", IdArticolo)
                    oParams.Add(":pIDSCONTO", oArtSc.CodiceSconto.IdSconto)
                    strSQL = "select PERC_MAX from CODICI_SCONTO_ARTICOLI where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                    Dim oRs As IRecordSet = CType(Me.oConnection.ExecuteQuery(strSQL, oParams), IRecordSet)
                    If Not oRs.EOF Then
                        ' For example, stored 10 and new 15 archive the old row and insert 15,
                        ' while new -2 archives and deletes without inserting.
                        If oRs.Fields("perc_max").Value <> oArtSc.PercMax Then
                            oParams = New clsParameters
                            oParams.Add(":pIDARTICOLO", IdArticolo)
                            oParams.Add(":pIDSCONTO", oArtSc.CodiceSconto.IdSconto)
                            ' The end date is set before the copy, so the archived row carries the
                            ' moment it stopped being valid.
                            strSQL = "update CODICI_SCONTO_ARTICOLI set FINE_VALIDITA = sysdate where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                            Me.oConnection.ExecuteNonQuery(strSQL, oParams, False)

                            oParams = New clsParameters
                            oParams.Add(":pIDARTICOLO", IdArticolo)
                            oParams.Add(":pIDSCONTO", oArtSc.CodiceSconto.IdSconto)
                            strSQL = "insert into CODICI_SCONTO_ARTICOLI_ARK select IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA from CODICI_SCONTO_ARTICOLI where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                            Me.oConnection.ExecuteNonQuery(strSQL, oParams, False)

                            oParams = New clsParameters
                            oParams.Add(":pIDARTICOLO", IdArticolo)
                            oParams.Add(":pIDSCONTO", oArtSc.CodiceSconto.IdSconto)
                            strSQL = "delete from CODICI_SCONTO_ARTICOLI where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO"
                            Me.oConnection.ExecuteNonQuery(strSQL, oParams, False)

                            ' Only -1 (enabled) or a positive custom percentage is stored; -2 and
                            ' 0 are represented by the absence of a row.
                            If oArtSc.PercMax = -1 Or oArtSc.PercMax > 0 Then
                                oParams = New clsParameters
                                strSQL = "insert into CODICI_SCONTO_ARTICOLI (IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA) values " & _
                                         " (:pIDARTICOLO, :pIDSCONTO, :pPERC_MAX, sysdate, null)"
                                oParams.Add(":pIDARTICOLO", IdArticolo)
                                oParams.Add(":pIDSCONTO", oArtSc.CodiceSconto.IdSconto)
                                oParams.Add(":pPERC_MAX", oArtSc.PercMax)
                                Me.oConnection.ExecuteNonQuery(strSQL, oParams, False)
                            End If
                        End If
                    Else
                        ' With no existing row, only an enabled or positive custom value creates
                        ' one, and nothing is archived.
                        If oArtSc.PercMax = -1 Or oArtSc.PercMax > 0 Then
                            oParams = New clsParameters
                            strSQL = "insert into CODICI_SCONTO_ARTICOLI (IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA) values " & _
                                     " (:pIDARTICOLO, :pIDSCONTO, :pPERC_MAX, sysdate, null)"
                            oParams.Add(":pIDARTICOLO", IdArticolo)
                            oParams.Add(":pIDSCONTO", oArtSc.CodiceSconto.IdSconto)
                            oParams.Add(":pPERC_MAX", oArtSc.PercMax)
                            Me.oConnection.ExecuteNonQuery(strSQL, oParams, False)
                        End If
                    End If
                    oRs.Close()
                End If
            Catch ex As Exception
                If exFirst Is Nothing Then exFirst = ex
            End Try
        Next
        ' Rethrowing hands the first error to btnOK_Click, which stops the save and shows its
        ' message.
        If exFirst IsNot Nothing Then Throw exFirst
    End Sub

    ''' <summary>
    ''' Opens the separate discount table editor modally; nothing in this handler reloads the grids
    ''' afterwards.
    ''' </summary>
    Private Sub btnTabSconti_Click(sender As System.Object, e As System.EventArgs) Handles btnTabSconti.Click
        Dim oForm As New frmEditCodiciScontiArticoli(Me.oConnection)
        oForm.ShowDialog()
        oForm.Close()
        oForm.Dispose()
    End Sub

    ''' <summary>
    ''' Recomputes the filter grid's maximum width with the same formula as InitGridFilter, so it
    ''' keeps matching the resized data grid.
    ''' </summary>
    Private Sub frmCodiciScontoArticoli_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        dgvFilter.MaximumSize = New Size(dgvDati.Width - SystemInformation.VerticalScrollBarWidth, (dgvFilter.RowTemplate.Height * 2) + SystemInformation.Border3DSize.Height * 3)
    End Sub

End Class
