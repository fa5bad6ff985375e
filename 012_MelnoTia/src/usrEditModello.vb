''' <summary>
''' Edits a property layout model for either article or price-list properties, and shows the
''' available property names in a side list. InitEditorModelli stores the connection and table type
''' and fills that list. Setting IdModello then builds a clsModelloProprieta, and the Modello setter
''' redraws GridModello through AssignModello, either as a horizontal table or as a form of merged
''' cells. Properties come from the list by double-click in table layout or by drag in form layout.
''' The grid's change events keep Modello.NomiProprieta in step with the grid and let each property
''' appear at most once; a right-click menu edits single cells, and the save button rebuilds the
''' model from the grid and saves it. InitEditorModelli must run before IdModello is set, because
''' the model constructor receives TipoTabella and the connection, and lAssigningModello keeps the
''' change handlers from reacting while the code rewrites cells itself.
''' </summary>
Public Class usrEditModello
    ''' <summary>
    ''' Used by the property-list query, and handed to every model and property-name object this
    ''' control creates.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private nIdModello As Long = 0
    ''' <summary>
    ''' The model shown in the grid. The save button reads this field directly, so Modello or
    ''' IdModello must be set before saving.
    ''' </summary>
    Private oModello As ClassiArticolo.ClassiArticoli.clsModelloProprieta = Nothing
    ''' <summary>
    ''' Re-entrancy guard. While it is True, the cell-change handlers do nothing, so rebuilding or
    ''' clearing cells from code is not treated as a user edit.
    ''' </summary>
    Private lAssigningModello As Boolean = False
    ''' <summary>
    ''' Expected to be "ARTICOLI" or "LISTINI". Any other value leaves the names table out of the
    ''' query, and every property object built in this control stays Nothing.
    ''' </summary>
    Private TipoTabella As String = ""

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Gives GridModello the same type that dgvProprieta_MouseMove passes to DoDragDrop.
        GridModello.TypeObjectDrag = GetType(usrEditValoreProprieta)
        ' Runs before a cell takes a new value, and clears any other cell holding the same
        ' property.
        AddHandler GridModello.CellValueBeforeChanged, AddressOf CaptureGridCellValueBeforeChanged
        ' Runs after a cell changes, and brings the model's name list in line with the grid.
        AddHandler GridModello.CellValueChanged, AddressOf CaptureGridCellValueChanged
        AddHandler GridModello.RightMouseCellClick, AddressOf CaptureGridRightMouseCellClick
    End Sub
    ''' <summary>
    ''' Call this before IdModello, since the IdModello setter builds the model from the connection
    ''' and TipoTabella set here.
    ''' </summary>
    Public Sub InitEditorModelli(ByVal Connection As Priradex.Data.IConnection, ByVal TipoTabella As String)
        Me.Connection = Connection
        Me.TipoTabella = TipoTabella
        ' Runs after both fields are stored, because the query picks its table from TipoTabella
        ' and runs on the connection.
        LoadProprieta()
    End Sub
    Public Property Connection() As Priradex.Data.IConnection
        Get
            Connection = oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property
    Public Property IdModello() As Long
        Get
            IdModello = nIdModello
        End Get
        Set(ByVal Value As Long)
            ' Setting the id also replaces the whole model and redraws the grid. Setting the same
            ' id again reloads it.
            nIdModello = Value
            ' With an empty TipoTabella, the model constructor receives an empty table name.
            Modello = New ClassiArticolo.ClassiArticoli.clsModelloProprieta(TipoTabella, IdModello, oConnection)
        End Set
    End Property
    Public Property Modello() As ClassiArticolo.ClassiArticoli.clsModelloProprieta
        Get
            Modello = oModello
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsModelloProprieta)
            oModello = Value
            ' Redraws immediately. Assigning Nothing only clears the grid, because AssignModello
            ' draws nothing when there is no model.
            AssignModello()
        End Set
    End Property

    Private Sub btnShowProprieta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowProprieta.Click
        Me.pnlProprieta.Visible = True
    End Sub
    Private Sub btnHideProprieta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideProprieta.Click
        Me.pnlProprieta.Visible = False
    End Sub
    ''' <summary>
    ''' Column 0 must stay IDPROPRIETA, because the double-click and drag handlers read the id from
    ''' Cells(0). Each DataPropertyName is also the field name that LoadProprieta reads from the
    ''' recordset.
    ''' </summary>
    Private Sub InitGridProprieta()
        Me.dgvProprieta.Rows.Clear()
        Me.dgvProprieta.Columns.Clear()

        Dim oColumn As New DataGridViewTextBoxColumn

        oColumn.DataPropertyName = "IDPROPRIETA"
        oColumn.Visible = False
        Me.dgvProprieta.Columns.Add(oColumn)
        '
        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDTIPO_DATO"
        oColumn.Visible = False
        Me.dgvProprieta.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "INTERVALLO"
        oColumn.Visible = False
        Me.dgvProprieta.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "FLAG_RIPROPONI"
        oColumn.Visible = False
        Me.dgvProprieta.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "FORMATO"
        oColumn.Visible = False
        Me.dgvProprieta.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR"
        ' Only the description column is visible; the other columns keep row data that the
        ' handlers read back.
        oColumn.HeaderText = "Nome Prorietà"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.dgvProprieta.Columns.Add(oColumn)

    End Sub
    ''' <summary>
    ''' Fills the rows by hand rather than by data binding. For each record, one text cell is added
    ''' per grid column, taking the recordset field named by that column's DataPropertyName, so the
    ''' column order fixes the cell order.
    ''' </summary>
    Private Sub LoadProprieta()
        InitGridProprieta()
        Try
            Dim sSQL As String = ""
            sSQL &= " select "
            sSQL &= " np.idproprieta,"
            sSQL &= " np.descr,"
            sSQL &= " np.idtipo_dato,"
            sSQL &= " np.intervallo,"
            sSQL &= " np.flag_riproponi,"
            sSQL &= " td.formato "
            sSQL &= " from "
            ' The names table depends on TipoTabella, while the join to tipo_dato, which supplies
            ' the format, is the same in both cases.
            If TipoTabella = "ARTICOLI" Then
                sSQL &= " nomi_proprieta_articoli np,"
            ElseIf TipoTabella = "LISTINI" Then
                sSQL &= " nomi_proprieta_listini np,"
            End If
            sSQL &= " tipo_dato td"
            sSQL &= " where"
            sSQL &= " np.idtipo_dato = td.idtipo_dato"
            sSQL &= " order by "
            ' Sorted by description, so the list is alphabetical.
            sSQL &= " np.descr"

            Dim oRecordSetPro As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)

            While Not oRecordSetPro.EOF

                Dim oGridRow As New DataGridViewRow
                For Each oGridColum As DataGridViewColumn In Me.dgvProprieta.Columns
                    ' A field that cannot be read adds no cell to the row, and the loop moves on
                    ' to the next column.
                    Try
                        Dim oCell As New DataGridViewTextBoxCell
                        oCell.Value = oRecordSetPro.Fields(oGridColum.DataPropertyName).Value.ToString
                        oGridRow.Cells.Add(oCell)
                    Catch ex As Exception
                    End Try
                Next
                ' Rows are added in recordset order, which is alphabetical because of the ORDER
                ' BY.
                Me.dgvProprieta.Rows.Add(oGridRow)

                oRecordSetPro.MoveNext()
            End While
            oRecordSetPro.Close()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub dgvProprieta_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvProprieta.MouseDoubleClick
        ' Active only in table layout; in form layout, properties are added by dragging instead.
        If Not Me.dgvProprieta.CurrentRow Is Nothing AndAlso Me.chkStyleGridTAB.Checked Then
            Try
                ' Cells(0) is the hidden IDPROPRIETA column. A value that does not parse ends in
                ' the empty Catch, and nothing is added.
                Dim idProprieta As Long = Long.Parse(Me.dgvProprieta.CurrentRow.Cells(0).Value.ToString)

                ' Adds the property as a new right-most column of the table layout.
                AggiungiProprietaModalitaTabella(idProprieta)
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub dgvProprieta_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvProprieta.MouseMove
        'qui quando eseguo il drag drop della proprieta' mando fuori un UsrEditoValoreProprieta
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Me.chkStyleGridFORM.Checked Then
            If Not Me.dgvProprieta.CurrentRow Is Nothing Then
                Try
                    ' The dragged property is the current row of the list, read from the hidden id
                    ' column.
                    Dim idProprieta As Long = Long.Parse(Me.dgvProprieta.CurrentRow.Cells(0).Value.ToString)

                    Dim uscValoreProp As New usrEditValoreProprieta
                    If TipoTabella = "ARTICOLI" Then
                        ' The names table and the values table are chosen to match TipoTabella, so
                        ' the property belongs to the same family as the model.
                        Dim oNomeProprieta As New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", idProprieta, oConnection)
                        uscValoreProp.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", "", 0, oNomeProprieta)
                    ElseIf TipoTabella = "LISTINI" Then
                        Dim oNomeProprieta As New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_LISTINI", idProprieta, oConnection)
                        uscValoreProp.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_LISTINI", "", 0, oNomeProprieta)
                    End If
                    ' Starts the drag with a value editor that has no value yet. GridModello
                    ' accepts it because its TypeObjectDrag is this same type.
                    dgvProprieta.DoDragDrop(uscValoreProp, DragDropEffects.All)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds GridModello from scratch out of Modello. Table layout puts one column per property
    ''' name, with the name in row 1 and the editor in row 2. Form layout creates a grid of single
    ''' cells, merges them to the saved spans, places each editor at its saved origin, and then
    ''' lines up the description widths within each column.
    ''' </summary>
    Private Sub AssignModello()
        ' Set first, so that clearing and filling the grid below is ignored by both cell-change
        ' handlers.
        lAssigningModello = True
        Try
            Me.GridModello.Controls.Clear()
            Me.GridModello.ResetScrollPosition()
            ' Table layout draws no margin cells; only form layout turns them back on.
            Me.GridModello.AddMarginCells = False

            If Not Modello Is Nothing Then
                If Modello.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Tabella Then   'a Tabella Orizzinatale
                    ' Both check boxes are updated so that the double-click, drag and menu logic
                    ' follow the model's layout.
                    Me.chkStyleGridTAB.Checked = True
                    Me.chkStyleGridFORM.Checked = False

                    ' Starts at 0 and is increased before each use, so with three names the
                    ' properties land in columns 1, 2 and 3, each with a header cell in row 1 and
                    ' an editor in row 2.
                    Dim lCol As Object = 0 'Includo anche gli header coi nomi delle proprietà

                    For Each oNomeProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                        lCol += 1

                        Dim oCell As ClassiInterfaccia.clsCell
                        Dim oProprieta As ClassiArticolo.ClassiArticoli.clsProprietaBase = Nothing
                        If TipoTabella = "ARTICOLI" Then
                            oProprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", "", 0, oNomeProprieta)
                        ElseIf TipoTabella = "LISTINI" Then
                            oProprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_LISTINI", "", 0, oNomeProprieta)
                        End If

                        Dim uscWrkValoreProprieta As New usrEditValoreProprieta
                        ' The header cell and the editor cell hold the same oProprieta object.
                        uscWrkValoreProprieta.Proprieta = oProprieta
                        ' The row 1 cell shows only the description.
                        uscWrkValoreProprieta.DescVisible = True
                        uscWrkValoreProprieta.ControlEditVisible = False
                        oCell = New ClassiInterfaccia.clsCell
                        oCell.CellValue = uscWrkValoreProprieta
                        oCell.MinRow = 1
                        oCell.MaxRow = 1
                        oCell.MinCol = lCol
                        oCell.MaxCol = lCol
                        Me.GridModello.Controls.Add(oCell)

                        uscWrkValoreProprieta = New usrEditValoreProprieta
                        uscWrkValoreProprieta.Proprieta = oProprieta
                        ' The row 2 cell shows only the editing control.
                        uscWrkValoreProprieta.DescVisible = False
                        uscWrkValoreProprieta.ControlEditVisible = True
                        oCell = New ClassiInterfaccia.clsCell
                        oCell.CellValue = uscWrkValoreProprieta
                        oCell.MinRow = 2
                        oCell.MaxRow = 2
                        oCell.MinCol = lCol
                        oCell.MaxCol = lCol
                        Me.GridModello.Controls.Add(oCell)

                    Next
                ElseIf Modello.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Campi Then
                    ' The check boxes change here too, so that later user actions use form
                    ' behaviour.
                    Me.chkStyleGridTAB.Checked = False
                    Me.chkStyleGridFORM.Checked = True

                    ' The grid size comes from the largest saved Row and Col, spans included.
                    ' Example: entries at (1,1) and (3,2) give a 3 by 2 grid of six empty cells. An
                    ' empty TabsProprieta gives no cells.
                    Dim lMaxRow As Long = 0
                    Dim lMaxCol As Long = 0
                    For Each oCellBase As ClassiArticolo.ClassiArticoli.clsCellProprieta In oModello.TabsProprieta
                        'Calcolo la Massima altezza(Riga)
                        If oCellBase.Row + oCellBase.RowSpan > lMaxRow Then
                            lMaxRow = oCellBase.Row + oCellBase.RowSpan
                        End If
                        'Calcolo la Massima Larghezza(Colonna)
                        If oCellBase.Col + oCellBase.ColSpan > lMaxCol Then
                            lMaxCol = oCellBase.Col + oCellBase.ColSpan
                        End If
                    Next

                    ' Form layout adds margin cells around the content.
                    Me.GridModello.AddMarginCells = True
                    'Crea Griglia
                    For lRow As Long = 1 To lMaxRow
                        For lCol As Long = 1 To lMaxCol
                            Dim oCell As New ClassiInterfaccia.clsCell
                            oCell.MinRow = lRow
                            oCell.MaxRow = lRow
                            oCell.MinCol = lCol
                            oCell.MaxCol = lCol

                            Me.GridModello.Controls.Add(oCell)
                        Next
                    Next

                    '******************************************
                    ' Dichiariamo le x ed y per poter gestore i casi di cella che si mischiano per cui possono avere 
                    ' due Proprieta con le stesse coordinate.                
                    Dim xRigaProp, xCellaProp, xRowSpanProp, xColSpanProp As Long
                    Dim xNuovaRigaProp, xNuovaCellaProp As Long
                    For Each oCellProp As ClassiArticolo.ClassiArticoli.clsCellProprieta In oModello.TabsProprieta
                        xRigaProp = oCellProp.Row
                        xCellaProp = oCellProp.Col
                        ' The neighbour to merge starts one row below, or one column right of, the
                        ' origin, and moves on by one after each merge.
                        xNuovaRigaProp = oCellProp.Row + 1
                        xNuovaCellaProp = oCellProp.Col + 1
                        xRowSpanProp = oCellProp.RowSpan
                        xColSpanProp = oCellProp.ColSpan
                        Select Case oCellProp.FlowDirection
                            Case FlowDirection.LeftToRight
                            Case FlowDirection.RightToLeft
                            Case FlowDirection.TopDown
                        End Select
                        ' Each pass uses up one unit of span. All row span is used before any
                        ' column span.
                        While xRowSpanProp > 0 OrElse xColSpanProp > 0
                            For Each oCell As ClassiInterfaccia.clsCell In Me.GridModello.Controls

                                If oCell.MinRow = xRigaProp AndAlso oCell.MinCol = xCellaProp Then
                                    ' Clears the selection so that UnionSelected joins only the
                                    ' origin and its one neighbour.
                                    Me.GridModello.ClearSelection()
                                    oCell.IsSelected = True
                                    'Questo è per far funzionare a cascata tutto il blocco 
                                    Dim xCellaVector As ClassiInterfaccia.clsCell = Nothing
                                    If xRowSpanProp > 0 Then
                                        xCellaVector = Me.GridModello.GetCell(xNuovaRigaProp, xCellaProp)
                                        If Not xCellaVector Is Nothing Then
                                            xNuovaRigaProp += 1
                                            xCellaVector.IsSelected = True

                                            Me.GridModello.UnionSelected()
                                        End If
                                        xRowSpanProp -= 1
                                    ElseIf xColSpanProp > 0 Then
                                        xCellaVector = Me.GridModello.GetCell(xRigaProp, xNuovaCellaProp)
                                        If Not xCellaVector Is Nothing Then
                                            xNuovaCellaProp += 1
                                            xCellaVector.IsSelected = True

                                            Me.GridModello.UnionSelected()
                                        End If
                                        xColSpanProp -= 1
                                    End If
                                    ' Only the origin cell is handled in a pass. The While loop
                                    ' then scans the grid again for the next merge.
                                    Exit For
                                End If
                            Next
                        End While
                        'è un solo controllo per vedere quale (se Rowspan o Colspan) scatenare
                        If xRowSpanProp <= 1 Then

                        End If
                    Next
                    '********************************************

                    'Creo il controllo
                    For Each oNomeProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                        Dim oProprieta As ClassiArticolo.ClassiArticoli.clsProprietaBase = Nothing

                        If TipoTabella = "ARTICOLI" Then
                            oProprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", "", 0, oNomeProprieta)
                        ElseIf TipoTabella = "LISTINI" Then
                            oProprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_LISTINI", "", 0, oNomeProprieta)
                        End If
                        Dim uslValorePropr As New usrEditValoreProprieta
                        uslValorePropr.Proprieta = oProprieta
                        uslValorePropr.DescVisible = True
                        uslValorePropr.ControlEditVisible = True

                        For Each oCell As ClassiArticolo.ClassiArticoli.clsCellProprieta In oModello.TabsProprieta
                            'Cerco sul modello la proprieta
                            If oCell.IdProprieta = oProprieta.NomeProprieta.IdProprieta Then

                                For Each oCellGriglia As ClassiInterfaccia.clsCell In Me.GridModello.Controls
                                    If oCellGriglia.MinRow = oCell.Row AndAlso oCellGriglia.MinCol = oCell.Col Then
                                        ' Restores the saved orientation before the editor is put
                                        ' in the cell.
                                        uslValorePropr.FlowDirection = oCell.FlowDirection
                                        oCellGriglia.CellValue = uslValorePropr
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                    Next


                    'cerco il control piu' grande e ridimensiono i campi con flow=lefttoright
                    'bisgna farlo per ogni colonna

                    For nCurrCol As Integer = GridModello.MinCol To GridModello.MaxCol
                        Dim lMaxLblDescrizioneWidth As Integer = 0
                        For Each oCellBase As ClassiInterfaccia.clsCell In GridModello.Controls
                            If oCellBase.MinCol = nCurrCol Then
                                Try
                                    ' Empty cells and values that are not usrEditValoreProprieta
                                    ' are skipped through the Catch.
                                    If Not oCellBase.CellValue Is Nothing Then
                                        Dim uscOut As usrEditValoreProprieta = oCellBase.CellValue
                                        If uscOut.FlowDirection = FlowDirection.LeftToRight AndAlso uscOut.DescVisible AndAlso uscOut.lblDescrizione.Width > lMaxLblDescrizioneWidth Then
                                            lMaxLblDescrizioneWidth = uscOut.lblDescrizione.Width
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Next

                        'se c'è una descrizione piu' grande, li cambio tutti
                        If lMaxLblDescrizioneWidth > 0 Then
                            For Each oCellBase As ClassiInterfaccia.clsCell In GridModello.Controls
                                If oCellBase.MinCol = nCurrCol Then
                                    Try
                                        If Not oCellBase.CellValue Is Nothing Then
                                            Dim uscOut As usrEditValoreProprieta = oCellBase.CellValue
                                            If uscOut.FlowDirection = FlowDirection.LeftToRight AndAlso uscOut.DescVisible Then
                                                uscOut.AdjustSize(True, lMaxLblDescrizioneWidth)
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            Next
                        End If

                    Next

                End If
            End If
        Catch ex As Exception
        End Try
        ' Cleared after the Catch, so the handlers work again even if drawing failed part way.
        lAssigningModello = False
    End Sub
    ''' <summary>
    ''' Appends a property to the table layout as a new column, with a description cell in row 1 and
    ''' an editor cell in row 2.
    ''' </summary>
    Private Function AggiungiProprietaModalitaTabella(ByVal nIdproprieta As Long) As Boolean
        Dim lOK As Boolean = False

        Dim oCell As ClassiInterfaccia.clsCell
        Dim oNomeProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase = Nothing
        Dim oProprieta As ClassiArticolo.ClassiArticoli.clsProprietaBase = Nothing
        If TipoTabella = "ARTICOLI" Then
            oNomeProprieta = New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", nIdproprieta, Me.Connection)
            oProprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", CStr(nIdproprieta), 0, oNomeProprieta)
        ElseIf TipoTabella = "LISTINI" Then
            oNomeProprieta = New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_LISTINI", nIdproprieta, Me.Connection)
            oProprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_LISTINI", CStr(nIdproprieta), 0, oNomeProprieta)
        End If

        ' One column past the grid's current last column. For example, with columns 1 to 3 in use,
        ' the new property goes into column 4.
        Dim lCol As Long = Me.GridModello.MaxCol + 1 'Includo anche gli header coi nomi delle proprietà
        Me.GridModello.ResetScrollPosition()

        Dim oUscDef As New usrEditValoreProprieta
        ' As in AssignModello, the header cell and the editor cell share one property object.
        oUscDef.Proprieta = oProprieta
        oUscDef.DescVisible = True
        oUscDef.ControlEditVisible = False
        oCell = New ClassiInterfaccia.clsCell
        oCell.CellValue = oUscDef
        oCell.MinRow = 1
        oCell.MaxRow = 1
        oCell.MinCol = lCol
        oCell.MaxCol = lCol
        Me.GridModello.Controls.Add(oCell)

        oUscDef = New usrEditValoreProprieta
        oUscDef.Proprieta = oProprieta
        oUscDef.DescVisible = False
        oUscDef.ControlEditVisible = True
        oCell = New ClassiInterfaccia.clsCell
        oCell.CellValue = oUscDef
        oCell.MinRow = 2
        oCell.MaxRow = 2
        oCell.MinCol = lCol
        oCell.MaxCol = lCol
        Me.GridModello.Controls.Add(oCell)

        Return lOK
    End Function
    ''' <summary>
    ''' Keeps each property id in at most one grid cell. Before a cell takes a new editor, every
    ''' other non-empty cell holding the same id is emptied. For example, if property 7 is at (1,1)
    ''' and is dropped onto (2,3), then (1,1) is cleared. While the guard is already True, for
    ''' instance during AssignModello, nothing is checked.
    ''' </summary>
    Private Sub CaptureGridCellValueBeforeChanged(ByVal oCell As ClassiInterfaccia.clsCell)
        If Not lAssigningModello Then
            ' Set while other cells are cleared, so that those changes do not start this check or
            ' the model sync again.
            lAssigningModello = True
            Try
                Dim oUsrSelValProp As usrEditValoreProprieta = Nothing
                If Not oCell.CellValue Is Nothing Then
                    Try
                        ' A value that cannot be converted to usrEditValoreProprieta counts as no
                        ' property, and nothing is cleared.
                        oUsrSelValProp = oCell.CellValue
                    Catch ex As Exception
                        oUsrSelValProp = Nothing
                    End Try
                End If

                If Not oUsrSelValProp Is Nothing AndAlso Not oUsrSelValProp.Proprieta Is Nothing AndAlso Not oUsrSelValProp.Proprieta.NomeProprieta Is Nothing Then
                    'Controllo che esista gia la proprieta che sto inserendo
                    For Each oGridCell As ClassiInterfaccia.clsCell In Me.GridModello.Controls
                        'Ignoro la cella che sto editando
                        If Not oCell.Equals(oGridCell) AndAlso Not oGridCell.IsEmpty Then
                            Dim uscCheck As usrEditValoreProprieta = oGridCell.CellValue
                            'Se la proprieta e lo stesso tipo della cella che sto modificando
                            'elimino la proprieta cosi permetto di usare la stessa proprieta solo una volta
                            If Not uscCheck.Proprieta Is Nothing AndAlso Not uscCheck.Proprieta.NomeProprieta Is Nothing AndAlso uscCheck.Proprieta.NomeProprieta.IdProprieta = oUsrSelValProp.Proprieta.NomeProprieta.IdProprieta Then
                                oGridCell.CellValue = Nothing
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try
            lAssigningModello = False
        End If
    End Sub
    ''' <summary>
    ''' Brings Modello.NomiProprieta in line with the property ids found in the grid, using
    ''' IdProprieta.ToString as the key: names missing from the grid are removed first, then grid
    ''' names missing from the model are added. For example, a model holding {3, 5} and a grid
    ''' holding {5, 8} ends up with {5, 8}.
    ''' </summary>
    Private Sub CaptureGridCellValueChanged(ByVal oCell As ClassiInterfaccia.clsCell)
        'le prop. che ci sono in gridmodello ma non nel modello, le inserisco nel modello
        'se ci sono prop. nel modello che non sono piu' presenti in gridmodello allora sono state tolte, quindi le tolgo anche dal modello
        If Not lAssigningModello Then
            'Ciclo su controlli della griglia se mi trovo proprieta che non sono nel modello le aggiungo
            Try
                Dim oCollGridModello As New Collection
                Dim oCollModelloNoInGrid As New Collection

                For Each oGridCell As ClassiInterfaccia.clsCell In Me.GridModello.Controls
                    If Not oGridCell.IsEmpty Then
                        Dim uscItemValProp As usrEditValoreProprieta = oGridCell.CellValue
                        If Not uscItemValProp.Proprieta Is Nothing AndAlso Not uscItemValProp.Proprieta.NomeProprieta Is Nothing Then

                            ' The Contains check matters because Collection.Add throws on a key
                            ' that is already present. This happens in table layout, where each
                            ' property sits in two cells.
                            If Not oCollGridModello.Contains(uscItemValProp.Proprieta.NomeProprieta.IdProprieta.ToString) Then
                                oCollGridModello.Add(uscItemValProp.Proprieta.NomeProprieta, uscItemValProp.Proprieta.NomeProprieta.IdProprieta.ToString)
                            End If
                        End If
                    End If
                Next

                For Each oItemNomeProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                    If Not oCollGridModello.Contains(oItemNomeProprieta.IdProprieta.ToString) Then
                        oCollModelloNoInGrid.Add(oItemNomeProprieta, oItemNomeProprieta.IdProprieta.ToString)
                    End If
                Next

                ' The names to remove are gathered first and removed in a separate pass, so the
                ' model list is not changed while it is being scanned.
                For Each oItemNomeProprietaNonInGrid As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In oCollModelloNoInGrid
                    Modello.NomiProprieta.Remove(oItemNomeProprietaNonInGrid.IdProprieta.ToString)
                Next

                For Each oItemNomeProprietaInGridModello As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In oCollGridModello
                    If Not Modello.NomiProprieta.Contains(oItemNomeProprietaInGridModello.IdProprieta.ToString) Then
                        Modello.NomiProprieta.Add(oItemNomeProprietaInGridModello, oItemNomeProprietaInGridModello.IdProprieta.ToString)
                    End If
                Next

                ' Table layout is redrawn so that the columns follow the updated name list again.
                ' Form layout keeps the cells where the user placed them.
                If Me.chkStyleGridTAB.Checked Then
                    AssignModello()
                End If
            Catch ex As Exception

            End Try
        End If

        '        Controllo htutto al solito e ciclo su nomi proprieta e vedo quale nome proprieta nn esiste
        'in griglia
        'quindi ciclo sulla grid e vedo quali proprieta ci sono e le aggiungo
        'quindi ricaviamo la differenza e quelli che dipongono le tolgo dal modello solo
        'quelle nel modello che non sono in griglia.
        'se invece ce ne sono in griglia le aggiungo nel modello

    End Sub
    Private Sub CaptureGridRightMouseCellClick(ByVal oCell As ClassiInterfaccia.clsCell, ByVal e As System.Windows.Forms.MouseEventArgs)
        ActionOnCell(oCell)
    End Sub
    ''' <summary>
    ''' Shows a small modal menu containing only the actions that apply, and runs the one chosen.
    ''' Change Layout, Merge and Split need form layout; Delete needs only a non-empty cell. Merge
    ''' needs exactly two selected cells, and Split needs a spanning cell.
    ''' </summary>
    Private Sub ActionOnCell(ByVal oCell As ClassiInterfaccia.clsCell)
        Dim lCanUnion As Boolean = False
        Dim lCanSeparate As Boolean = False

        'Verifico se posso lanciare azioni sulla cella cliccata
        Dim lCanFlowDirection As Boolean = Not oCell.IsEmpty AndAlso chkStyleGridFORM.Checked

        Dim lCanClear As Boolean = Not oCell.IsEmpty

        If Me.chkStyleGridFORM.Checked Then
            If GridModello.SelectedCells.Count = 0 Then
                'Seleziono la cella clickata
                If oCell.ColSpan > 0 OrElse oCell.RowSpan > 0 Then
                    lCanSeparate = True
                    oCell.IsSelected = True
                End If
            ElseIf GridModello.SelectedCells.Count = 1 Then
                ' With one cell selected, Split depends on that selected cell, not on the cell
                ' that was clicked.
                For Each oDctCell As DictionaryEntry In GridModello.SelectedCells
                    Dim oCellWork As ClassiInterfaccia.clsCell = oDctCell.Value
                    'Verifico se la cella selezionata e separabile
                    If oCellWork.ColSpan > 0 OrElse oCellWork.RowSpan > 0 Then
                        lCanSeparate = True
                    End If
                    Exit For
                Next
            ElseIf GridModello.SelectedCells.Count = 2 Then
                lCanUnion = True
            End If
        End If

        Dim oMenu As New clsMiniFormMenu
        'Proprieta
        If lCanFlowDirection Then
            oMenu.AddItem("Cambia Layout", "FLOWDIRECTION")
        End If
        'Svuota
        If lCanClear Then
            oMenu.AddItem("Elimina", "MAKEEMPTY")
        End If
        'Unioni
        If lCanUnion Then
            oMenu.AddItem("Unisci", "UNION")
        End If
        'Separa
        If lCanSeparate Then
            oMenu.AddItem("Dividi", "SEPARATE")
        End If

        ' When no action applies, no menu appears and the selection is left as it is.
        If lCanFlowDirection OrElse lCanClear OrElse lCanSeparate OrElse lCanUnion Then
            oMenu.ShowMenu(System.Windows.Forms.Cursor.Position)
            ' ShowMenu is modal, so SelectedItem is read after the user has chosen. It stays empty
            ' unless a button was pressed, and an empty value matches no Case.
            Dim sSelectedItem As String = oMenu.SelectedItem
            oMenu.Close()
            oMenu.Dispose()

            Select Case sSelectedItem
                Case "FLOWDIRECTION", "MAKEEMPTY"
                    Try
                        Dim uscValoreProp As usrEditValoreProprieta = CType(oCell.CellValue, usrEditValoreProprieta)
                        If sSelectedItem = "FLOWDIRECTION" Then
                            ' Switches between TopDown and LeftToRight. Any other direction
                            ' becomes TopDown.
                            If uscValoreProp.FlowDirection = FlowDirection.TopDown Then
                                uscValoreProp.FlowDirection = FlowDirection.LeftToRight
                            Else
                                uscValoreProp.FlowDirection = FlowDirection.TopDown
                            End If
                            ' Shrinks the cell to its new content after the orientation changes.
                            oCell.ResizeMinimum()
                        ElseIf sSelectedItem = "MAKEEMPTY" Then
                            ' Emptying the cell does not touch the model here.
                            ' CaptureGridCellValueChanged handles that if the grid raises its
                            ' change event.
                            oCell.CellValue = Nothing
                            oCell.ResizeMinimum()
                        End If
                    Catch ex As Exception

                    End Try
                Case "UNION"
                    GridModello.UnionSelected()
                Case "SEPARATE"
                    GridModello.SeparateSelected()
            End Select

            'Pulisco le CellSelected
            GridModello.ClearSelection()
            GridModello.PerformLayout()
        End If

    End Sub


    ''' <summary>
    ''' A borderless modal tool window with one button per command. A click stores that button's
    ''' command and sets DialogResult, which ends ShowDialog.
    ''' </summary>
    Private Class clsMiniFormMenu
        Inherits System.Windows.Forms.Form
        Private cSelectedItem As String = ""

        Public Sub New()
            FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            ControlBox = False
            ShowInTaskbar = False
            ShowIcon = False

            Padding = New Padding(3)
            cSelectedItem = ""

            AutoSize = True
            ResizeRedraw = True
            ' Manual start position, so that the DesktopLocation set in ShowMenu is used.
            StartPosition = FormStartPosition.Manual

            Font = New Font("Tahoma", 10, FontStyle.Bold)
        End Sub
        ''' <summary>
        ''' Each button is docked to the top and brought to the front. Docking works in reverse
        ''' z-order, so the buttons appear top to bottom in the order they were added.
        ''' </summary>
        Public Sub AddItem(ByVal Text As String, ByVal Command As String)

            Dim oItemMenuButton As New ClassiInterfaccia.clsBoxButton
            oItemMenuButton.Text = Text
            oItemMenuButton.Tag = Command
            oItemMenuButton.Dock = System.Windows.Forms.DockStyle.Top
            oItemMenuButton.MinimumSize = New System.Drawing.Size(50, 50)
            oItemMenuButton.AutoSize = True
            oItemMenuButton.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundedRect
            AddHandler oItemMenuButton.Click, AddressOf CapturebuttonPressed
            Controls.Add(oItemMenuButton)
            oItemMenuButton.BringToFront()

            Dim lMaxTop As Integer = 0
            Dim lMaxRight As Integer = 0

            ' The form size comes from the lowest bottom and the right-most edge among the
            ' buttons, plus the padding. For example, bottom 150, right 120 and padding 3 give a
            ' size of 126 by 156.
            For Each oCTR As Control In Controls
                lMaxTop = Math.Max(lMaxTop, oCTR.Bottom)
                lMaxRight = Math.Max(lMaxRight, oCTR.Right)
            Next

            Size = New System.Drawing.Size(lMaxRight + Padding.Horizontal, lMaxTop + Padding.Vertical)
        End Sub
        Public ReadOnly Property SelectedItem() As String
            Get
                SelectedItem = cSelectedItem
            End Get
        End Property
        Private Sub CapturebuttonPressed(ByVal sender As System.Windows.Forms.Button, ByVal e As System.EventArgs)
            ' Tag holds the command string given to AddItem. Setting DialogResult closes the modal
            ' form.
            cSelectedItem = sender.Tag.ToString
            DialogResult = Windows.Forms.DialogResult.OK
        End Sub
        Public Sub ShowMenu(ByVal Location As Point)
            DesktopLocation = Location
            ' Cleared before each show, so an earlier choice is not read again.
            cSelectedItem = ""

            ShowDialog()
        End Sub
    End Class

    ''' <summary>
    ''' Rebuilds the model from the grid and saves it. The grid's control list is used only to bound
    ''' the number of passes. Each pass looks for the top-most, then left-most non-empty cell whose
    ''' property is not yet saved, and adds it, so properties are saved row by row. For example, B
    ''' at (1,1), A at (1,2) and C at (2,1) are saved as B, A, C.
    ''' </summary>
    Private Sub btnSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLayout.Click
        ' Holds the ids already saved, so a property that appears in two cells, such as a table
        ' header and its editor, is saved only once at its first position.
        Dim oCollNomiGia As New SortedList

        ' Both lists are rebuilt completely, so anything no longer in the grid is dropped from the
        ' model.
        oModello.TabsProprieta.Clear()
        oModello.NomiProprieta.Clear()
        oModello.Table = TipoTabella

        ' The layout type comes from the check box, not from the layout the model had when it was
        ' loaded.
        If Me.chkStyleGridFORM.Checked Then
            oModello.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Campi
        Else
            oModello.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Tabella
        End If

        For Each oItemCtrCella As ClassiInterfaccia.clsCell In Me.GridModello.Controls
            Dim nuovoMinRow As Long = -1
            Dim nuovoMinCol As Long = -1

            For Each oItemCtrCella2 As ClassiInterfaccia.clsCell In Me.GridModello.Controls
                If Not oItemCtrCella2.IsEmpty Then
                    Dim oWrkProprieta As ClassiArticolo.ClassiArticoli.clsProprietaBase = CType(oItemCtrCella2.CellValue, usrEditValoreProprieta).Proprieta
                    Dim oWrkNomeProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase = Nothing
                    If Not oWrkProprieta Is Nothing Then
                        oWrkNomeProprieta = oWrkProprieta.NomeProprieta
                    End If
                    If (Not oWrkProprieta Is Nothing) AndAlso (Not oCollNomiGia.ContainsKey(oWrkNomeProprieta.IdProprieta)) Then
                        ' -1 means no candidate yet, so the first usable cell becomes the first
                        ' candidate.
                        If nuovoMinRow = -1 OrElse nuovoMinCol = -1 Then
                            nuovoMinRow = oItemCtrCella2.MinRow
                            nuovoMinCol = oItemCtrCella2.MinCol
                        Else
                            ' A lower row wins; within the same row, a lower column wins.
                            If oItemCtrCella2.MinRow < nuovoMinRow Then
                                nuovoMinRow = oItemCtrCella2.MinRow
                                nuovoMinCol = oItemCtrCella2.MinCol
                            ElseIf oItemCtrCella2.MinRow = nuovoMinRow AndAlso oItemCtrCella2.MinCol < nuovoMinCol Then

                                nuovoMinRow = oItemCtrCella2.MinRow
                                nuovoMinCol = oItemCtrCella2.MinCol
                            End If
                        End If


                    End If
                End If
            Next

            ' Stays -1 once every property has been saved, so the remaining passes add nothing.
            If nuovoMinRow > 0 AndAlso nuovoMinCol > 0 Then
                For Each oItemCtrCellaC As ClassiInterfaccia.clsCell In Me.GridModello.Controls
                    ' The first cell at the chosen position supplies the editor to save.
                    If oItemCtrCellaC.MinRow = nuovoMinRow AndAlso oItemCtrCellaC.MinCol = nuovoMinCol Then
                        Dim uslWrk As usrEditValoreProprieta = CType(oItemCtrCellaC.CellValue, usrEditValoreProprieta)
                        Dim oNomeProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase = CType(uslWrk.Proprieta.NomeProprieta, ClassiArticolo.ClassiArticoli.clsNomeProprietaBase)

                        oModello.NomiProprieta.Add(oNomeProprieta, oNomeProprieta.IdProprieta.ToString)
                        ' Saves the origin, the spans and the flow direction: the fields that
                        ' AssignModello reads back in form layout.
                        oModello.TabsProprieta.Add(New ClassiArticolo.ClassiArticoli.clsCellProprieta(oItemCtrCellaC.MinRow, oItemCtrCellaC.MinCol, oItemCtrCellaC.RowSpan, oItemCtrCellaC.ColSpan, oNomeProprieta.IdProprieta, uslWrk.FlowDirection))
                        oCollNomiGia.Add(oNomeProprieta.IdProprieta, oNomeProprieta.IdProprieta)
                        Exit For
                    End If
                Next
            End If
        Next

        ' The current connection is given to the model just before saving it.
        oModello.Connection = oConnection
        oModello.SaveModello()
    End Sub

End Class
