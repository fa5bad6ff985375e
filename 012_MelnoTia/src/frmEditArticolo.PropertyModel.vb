' Builds the article form's property panel from a property template and fills the form's lookup
' lists. AssignModello chooses a template, adds empty values to Articolo.Proprieta for any
' template property the article lacks, and lays out usrEditValoreProprieta editors in GridModello
' as either a Tabella or a Campi grid. The editors are handed the clsProprietaBase objects stored
' in Articolo.Proprieta. ShowGridModelloLong and ShowGridModelloShort switch pnlProperties between
' a fixed collapsed strip and the grid's full size, record the state in lGridPropertiesExpanded,
' and both recompute txtBarCode's width. InitForm fills the combos from database queries and
' shared collections and sets the default field values.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica.ClassiAnagrafiche
Imports ClasseOperatore
Imports ClassiInterfaccia
Imports System.Windows.Forms
Imports libMultiCalendLISTINO
Imports ClassiInterfaccia.ClassiUtili
Imports System.Drawing.Drawing2D
Imports System.Drawing


Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase






    ''' <summary>
    ''' The panel is hidden first and shown again only at the end, and only for an article that has
    ''' properties, a template id, a template-less property set or a category template. Any other
    ''' article leaves the panel hidden and the grid untouched.
    ''' </summary>
    Private Sub AssignModello()
        Me.pnlProperties.Visible = False
        Me.btnSAVE.AlternateDesc = ""
        If Articolo IsNot Nothing Then
            ' Any one of these conditions is enough to build the grid.
            If (Articolo.Proprieta IsNot Nothing AndAlso Articolo.Proprieta.Count > 0) OrElse (Articolo.IdModello > 0 OrElse GetPropertiesWithoutModelli() IsNot Nothing OrElse (Articolo.Categoria IsNot Nothing AndAlso (Articolo.Categoria.IdModelloArticolo > 0 OrElse Articolo.Categoria.IdModelloArticoloFamily > 0))) Then
                Me.GridModello.Config = False
                ' For an article with no template id, the template-less property set wins over the
                ' category's template. When IdModello is above 0, neither branch runs and the
                ' Modello the form already holds is used unchanged.
                If Articolo.IdModello = 0 AndAlso GetPropertiesWithoutModelli() IsNot Nothing Then
                    Modello = GetPropertiesWithoutModelli()
                    If Articolo.Proprieta Is Nothing Then
                        Articolo.Proprieta = New SortedList()
                    End If
                    For Each oNP As clsNomeProprietaBase In GetPropertiesWithoutModelli().NomiProprieta
                        ' Keys are property ids in string form, and only missing ids are added, so
                        ' existing values survive. For example, an article holding "7" against a
                        ' set naming 5 and 7 gets only "5" added, with an empty value.
                        If Not Articolo.Proprieta.ContainsKey(oNP.IdProprieta.ToString) Then
                            Articolo.Proprieta.Add(oNP.IdProprieta.ToString, GetProprietaValoreModelloVuoto(oNP.IdProprieta))
                        End If
                    Next
                Else
                    If Articolo.IdModello = 0 AndAlso Articolo.Categoria IsNot Nothing Then
                        If Articolo.Categoria.IdModelloArticolo > 0 OrElse Articolo.Categoria.IdModelloArticoloFamily > 0 Then
                            If Articolo.Proprieta Is Nothing Then
                                Articolo.Proprieta = New SortedList()
                            End If
                            ' The category's own template takes precedence over the family
                            ' template.
                            If Articolo.Categoria.IdModelloArticolo > 0 Then
                                Modello = New clsModelloProprieta("ARTICOLI", Articolo.Categoria.IdModelloArticolo, Connection)
                            ElseIf Articolo.Categoria.IdModelloArticoloFamily > 0 Then
                                Modello = New clsModelloProprieta("ARTICOLI", Articolo.Categoria.IdModelloArticoloFamily, Connection)
                            End If

                            For Each oNP As clsNomeProprietaBase In Modello.NomiProprieta
                                ' Same fill rule as above: only ids the article lacks get an empty
                                ' value.
                                If Not Articolo.Proprieta.ContainsKey(oNP.IdProprieta.ToString) Then
                                    Articolo.Proprieta.Add(oNP.IdProprieta.ToString, GetProprietaValoreModelloVuoto(oNP.IdProprieta))
                                End If
                            Next
                        End If
                    End If
                End If
                ' Any exception raised while building the grid is swallowed. The panel is still
                ' made visible afterwards, showing whatever cells were built before the failure.
                Try
                    Me.GridModello.Controls.Clear()
                    Me.GridModello.ResetScrollPosition()
                    Me.GridModello.AddMarginCells = False

                    If Modello IsNot Nothing Then
                        ' The article's template id is overwritten with the chosen template's id,
                        ' so a template taken from the category or the template-less set becomes
                        ' the article's own.
                        Articolo.IdModello = Modello.IdModello

                        ' A template with id 0 is always laid out as Campi, whatever layout it
                        ' carries.
                        If Modello.IdModello = 0 Then
                            'SE NON ESISTE UN MODELLO
                            Modello.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Campi
                        End If

                        If Modello.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Tabella Then
                            ' In Tabella layout each property takes its own column, numbered from 1:
                            ' the description goes in row 1 and the editor in row 2. Three
                            ' properties give a 2 x 3 grid. Despite its name, iMaxRow counts
                            ' columns.
                            Dim iMaxRow As Object = 0
                            For Each oProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                                iMaxRow += 1
                                Dim oCella As ClassiInterfaccia.clsCell
                                Dim oProprietaArticolo As ClassiArticolo.ClassiArticoli.clsProprietaBase = Nothing
                                ' Both cells of a column are bound to one property object: the
                                ' entry in Articolo.Proprieta when present, else a freshly built one.
                                oProprietaArticolo = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", "", 0, oProprieta)
                                If Articolo.Proprieta IsNot Nothing AndAlso Articolo.Proprieta.ContainsKey(oProprieta.IdProprieta.ToString) Then
                                    oProprietaArticolo = CType(Articolo.Proprieta(oProprieta.IdProprieta.ToString), clsProprietaBase)
                                End If

                                Dim oEditProprieta As usrEditValoreProprieta = New usrEditValoreProprieta
                                oEditProprieta.Proprieta = oProprietaArticolo
                                oEditProprieta.DescVisible = True
                                ' The first editor of the column shows only the description, and
                                ' the second one only the editing control.
                                oEditProprieta.ControlEditVisible = False
                                oEditProprieta.Font = New Font("Tahoma", 8, FontStyle.Bold)
                                oCella = New ClassiInterfaccia.clsCell()
                                oCella.CellValue = oEditProprieta
                                oCella.MinRow = 1
                                oCella.MaxRow = 1
                                oCella.MinCol = iMaxRow
                                oCella.MaxCol = iMaxRow
                                Me.GridModello.Controls.Add(oCella)

                                oEditProprieta = New usrEditValoreProprieta
                                oEditProprieta.Proprieta = oProprietaArticolo
                                oEditProprieta.DescVisible = False
                                oEditProprieta.ControlEditVisible = True
                                oEditProprieta.Font = New Font("Tahoma", 8, FontStyle.Bold)
                                oCella = New ClassiInterfaccia.clsCell()
                                oCella.CellValue = oEditProprieta
                                oCella.MinRow = 2
                                oCella.MaxRow = 2
                                oCella.MinCol = iMaxRow
                                oCella.MaxCol = iMaxRow
                                Me.GridModello.Controls.Add(oCella)
                            Next
                        ElseIf Modello IsNot Nothing AndAlso Modello.TipoLayoutModello = ClassiArticolo.ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Campi Then

                            ' The first pass ignores spans. It only has to find the last occupied
                            ' row, so that properties appended below start after it.
                            Dim iMaxRowModello As Long = 0
                            Dim iMaxColModello As Long = 0

                            For Each oCellaProprieta As ClassiArticolo.ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                                If oCellaProprieta.Row > iMaxRowModello Then
                                    iMaxRowModello = oCellaProprieta.Row
                                End If
                                If oCellaProprieta.Col > iMaxColModello Then
                                    iMaxColModello = oCellaProprieta.Col
                                End If
                            Next

                            If Articolo IsNot Nothing AndAlso Articolo.Proprieta IsNot Nothing AndAlso Articolo.Proprieta.Count > 0 Then
                                ' Article properties that the template does not name are appended
                                ' to Modello itself, one per new row. For example, a template
                                ' whose last row is 3 plus two unknown properties puts them on
                                ' rows 4 and 5. Because Modello is mutated, these entries stay
                                ' part of it afterwards.
                                For Each oEntry As DictionaryEntry In Articolo.Proprieta
                                    Dim oProprietaArticolo As ClassiArticolo.ClassiArticoli.clsProprietaBase = CType(oEntry.Value, clsProprietaBase)
                                    Dim bFoundProperty As Boolean = False
                                    For Each oNP As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                                        ' Ids are compared in string form, which matches how the
                                        ' keys of Articolo.Proprieta are built.
                                        If oEntry.Key.ToString = oNP.IdProprieta.ToString Then
                                            bFoundProperty = True
                                            Exit For
                                        End If
                                    Next
                                    If Not bFoundProperty Then
                                        iMaxRowModello = iMaxRowModello + 1
                                        Modello.NomiProprieta.Add(oProprietaArticolo.NomeProprieta, oProprietaArticolo.NomeProprieta.IdProprieta.ToString)
                                        Modello.TabsProprieta.Add(New ClassiArticolo.ClassiArticoli.clsCellProprieta(iMaxRowModello, 1, 0, 0, oProprietaArticolo.NomeProprieta.IdProprieta, FlowDirection.LeftToRight))
                                    End If
                                Next
                            End If

                            ' Second pass over the bounds, spans included. Appended cells sit in
                            ' column 1, so a template with no cells of its own would otherwise leave
                            ' iMaxColModello at 0 and no grid columns would be created.
                            For Each oCellaProprieta As ClassiArticolo.ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                                If oCellaProprieta.Row + oCellaProprieta.RowSpan > iMaxRowModello Then
                                    iMaxRowModello = oCellaProprieta.Row + oCellaProprieta.RowSpan
                                End If
                                If oCellaProprieta.Col + oCellaProprieta.ColSpan > iMaxColModello Then
                                    iMaxColModello = oCellaProprieta.Col + oCellaProprieta.ColSpan
                                End If
                            Next



                            Me.GridModello.AddMarginCells = False
                            ' Creates one single-cell clsCell for every row and column, numbered
                            ' from 1. Bounds of 5 rows by 2 columns give 10 cells before any
                            ' merging.
                            For iRow As Long = 1 To iMaxRowModello
                                For iCol As Long = 1 To iMaxColModello
                                    Dim oCella As New ClassiInterfaccia.clsCell()
                                    oCella.MinRow = iRow
                                    oCella.MaxRow = iRow
                                    oCella.MinCol = iCol
                                    oCella.MaxCol = iCol
                                    Me.GridModello.Controls.Add(oCella)
                                Next
                            Next

                            ' Spans count the cells added beyond the first one, which is why the
                            ' bounds above use Row + RowSpan. iRow and iCol start at the first
                            ' neighbour below and to the right of the start cell.
                            For Each oCellaProprieta As ClassiArticolo.ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                                Dim iRowStart As Long = oCellaProprieta.Row
                                Dim iColStart As Long = oCellaProprieta.Col
                                Dim iRow As Long = oCellaProprieta.Row + 1
                                Dim iCol As Long = oCellaProprieta.Col + 1
                                Dim iRowSpan As Long = oCellaProprieta.RowSpan
                                Dim iColSpan As Long = oCellaProprieta.ColSpan
                                ' Each pass merges one more neighbour into the start cell. Row
                                ' spans go first, downward along the start column, then column
                                ' spans go rightward along the start row. For Row 2, Col 1,
                                ' RowSpan 1, ColSpan 1, the first pass joins (2,1) with (3,1) and
                                ' the second joins (2,1) with (2,2).
                                Do While iRowSpan > 0 OrElse iColSpan > 0
                                    For Each oCella As clsCell In Me.GridModello.Controls
                                        If oCella.MinRow = iRowStart AndAlso oCella.MinCol = iColStart Then
                                            ' The selection is cleared and rebuilt on each pass,
                                            ' so UnionSelected joins only the start cell and one
                                            ' neighbour.
                                            Me.GridModello.ClearSelection()
                                            oCella.IsSelected = True

                                            Dim oCellUnion As clsCell = Nothing
                                            If iRowSpan > 0 Then
                                                oCellUnion = Me.GridModello.GetCell(iRow, iColStart)
                                                ' When no neighbour is found, the span count still
                                                ' drops, so a span reaching past the grid simply
                                                ' ends early.
                                                If oCellUnion IsNot Nothing Then
                                                    iRow = iRow + 1
                                                    oCellUnion.IsSelected = True

                                                    Me.GridModello.UnionSelected()
                                                End If
                                                iRowSpan = iRowSpan - 1
                                                Exit For
                                            ElseIf iColSpan > 0 Then
                                                oCellUnion = Me.GridModello.GetCell(iRowStart, iCol)
                                                If oCellUnion IsNot Nothing Then
                                                    iCol = iCol + 1
                                                    oCellUnion.IsSelected = True

                                                    Me.GridModello.UnionSelected()
                                                End If
                                                iColSpan = iColSpan - 1
                                                Exit For
                                            Else
                                                Exit For
                                            End If

                                        End If
                                    Next
                                Loop
                            Next

                            ' Places one editor per template property. In Campi layout the label
                            ' and the editing control share a single cell.
                            For Each oProprieta As ClassiArticolo.ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                                Dim oProprietaArticolo As ClassiArticolo.ClassiArticoli.clsProprietaBase = Nothing
                                ' This fallback object is bound only when the article holds no
                                ' value for the property.
                                oProprietaArticolo = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", "", 0, oProprieta)

                                Dim oEditProprieta As usrEditValoreProprieta = New usrEditValoreProprieta
                                oEditProprieta.Font = New Font("Tahoma", 8, FontStyle.Bold)
                                oEditProprieta.Proprieta = Nothing

                                If Articolo IsNot Nothing AndAlso Articolo.Proprieta IsNot Nothing AndAlso Articolo.Proprieta.Count > 0 Then
                                    ' Keys in the SortedList are unique, so at most one entry
                                    ' matches.
                                    For Each oEntry As DictionaryEntry In Articolo.Proprieta
                                        If oEntry.Key.ToString = oProprieta.IdProprieta.ToString Then
                                            oEditProprieta.Proprieta = CType(oEntry.Value, clsProprietaBase)
                                        End If
                                    Next
                                End If
                                If oEditProprieta.Proprieta Is Nothing Then
                                    oEditProprieta.Proprieta = oProprietaArticolo
                                End If

                                oEditProprieta.DescVisible = True
                                oEditProprieta.ControlEditVisible = True

                                ' Only the first template cell carrying this property id receives
                                ' the editor, and only in the grid cell whose top-left corner
                                ' matches it. A property with no template cell gets no editor at
                                ' all.
                                For Each oCellaProprieta As ClassiArticolo.ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                                    If oCellaProprieta.IdProprieta = oProprietaArticolo.NomeProprieta.IdProprieta Then
                                        For Each oCell As clsCell In Me.GridModello.Controls
                                            If oCell.MinRow = oCellaProprieta.Row AndAlso oCell.MinCol = oCellaProprieta.Col Then
                                                '-----------------------------------------------
                                                '   ASSOCIO LA CELLA E LE RIFERIMENTO TUTTE UGUALI *PENSO CHE SARA' + SEMPLICE * 
                                                '-----------------------------------------------
                                                oEditProprieta.FlowDirection = oCellaProprieta.FlowDirection
                                                oCell.CellValue = oEditProprieta
                                                Exit For
                                            End If
                                        Next
                                        Exit For
                                    End If
                                Next

                            Next

                            ' Aligns descriptions column by column. It finds the widest
                            ' description label among the left-to-right editors that show one,
                            ' then widens all of those editors to that width so their edit
                            ' controls line up. Labels of 60 and 85 px, for example, both get
                            ' AdjustSize(True, 85).
                            For iCol As Integer = Me.GridModello.MinCol To Me.GridModello.MaxCol
                                Dim iMaxLenCell As Integer = 0

                                For Each oCell As clsCell In Me.GridModello.Controls
                                    If oCell.MinCol = iCol Then
                                        Try
                                            ' A cell whose value is not a usrEditValoreProprieta
                                            ' fails the cast, and the empty Catch skips that cell.
                                            If oCell.CellValue IsNot Nothing Then
                                                Dim oEditProprieta As usrEditValoreProprieta = CType(oCell.CellValue, usrEditValoreProprieta)
                                                If oEditProprieta.FlowDirection = FlowDirection.LeftToRight AndAlso oEditProprieta.DescVisible AndAlso oEditProprieta.lblDescrizione.Width > iMaxLenCell Then
                                                    iMaxLenCell = oEditProprieta.lblDescrizione.Width
                                                End If
                                            End If

                                        Catch ex As Exception

                                        End Try

                                    End If
                                Next

                                ' Columns with no qualifying label are left at their current
                                ' sizes.
                                If iMaxLenCell > 0 Then
                                    For Each oCell As clsCell In Me.GridModello.Controls
                                        If oCell.MinCol = iCol Then
                                            Try
                                                If oCell.CellValue IsNot Nothing Then
                                                    Dim oEditProprieta As usrEditValoreProprieta = CType(oCell.CellValue, usrEditValoreProprieta)
                                                    If oEditProprieta.FlowDirection = FlowDirection.LeftToRight AndAlso oEditProprieta.DescVisible Then
                                                        oEditProprieta.AdjustSize(True, iMaxLenCell)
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

                Me.pnlProperties.Visible = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Expands only while the toggle button is visible; otherwise it falls back to the collapsed
    ''' strip.
    ''' </summary>
    Private Sub ShowGridModelloLong()
        If Me.btnOpenCloseProperties.Visible Then
            lGridPropertiesExpanded = True

            ' The panel is sized to the grid's full size plus padding and the 3D border, with 12
            ' extra pixels of width.
            Me.pnlProperties.Width = Me.GridModello.GetFullSize.Width + pnlProperties.Padding.Horizontal + SystemInformation.Border3DSize.Width + 12
            Me.pnlProperties.Height = Me.GridModello.GetFullSize.Height + pnlProperties.Padding.Vertical + SystemInformation.Border3DSize.Height

            'posiziono la griglia in posizione allineata con il bordo destro del gruppo proprie generali 
            Me.pnlProperties.Left = (Me.grpValori.Right) - pnlProperties.Width
            ' The panel's right edge is aligned with grpValori and its bottom with
            ' btkVirtualKeyboard, so it grows up and to the left.
            Me.pnlProperties.Top = (Me.btkVirtualKeyboard.Bottom) - pnlProperties.Height

            ' The grid sits just right of the toggle button and fills the rest of the panel.
            ' Auto-scroll is turned on for grids larger than that area.
            GridModello.Location = New Point((Me.btnOpenCloseProperties.Right) + 1, pnlProperties.Padding.Top)

            GridModello.Size = New Size(pnlProperties.Width - pnlProperties.Padding.Horizontal - btnOpenCloseProperties.Width, pnlProperties.Height - pnlProperties.Padding.Vertical)
            GridModello.AutoScroll = True
        Else
            ShowGridModelloShort()
        End If
        ' In both states the barcode box is made to end 7 px before the panel's left edge.
        Me.txtBarCode.Width = Me.pnlProperties.Left - txtBarCode.Left - 7
    End Sub

    ''' <summary>
    ''' Collapses to a fixed 403 x 53 strip at x = 384, level with the top of the virtual keyboard.
    ''' The grid itself is not moved or resized here, and scrolling is turned off.
    ''' </summary>
    Private Sub ShowGridModelloShort()
        'minimizzo il pannello delle proprieta
        lGridPropertiesExpanded = False

        Me.pnlProperties.Size = New Size(403, 53)
        Me.pnlProperties.Location = New Point(384, Me.btkVirtualKeyboard.Top)
        Me.GridModello.AutoScroll = False
        Me.txtBarCode.Width = Me.pnlProperties.Left - txtBarCode.Left - 7
    End Sub
    Private Sub btnOpenCloseProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenCloseProperties.Click
        ' Toggles according to the recorded state rather than the panel's current size.
        If lGridPropertiesExpanded = False Then
            ShowGridModelloLong()
        Else
            ShowGridModelloShort()
        End If
    End Sub

    ''' <summary>
    ''' Hovering over the enabled button only opens the panel; only a click closes it.
    ''' </summary>
    Private Sub btnOpenCloseProperties_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpenCloseProperties.MouseMove
        If btnOpenCloseProperties.Enabled Then
            If lGridPropertiesExpanded = False Then
                Me.ShowGridModelloLong()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Moves focus into the editor held by the selected cell. Empty cells are ignored, and any
    ''' error, such as a cell holding another kind of value, is swallowed.
    ''' </summary>
    Private Sub GridModello_CellSelected(ByVal oCell As ClassiInterfaccia.clsCell) Handles GridModello.CellSelected


        Try
            If oCell.CellValue IsNot Nothing Then
                CType(oCell.CellValue, usrEditValoreProprieta).Focus()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub GridModello_CellValueChanged(ByVal oCell As ClassiInterfaccia.clsCell) Handles GridModello.CellValueChanged


    End Sub

    ''' <summary>
    ''' Each list is cleared before it is filled, so calling this again does not duplicate entries.
    ''' </summary>
    Private Sub InitForm()
        ' Every error is reported to the user. A failure part-way leaves the later lists empty and
        ' the later defaults unset.
        Try
            Dim oUtil As New System.Text.StringBuilder
            Dim sSQL As String = ""
            Dim oRis As Priradex.Data.IRecordSet

            ' The currency preselected below is taken from this ClsAnagrafica's Valuta.
            Dim oAnagrafica As New ClsAnagrafica(2, Connection)


            Me.cmbCATEGORIA.Items.Clear()
            ' Categories are listed by description and carry their idcategoria.
            sSQL = "select * from categoria_articoli order by descr"
            oRis = Connection.ExecuteQuery(sSQL)

            Dim oCateg As ClsCategoriaArticolo

            While Not oRis.EOF
                oCateg = New ClsCategoriaArticolo(CType(oRis.Fields("idcategoria").Value, Long), oRis.Fields("descr").Value.ToString)
                With Me.cmbCATEGORIA
                    .Items.Add(oCateg)
                End With

                oRis.MoveNext()
            End While
            oRis.Close()

            Me.cmbUDM.Items.Clear()
            Me.cmbSCALA_UDM.Items.Clear()
            ' Both unit combos start disabled. cmbUDM is re-enabled only when at least one unit
            ' was read, while cmbSCALA_UDM stays disabled here.
            Me.cmbUDM.Enabled = False
            Me.cmbSCALA_UDM.Enabled = False
            sSQL = "select * from udm order by descr"
            oRis = Connection.ExecuteQuery(sSQL)

            Dim oUDM As ClsUDM

            While Not oRis.EOF
                ' Each ClsUDM is built from its id and the connection, not from the fields of the
                ' row just read.
                oUDM = New ClsUDM(CType(oRis.Fields("idudm").Value, Long), Connection)
                With Me.cmbUDM
                    .Items.Add(oUDM)
                End With

                oRis.MoveNext()
            End While
            Me.cmbUDM.Enabled = Me.cmbUDM.Items.Count > 0
            oRis.Close()


            Me.cmbIVA.Items.Clear()
            Me.cmbIVACosto.Items.Clear()
            Dim oIVA As New ClsIVA(0, Connection, False)

            Dim oDictionaryEntry As DictionaryEntry
            Dim oIVADescr As ClsIVA
            Dim oIVADescrCosto As ClsIVA
            ' Each VAT entry from the shared collection is cloned, and the cost copy is cloned
            ' again, so the two combos never share an object. The default entry is preselected in
            ' both combos; if several are marked default, the last one wins.
            For Each oDictionaryEntry In ClssingletonCollection.CollectionObject("IVA")
                oIVADescr = CType(oDictionaryEntry.Value, ClsIVA).Clone
                oIVADescrCosto = oIVADescr.Clone
                Me.cmbIVA.Items.Add(oIVADescr)
                Me.cmbIVACosto.Items.Add(oIVADescrCosto)
                If oIVADescr.IsDefault Then
                    Me.cmbIVA.SelectedIndex = Me.cmbIVA.Items.Count - 1
                End If
                If oIVADescrCosto.IsDefault Then
                    Me.cmbIVACosto.SelectedIndex = Me.cmbIVACosto.Items.Count - 1
                End If
            Next
            ' Only cmbIVA's enabled state is set here.
            Me.cmbIVA.Enabled = (Me.cmbIVA.Items.Count > 0)

            oRis.Close()


            Me.cmbValuta.Items.Clear()
            Dim oValuta As New ClsValuta("", Connection)
            Me.cmbValuta.Enabled = False
            ' Preselects the currency whose IdValuta matches the currency read above. The combo is
            ' enabled even when the collection is empty.
            For Each oDictionaryEntry In ClssingletonCollection.CollectionObject("VALUTA")

                Dim oValutace As ClsValuta
                oValutace = CType(oDictionaryEntry.Value, ClsValuta)
                With Me.cmbValuta
                    .Items.Add(oValutace)
                    If oValutace.IdValuta = oAnagrafica.Valuta.IdValuta Then
                        .SelectedIndex = .Items.Count - 1
                    End If
                End With
                oRis.MoveNext()

            Next
            Me.cmbValuta.Enabled = True

            Me.cmbProponiMenu.Items.Clear()
            ' Item codes: -99 means never propose, 0 means all components present, and 1 means at
            ' least one present. Values -1 to -10 mean "if n are missing": iIndex 3 gives -3 with
            ' "Se ne mancano 3", and only 1 uses the singular wording.
            Me.cmbProponiMenu.Items.Add(New ClassiInterfaccia.clsItemComboStandard(-99, "Non proporre"))
            Me.cmbProponiMenu.Items.Add(New ClassiInterfaccia.clsItemComboStandard(0, "Se tutti comp. presenti"))
            Me.cmbProponiMenu.Items.Add(New ClassiInterfaccia.clsItemComboStandard(1, "Se almeno uno presente"))
            For iIndex As Integer = 1 To 10
                If iIndex = 1 Then
                    Me.cmbProponiMenu.Items.Add(New ClassiInterfaccia.clsItemComboStandard(iIndex * -1, "Se ne manca " & iIndex.ToString.Trim))
                Else
                    Me.cmbProponiMenu.Items.Add(New ClassiInterfaccia.clsItemComboStandard(iIndex * -1, "Se ne mancano " & iIndex.ToString.Trim))
                End If
            Next

            ' The unit quantity defaults to 1 and is locked.
            Me.txtQtaUnitaria.Enabled = False
            Me.txtQtaUnitaria.Number = 1

            'Leggo le stampanti
            Me.cmbPrint.Items.Clear()
            ' The entry with id 0 ("Come da categoria") is always first, followed by the printers
            ' sorted by name.
            Me.cmbPrint.Items.Add(New clsItemPrint(0, "Come da categoria"))
            sSQL = "select * from stampanti order by nome"
            oRis = Connection.ExecuteQuery(sSQL)
            While Not oRis.EOF
                Me.cmbPrint.Items.Add(New clsItemPrint(CType(oRis.Fields("idprint").Value, Long), oRis.Fields("nome").Value.ToString))
                oRis.MoveNext()
            End While
            oRis.Close()

            Me.chkSconto.Checked = False
            Me.NumericUpDownSconto.Value = 0


            Me.NumericUpDownSconto.Enabled = False

            Me.cmbCarico.Items.Clear()
            Me.cmbScarico.Items.Clear()
            Dim oTipoCausale As ClsTipocausale = Nothing
            ' Causes are ordered by a DECODE over tipo_movimento, then by idtipo_causale.
            sSQL = "select * from tipo_causale"
            sSQL += " order by "
            sSQL += " decode(tipo_movimento,'N','E',1,'U',2,9),"
            sSQL += " idtipo_causale"
            oRis = Connection.ExecuteQuery(sSQL)
            While Not oRis.EOF
                oTipoCausale = New ClsTipocausale(CLng(oRis.Fields("idtipo_causale").Value.ToString), oRis.Fields("descr").Value.ToString, oRis.Fields("tipo_movimento").Value.ToString, oRis.Fields("carico").Value.ToString, oRis.Fields("scarico").Value.ToString)
                ' A cause with no movement goes into both combos, an inbound one only into
                ' cmbCarico and an outbound one only into cmbScarico. A cause matching none of
                ' these is left out of both.
                If oTipoCausale.TipoMovimento.NessunaMovimentazione Then
                    Me.cmbCarico.Items.Add(oTipoCausale)
                    Me.cmbScarico.Items.Add(oTipoCausale)
                ElseIf oTipoCausale.TipoMovimento.Entrata Then
                    Me.cmbCarico.Items.Add(oTipoCausale)
                ElseIf oTipoCausale.TipoMovimento.Uscita Then
                    Me.cmbScarico.Items.Add(oTipoCausale)
                End If
                oRis.MoveNext()
            End While
            oRis.Close()

            ' Immediate unloading defaults to the general setting, and the reorder time starts at
            ' zero days, hours and minutes.
            Me.chkScaricoImmediato.Checked = lProprietaGeneraliScaricoImmediato
            Me.numRiordinoGG.Value = 0
            Me.numRiordinoHH.Value = 0
            Me.numRiordinoMI.Value = 0

            ' Minimum and maximum stock thresholds both start at zero.
            Me.txtQtaScortaMinima.Number = 0
            Me.txtQtaScortaMassima.Number = 0
        Catch ex As Exception
            ' Shows the exception's message in a critical message box.
            BoxMsgBox.Message(False, ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

End Class
