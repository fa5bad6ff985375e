' Lists registry records from the database in a filterable grid and lets the user pick, create,
' edit, disable or QR-capture them. The grid is filled by LoadGrid from the SQL built in
' GetQueryAnagrafica, which combines the enabled-state value nIdStatoFilter, the keyed predicate
' strings in Filters and the text in txtSearch. Those inputs are changed by the side-panel buttons
' (CaptureMouseClickFilterValue), the column-header value combo (ImpostaFiltroComfoFilter) and the
' search box, and each change ends in another LoadGrid. The selection lives in
' nIdAnagraficaSelected, set through IdAnagraficaSelected so the action buttons and the
' multi-select list stay in step. The form expects Connection to be set in the constructor before
' any panel or grid loading runs.
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports System.Text.RegularExpressions
Imports System.Text

Public Class frmAnagrafica

    ''' <summary>
    ''' Database connection shared by every query on the form; it is assigned in the constructor
    ''' before InitGridFiltri, CheckExistsProprieta or any grid load runs, because all of them read
    ''' it.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' Recordset currently bound as the grid's DataSource; LoadGrid replaces it on each reload.
    ''' </summary>
    Private oRSAnagrafica As Priradex.Data.IRecordSet = Nothing
    ''' <summary>
    ''' Predicate strings ANDed into the outer WHERE, keyed by field name ("TIPO", "IDCATEGORIA" or
    ''' a column's DataPropertyName) so each field carries at most one filter at a time.
    ''' </summary>
    Private oFilters As Collection = New Collection
    ''' <summary>
    ''' Set in the constructor so the Activated handler performs its one-time setup only on the
    ''' first activation.
    ''' </summary>
    Private lFirstActivation As Boolean = False
    Private nIdAnagraficaSelected As Long = 0
    ''' <summary>
    ''' 1 or 0 restricts the list to that IDSTATO value; -1 drops the IDSTATO condition entirely.
    ''' ResetFilters puts it back to 1.
    ''' </summary>
    Private nIdStatoFilter As Long = 1
    ''' <summary>
    ''' When False, OpenEdit, DeleteAnagrafica and EditProprietaAnagraficaAll do nothing, so the
    ''' form can only browse and pick.
    ''' </summary>
    Private lCanEditAnagrafica As Boolean = True

    ''' <summary>
    ''' Optional filter applied on first activation, added to Filters as "&lt;name&gt; =
    ''' &lt;value&gt;" and also highlighted in the side panel through ShowFilterSelection.
    ''' </summary>
    Public StartFilterName As String = ""
    Public StartFilterValue As Object = Nothing

    ''' <summary>
    ''' When True, GetQueryAnagrafica appends FILIALE = 'SI'; it takes precedence over
    ''' SoloFornitoriAbituali because the two are tested with If/ElseIf.
    ''' </summary>
    Public SoloFiliali As Boolean = False
    Public SoloFornitoriAbituali As Boolean = False

    ''' <summary>
    ''' Order matters here: Connection is stored before btnProprieta is enabled by
    ''' CheckExistsProprieta and before InitGridFiltri loads the side panels, because both query the
    ''' database. InitGrid then defines the grid columns; no data is loaded until the first
    ''' activation.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal CanEditAnagrafica As Boolean)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        lFirstActivation = True
        lCanEditAnagrafica = CanEditAnagrafica
        Me.HeaderVisible = False
        Me.Connection = Connection
        Me.btnProprieta.Enabled = Me.CheckExistsProprieta
        Me.btnProprieta.Visible = Me.btnProprieta.Enabled
        InitGridFiltri()
        InitGrid()
    End Sub

    ''' <summary>
    ''' The one-time setup runs here rather than in the constructor because it needs StartFilterName
    ''' and StartFilterValue, which the caller can only set after construction. It collapses the
    ''' panels, clears filters, applies the start filter, shows the QR button only if some capture
    ''' module is registered, loads the grid and then clears the grid selection so no record starts
    ''' out chosen.
    ''' </summary>
    Private Sub frmAnagrafica_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If lFirstActivation Then
            lFirstActivation = False
            SetSizePnlFilters()
            ResetFilters()
            ' Both a non-blank name and a non-null value are needed; for example name
            ' "IDCATEGORIA" and value 5 add the predicate "IDCATEGORIA = 5" under key
            ' "IDCATEGORIA" and open the category panel with the "#5" button highlighted.
            If StartFilterName.Trim <> "" AndAlso StartFilterValue IsNot Nothing Then
                Filters.Add(StartFilterName & " = " & StartFilterValue.ToString, StartFilterName)
                ShowFilterSelection(StartFilterName, StartFilterValue)
            End If
            If clsFunzioniCheckAnagraficaCollector.GetModulesQRCode("").Count > 0 Then
                Me.btnQRCode.Visible = True
                Me.btnQRCode.Enabled = True
            End If
            ' LoadGrid also resets IdAnagraficaSelected to 0, so OK, edit and delete start
            ' disabled.
            LoadGrid()
            Me.Refresh()
            Application.DoEvents()
            ' The grid may mark its first row current and selected on binding; clearing both here
            ' keeps a click required before any record counts as selected.
            If Me.dgvANAGRAFICA.CurrentRow IsNot Nothing Then Me.dgvANAGRAFICA.CurrentRow.Selected = False
            Me.dgvANAGRAFICA.ClearSelection()
            If Me.btnExit.Enabled Then
                btnOK.Focus()
            End If
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' The caption is mirrored onto the top panel because the form's own header is hidden in the
    ''' constructor.
    ''' </summary>
    Public Overrides Property TextForm() As String
        Get
            Return MyBase.TextForm
        End Get
        Set(ByVal Value As String)
            MyBase.TextForm = Value
            pnlTopAnagrafica.TextCaption = Value
        End Set
    End Property

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' No separate state is kept: the property reads and writes the visibility of btnOK, so
    ''' single-selection mode means the OK button is shown.
    ''' </summary>
    Public Property IsSigleSelect() As Boolean
        Get
            Return Me.btnOK.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnOK.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Switching the mode either way empties lstMultiSelect, so any items gathered so far are lost
    ''' when it is set again.
    ''' </summary>
    Public Property MultiSelect() As Boolean
        Get
            Return Me.pnlMultiSelect.Visible
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Me.lstMultiSelect.Items.Clear()
                Me.pnlMultiSelect.Visible = True
                Me.SplitterFrameMultiSelect.Visible = True
            Else
                Me.lstMultiSelect.Items.Clear()
                Me.pnlMultiSelect.Visible = False
                Me.SplitterFrameMultiSelect.Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds a SortedList keyed by Id from the items in lstMultiSelect, creating a clsAnagrafica
    ''' for each with the form's connection. A repeated Id is added only once, and the result is
    ''' ordered by Id rather than by the order of selection.
    ''' </summary>
    Public ReadOnly Property GetMultiSelectedItems() As SortedList
        Get
            Dim olstRet As New SortedList
            For Each oItem As ClassiInterfaccia.clsItemComboStandard In Me.lstMultiSelect.Items
                If Not olstRet.ContainsKey(oItem.Id) Then
                    olstRet.Add(oItem.Id, New clsAnagrafica(oItem.Id, Me.Connection))
                End If
            Next
            Return olstRet
        End Get
    End Property

    ''' <summary>
    ''' Toggles the record in lstMultiSelect: if an item with the same Id is present it is removed,
    ''' otherwise a new item is added showing the description loaded through clsAnagrafica. Clicking
    ''' the same row twice therefore removes it again.
    ''' </summary>
    Private Sub UpdateMultiSelect(ByVal IdAnagrafica As Object)
        Dim lFound As Boolean = False
        For Each oItem As ClassiInterfaccia.clsItemComboStandard In Me.lstMultiSelect.Items
            If oItem.Id = IdAnagrafica Then
                lFound = True
                ' Exit For right after Remove leaves the loop before the enumerator can advance
                ' over the changed Items collection.
                Me.lstMultiSelect.Items.Remove(oItem)
                Exit For
            End If
        Next
        If Not lFound Then
            Me.lstMultiSelect.Items.Add(New ClassiInterfaccia.clsItemComboStandard(IdAnagrafica, New clsAnagrafica(IdAnagrafica, Me.Connection).Descr))
        End If
    End Sub

    ''' <summary>
    ''' Every assignment refreshes edit, delete and OK so they are enabled only for an Id above 0.
    ''' In multi-select mode each positive assignment also toggles that Id in the list, while
    ''' assigning 0, as LoadGrid and btnADD do, leaves the list untouched.
    ''' </summary>
    Public Property IdAnagraficaSelected() As Long
        Get
            Return nIdAnagraficaSelected
        End Get
        Set(ByVal Value As Long)
            nIdAnagraficaSelected = Value
            Me.btnEDIT.Enabled = Me.nIdAnagraficaSelected > 0
            Me.btnDELETE.Enabled = Me.nIdAnagraficaSelected > 0
            Me.btnOK.Enabled = Me.nIdAnagraficaSelected > 0
            If Me.MultiSelect AndAlso nIdAnagraficaSelected > 0 Then UpdateMultiSelect(Me.nIdAnagraficaSelected)
        End Set
    End Property

    Private Sub dgvANAGRAFICA_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvANAGRAFICA.MouseClick
        IdAnagraficaSelected = GetIdAnagraficaByRow()
    End Sub

    Private Sub dgvANAGRAFICA_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvANAGRAFICA.MouseDoubleClick
        IdAnagraficaSelected = GetIdAnagraficaByRow()
        If IdAnagraficaSelected > 0 Then OpenEdit()
    End Sub

    ''' <summary>
    ''' Reads cell 0 of the first selected row, which InitGrid defines as the hidden IDANAGRAFICA
    ''' column. With no selected row, or if the value cannot be converted to Long, the result is 0,
    ''' meaning no selection.
    ''' </summary>
    Private Function GetIdAnagraficaByRow() As Long
        Dim lIdRet As Long = 0
        Try
            If dgvANAGRAFICA.SelectedRows.Count > 0 Then
                lIdRet = dgvANAGRAFICA.SelectedRows(0).Cells(0).Value
            End If
        Catch ex As Exception
            lIdRet = 0
        End Try
        Return lIdRet
    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort closes the form when it is shown modally, so callers can tell leaving from picking
        ' (btnOK sets OK).
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        ' Setting 0 first makes OpenEdit open an empty record and try to preselect the category
        ' from the active IDCATEGORIA filter.
        Me.IdAnagraficaSelected = 0
        OpenEdit()
    End Sub

    Private Sub btnEDIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEDIT.Click
        If Me.IdAnagraficaSelected > 0 Then
            OpenEdit()
        End If
    End Sub

    Private Sub btnDELETE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDELETE.Click
        ' Deletion also needs edit rights even though the button itself is enabled by selection
        ' alone.
        If Me.IdAnagraficaSelected > 0 AndAlso (Me.lCanEditAnagrafica) Then
            DeleteAnagrafica()
        End If
    End Sub

    ''' <summary>
    ''' Exposed publicly so callers can read or replace the active predicates; GetQueryAnagrafica
    ''' reads whatever collection is assigned here.
    ''' </summary>
    Public Property Filters() As Collection
        Get
            Return oFilters
        End Get
        Set(ByVal Value As Collection)
            oFilters = Value
        End Set
    End Property

    ''' <summary>
    ''' Restores the default view state: only records with IDSTATO 1, no keyed filters, and column
    ''' headers without the filter value that ImpostaFiltroComfoFilter appends after a line break.
    ''' For example a header "Categoria" + CRLF + "CLIENTI" becomes "Categoria" again.
    ''' </summary>
    Private Sub ResetFilters()
        nIdStatoFilter = 1
        For nIdxColumn As Integer = 0 To dgvANAGRAFICA.ColumnCount - 1
            If dgvANAGRAFICA.Columns(nIdxColumn).HeaderText.Contains(Chr(13) & Chr(10)) Then
                dgvANAGRAFICA.Columns(nIdxColumn).HeaderText = dgvANAGRAFICA.Columns(nIdxColumn).HeaderText.Substring(0, dgvANAGRAFICA.Columns(nIdxColumn).HeaderText.IndexOf(Chr(13) & Chr(10)))
            End If
        Next
        Filters.Clear()
    End Sub

    ''' <summary>
    ''' Sizes the "all" strip, collapses the four filter panels and refills their value buttons from
    ''' the database; it runs once from the constructor.
    ''' </summary>
    Private Sub InitGridFiltri()
        SetSizePnlFilterTUTTI()
        SetSizePnlFilters()
        LoadTipoAnagrafica()
        LoadCategoriaAnagrafica()
        LoadShadowAnagrafica()
        LoadDocumentiAnagrafica()
    End Sub

    ''' <summary>
    ''' Collapses all four filter panels, which makes the side bar behave like an accordion: the
    ''' panel click handlers call this before opening one.
    ''' </summary>
    Private Sub SetSizePnlFilters()
        SetSizePnlFilterTIPO_ANAGRAFICA()
        SetSizePnlFilterCATEGORIA_ANAGRAFICA()
        SetSizePnlFilterSHADOW_ANAGRAFICA()
        SetSizePnlFilterDOCUMENTI_ANAGRAFICA()
    End Sub

    Private Sub SetSizePnlFilterTUTTI()
        ' The strip is exactly one button tall plus its padding, for example 4 + 4 padding and a
        ' 30-pixel button give 38.
        Me.pnlGridTUTTI.Height = Me.pnlGridTUTTI.Padding.Vertical + Me.btnFiltroTUTTI.Height
    End Sub

    Private Sub SetSizePnlFilterTIPO_ANAGRAFICA()
        Me.btnFiltroTIPO_ANAGRAFICA.LastPressed = False
        Me.pnlGridTIPOInside.Visible = False
    End Sub

    Private Sub SetSizePnlFilterCATEGORIA_ANAGRAFICA()
        Me.btnFiltroCATEGORIA_ANAGRAFICA.LastPressed = False
        Me.pnlGridCATEGORIAInside.Visible = False
    End Sub

    Private Sub SetSizePnlFilterSHADOW_ANAGRAFICA()
        Me.btnShadowAnagrafica.LastPressed = False
        Me.pnlShadowInside.Visible = False
    End Sub

    Private Sub SetSizePnlFilterDOCUMENTI_ANAGRAFICA()
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.LastPressed = False
        Me.pnlGridDocumentiInside.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the panel matching TipoFiltro ("TIPO", "IDCATEGORIA", "STATO" or "DOCUMENTI") after
    ''' collapsing the others, and highlights the first value button whose Tag ends with "#" plus
    ''' the trimmed value. The leading "#" keeps value 3 from matching a Tag ending in "#13". An
    ''' unknown TipoFiltro only shows the left panel.
    ''' </summary>
    Public Sub ShowFilterSelection(ByVal TipoFiltro As String, ByVal value As Object)
        SetSizePnlFilters()
        Me.pnlGridLeft.Visible = True
        Select Case TipoFiltro
            Case "TIPO"
                Me.btnFiltroTIPO_ANAGRAFICA.LastPressed = True
                Me.pnlGridTIPOInside.Visible = True
                If value IsNot Nothing Then
                    For Each oBtnTipo As ClassiInterfaccia.clsBoxButton In Me.pnlGridTIPOInside.Controls
                        If oBtnTipo.Tag IsNot Nothing AndAlso _
                            oBtnTipo.Tag.ToString.EndsWith("#" & value.ToString.Trim) Then
                            oBtnTipo.LastPressed = True
                            Exit For
                        End If
                    Next
                End If
            Case "IDCATEGORIA"
                Me.btnFiltroCATEGORIA_ANAGRAFICA.LastPressed = True
                Me.pnlGridCATEGORIAInside.Visible = True
                If value IsNot Nothing Then
                    For Each oBtnCATEGORIA As ClassiInterfaccia.clsBoxButton In Me.pnlGridCATEGORIAInside.Controls
                        If oBtnCATEGORIA.Tag IsNot Nothing AndAlso _
                            oBtnCATEGORIA.Tag.ToString.EndsWith("#" & value.ToString.Trim) Then
                            oBtnCATEGORIA.LastPressed = True
                            Exit For
                        End If
                    Next
                End If
            Case "STATO"
                Me.btnShadowAnagrafica.LastPressed = True
                Me.pnlShadowInside.Visible = True
                If value IsNot Nothing Then
                    For Each oBtnSTATO As ClassiInterfaccia.clsBoxButton In Me.pnlShadowInside.Controls
                        If oBtnSTATO.Tag IsNot Nothing AndAlso _
                            oBtnSTATO.Tag.ToString.EndsWith("#" & value.ToString.Trim) Then
                            oBtnSTATO.LastPressed = True
                            Exit For
                        End If
                    Next
                End If
            Case "DOCUMENTI"
                Me.btnFiltroDOCUMENTI_ANAGRAFICA.LastPressed = True
                Me.pnlGridDocumentiInside.Visible = True
                If value IsNot Nothing Then
                    For Each oBtnDocumenti As ClassiInterfaccia.clsBoxButton In Me.pnlGridDocumentiInside.Controls
                        If oBtnDocumenti.Tag IsNot Nothing AndAlso _
                            oBtnDocumenti.Tag.ToString.EndsWith("#" & value.ToString.Trim) Then
                            oBtnDocumenti.LastPressed = True
                            Exit For
                        End If
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the type panel with one button per tipo_anagrafica row, each tagged
    ''' "TIPO_ANAGRAFICA#&lt;tipo&gt;" so CaptureMouseClickFilterValue can split it back into filter
    ''' kind and value. Old buttons have their click handler detached before the panel is cleared.
    ''' </summary>
    Private Sub LoadTipoAnagrafica()
        Dim oBtnTemp As ClassiInterfaccia.clsBoxButton

        For Each oBtnTemp In Me.pnlGridTIPOInside.Controls
            RemoveHandlerButtonFilterValue(oBtnTemp)
        Next oBtnTemp

        Me.pnlGridTIPOInside.Controls.Clear()
        Me.btnFiltroTIPO_ANAGRAFICA.Enabled = False

        ' Any query or read error is swallowed, leaving whatever buttons were added before it; the
        ' type header button is then enabled only if at least one button exists.
        Try
            Dim SQL As String = "select * from tipo_anagrafica order by descr"
            Dim rsTemp As Priradex.Data.IRecordSet = Connection.ExecuteQuery(SQL)
            If Not rsTemp.EOF Then
                While Not rsTemp.EOF
                    oBtnTemp = GetInstanceButtonGridLeft("TIPO_ANAGRAFICA#" & rsTemp.Fields("tipo").Value.ToString, FirstCapUpper(rsTemp.Fields("descr").Value.ToString))
                    Me.pnlGridTIPOInside.Controls.Add(oBtnTemp)
                    oBtnTemp.Visible = True
                    ' With Dock set to Top, the z-order chosen here decides where each new button
                    ' lands in the docked stack; the other loaders use BringToFront instead, which
                    ' keeps the buttons in query order from top to bottom.
                    oBtnTemp.SendToBack()
                    AddHandlerButtonFilterValue(oBtnTemp)
                    rsTemp.MoveNext()
                End While
            End If
            rsTemp.Close()
        Catch ex As Exception

        End Try

        Me.btnFiltroTIPO_ANAGRAFICA.Enabled = Me.pnlGridTIPOInside.Controls.Count > 0
    End Sub

    ''' <summary>
    ''' Same pattern as the type panel, but buttons are tagged
    ''' "CATEGORIA_ANAGRAFICA#&lt;idcategoria&gt;", a numeric value that
    ''' CaptureMouseClickFilterValue places unquoted into the IDCATEGORIA predicate and OpenEdit
    ''' parses back as a Long.
    ''' </summary>
    Private Sub LoadCategoriaAnagrafica()
        Dim oBtnTemp As ClassiInterfaccia.clsBoxButton

        For Each oBtnTemp In Me.pnlGridCATEGORIAInside.Controls
            RemoveHandlerButtonFilterValue(oBtnTemp)
        Next oBtnTemp

        Me.pnlGridCATEGORIAInside.Controls.Clear()
        Me.btnFiltroCATEGORIA_ANAGRAFICA.Enabled = False

        Try
            Dim SQL As String = "select * from categoria_anagrafica order by descr"
            Dim rsTemp As Priradex.Data.IRecordSet = Connection.ExecuteQuery(SQL)
            If Not rsTemp.EOF Then
                While Not rsTemp.EOF
                    oBtnTemp = GetInstanceButtonGridLeft("CATEGORIA_ANAGRAFICA#" & rsTemp.Fields("idcategoria").Value.ToString, FirstCapUpper(rsTemp.Fields("descr").Value.ToString))
                    Me.pnlGridCATEGORIAInside.Controls.Add(oBtnTemp)
                    oBtnTemp.Visible = True
                    oBtnTemp.BringToFront()
                    AddHandlerButtonFilterValue(oBtnTemp)
                    rsTemp.MoveNext()
                End While
            End If
            rsTemp.Close()
        Catch ex As Exception

        End Try

        Me.btnFiltroCATEGORIA_ANAGRAFICA.Enabled = Me.pnlGridCATEGORIAInside.Controls.Count > 0
    End Sub

    ''' <summary>
    ''' Builds three fixed buttons rather than reading a table. Their tags "IDSTATO#1", "IDSTATO#0"
    ''' and "IDSTATO#-1" become nIdStatoFilter, where -1 makes GetQueryAnagrafica leave out the
    ''' IDSTATO condition so both enabled and disabled records appear.
    ''' </summary>
    Private Sub LoadShadowAnagrafica()
        Dim oBtnTemp As ClassiInterfaccia.clsBoxButton

        For Each oBtnTemp In Me.pnlShadowInside.Controls
            RemoveHandlerButtonFilterValue(oBtnTemp)
        Next oBtnTemp

        Me.pnlGridDocumentiInside.Controls.Clear()
        Me.btnShadowAnagrafica.Enabled = False

        oBtnTemp = GetInstanceButtonGridLeft("IDSTATO#1", FirstCapUpper("ABILITATI"))
        oBtnTemp.Image = My.Resources.admin_48
        oBtnTemp.ImageAlign = ContentAlignment.MiddleLeft
        oBtnTemp.TextAlign = ContentAlignment.MiddleRight
        oBtnTemp.Height = 58
        Me.pnlShadowInside.Controls.Add(oBtnTemp)
        oBtnTemp.Visible = True
        oBtnTemp.BringToFront()
        AddHandlerButtonFilterValue(oBtnTemp)

        oBtnTemp = GetInstanceButtonGridLeft("IDSTATO#0", FirstCapUpper("DISABILITATI"))
        oBtnTemp.Image = My.Resources.spyware_48
        oBtnTemp.ImageAlign = ContentAlignment.MiddleLeft
        oBtnTemp.TextAlign = ContentAlignment.MiddleRight
        oBtnTemp.Height = 58
        Me.pnlShadowInside.Controls.Add(oBtnTemp)
        oBtnTemp.Visible = True
        oBtnTemp.BringToFront()
        AddHandlerButtonFilterValue(oBtnTemp)

        oBtnTemp = GetInstanceButtonGridLeft("IDSTATO#-1", FirstCapUpper("Entrambi"))
        oBtnTemp.Image = My.Resources.ShadowAdmin
        oBtnTemp.ImageAlign = ContentAlignment.MiddleLeft
        oBtnTemp.TextAlign = ContentAlignment.MiddleRight
        oBtnTemp.Height = 58
        Me.pnlShadowInside.Controls.Add(oBtnTemp)
        oBtnTemp.Visible = True
        oBtnTemp.BringToFront()
        AddHandlerButtonFilterValue(oBtnTemp)

        Me.btnShadowAnagrafica.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the documents panel from tipo_documento, tagging each button
    ''' "TIPO_DOCUMENTO#&lt;idtip_doc&gt;"; the header button stays disabled when the query returns
    ''' no rows or fails.
    ''' </summary>
    Private Sub LoadDocumentiAnagrafica()
        Dim oBtnTemp As ClassiInterfaccia.clsBoxButton

        For Each oBtnTemp In Me.pnlGridDocumentiInside.Controls
            RemoveHandlerButtonFilterValue(oBtnTemp)
        Next oBtnTemp

        Me.pnlGridDocumentiInside.Controls.Clear()
        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Enabled = False

        Try
            Dim SQL As String = "select * from tipo_documento order by descr"
            Dim rsTemp As Priradex.Data.IRecordSet = Connection.ExecuteQuery(SQL)
            If Not rsTemp.EOF Then
                While Not rsTemp.EOF
                    oBtnTemp = GetInstanceButtonGridLeft("TIPO_DOCUMENTO#" & rsTemp.Fields("idtip_doc").Value.ToString, FirstCapUpper(rsTemp.Fields("descr").Value.ToString))
                    Me.pnlGridDocumentiInside.Controls.Add(oBtnTemp)
                    oBtnTemp.Visible = True
                    oBtnTemp.BringToFront()
                    AddHandlerButtonFilterValue(oBtnTemp)
                    rsTemp.MoveNext()
                End While
            End If
            rsTemp.Close()
        Catch ex As Exception

        End Try

        Me.btnFiltroDOCUMENTI_ANAGRAFICA.Enabled = Me.pnlGridDocumentiInside.Controls.Count > 0
    End Sub

    ''' <summary>
    ''' Creates a value button with the common look of the side panels: docked to the top, at least
    ''' 30 pixels high, bold text and a grey two-part gradient. The Tag carries the "KIND#value"
    ''' string that the click handler parses.
    ''' </summary>
    Private Function GetInstanceButtonGridLeft(ByVal Tag As Object, ByVal Text As String) As ClassiInterfaccia.clsBoxButton
        Dim btnTemp As New ClassiInterfaccia.clsBoxButton
        With btnTemp
            .Tag = Tag
            .Text = Text
            .MinimumSize = New System.Drawing.Size(10, 30)
            .Dock = DockStyle.Top
            .TextAlign = ContentAlignment.MiddleLeft
            .BorderStyle = clsBoxButton.DefBorderStyle.Gradient
            .Font = New Font(.Font, FontStyle.Bold)
            .BackColorFillOneBegin = Color.FromArgb(255, 136, 136, 136)
            .BackColorFillOneEnd = Color.FromArgb(255, 100, 100, 100)
            .BackColorFillTwoBegin = Color.FromArgb(255, 60, 60, 60)
            .BackColorFillTwoEnd = Color.FromArgb(255, 60, 60, 60)
        End With
        Return btnTemp
    End Function

    ''' <summary>
    ''' Shows every record again: the selection field is cleared directly, the panels collapse and
    ''' ResetFilters drops keyed filters and returns the state filter to 1 before the reload.
    ''' </summary>
    Private Sub btnFiltroTUTTI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFiltroTUTTI.Click
        Me.nIdAnagraficaSelected = 0
        SetSizePnlFilters()
        ResetFilters()
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Toggles the type panel: a second click closes it, otherwise all panels collapse first so
    ''' only this one stays open.
    ''' </summary>
    Private Sub btnFiltroTIPO_ANAGRAFICA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFiltroTIPO_ANAGRAFICA.Click
        If Me.pnlGridTIPOInside.Visible Then
            SetSizePnlFilterTIPO_ANAGRAFICA()
        Else
            SetSizePnlFilters()
            Me.btnFiltroTIPO_ANAGRAFICA.LastPressed = True
            Me.pnlGridTIPOInside.Visible = True
        End If
    End Sub

    Private Sub btnFiltroCATEGORIA_ANAGRAFICA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFiltroCATEGORIA_ANAGRAFICA.Click
        If Me.pnlGridCATEGORIAInside.Visible Then
            SetSizePnlFilterCATEGORIA_ANAGRAFICA()
        Else
            SetSizePnlFilters()
            Me.btnFiltroCATEGORIA_ANAGRAFICA.LastPressed = True
            Me.pnlGridCATEGORIAInside.Visible = True
        End If
    End Sub

    Private Sub btnShadowAnagrafica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShadowAnagrafica.Click
        If Me.pnlShadowInside.Visible Then
            SetSizePnlFilterSHADOW_ANAGRAFICA()
        Else
            SetSizePnlFilters()
            Me.btnShadowAnagrafica.LastPressed = True
            Me.pnlShadowInside.Visible = True
        End If
    End Sub

    Private Sub btnFiltroDOCUMENTI_ANAGRAFICA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFiltroDOCUMENTI_ANAGRAFICA.Click
        If Me.pnlGridDocumentiInside.Visible Then
            SetSizePnlFilterDOCUMENTI_ANAGRAFICA()
        Else
            SetSizePnlFilters()
            Me.btnFiltroDOCUMENTI_ANAGRAFICA.LastPressed = True
            Me.pnlGridDocumentiInside.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The same method handles every value button; RemoveHandlerButtonFilterValue detaches it again
    ''' with an equal delegate before the loaders clear a panel.
    ''' </summary>
    Private Sub AddHandlerButtonFilterValue(ByVal oBtn As ClassiInterfaccia.clsBoxButton)
        AddHandler oBtn.Click, AddressOf CaptureMouseClickFilterValue
    End Sub

    Private Sub RemoveHandlerButtonFilterValue(ByVal oBtn As ClassiInterfaccia.clsBoxButton)
        RemoveHandler oBtn.Click, AddressOf CaptureMouseClickFilterValue
    End Sub

    ''' <summary>
    ''' Turns a value-button click into a filter and reloads the grid. The Tag is split on "#", so
    ''' "CATEGORIA_ANAGRAFICA#12" gives kind "CATEGORIA_ANAGRAFICA" and value "12". A sender that is
    ''' not a clsBoxButton, or a Tag that is not a String, is caught and leaves TagButton empty, so
    ''' nothing is applied.
    ''' </summary>
    Private Sub CaptureMouseClickFilterValue(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myButton As ClassiInterfaccia.clsBoxButton = Nothing
        Dim TagButton As String = ""
        Dim TextButton As String = ""
        Dim lFiltroApplicato As Boolean = False
        Try
            myButton = CType(sender, ClassiInterfaccia.clsBoxButton)
            TagButton = CType(myButton.Tag, String)
            TextButton = myButton.Text
        Catch ex As Exception

        End Try
        If Not myButton Is Nothing AndAlso Not TagButton.Trim = "" Then
            Dim TipoValoreFiltro As String = ""
            Dim FiltroStato As String = ""
            If TagButton.Contains("#") Then
                TipoValoreFiltro = TagButton.Split("#"c)(0)
                FiltroStato = TagButton.Split("#"c)(1)
                Select Case TipoValoreFiltro
                    Case "TIPO_ANAGRAFICA"
                        ' The bit test is non-zero when Ctrl is not held, so a plain click
                        ' replaces all filters while Ctrl+click adds this one to the existing set.
                        If (Not Control.ModifierKeys) And Keys.Control Then ResetFilters()
                        If Filters.Contains("TIPO") Then Filters.Remove("TIPO")
                        ' Apostrophes are doubled because the value is placed in an SQL string
                        ' literal; a type X'Y becomes TIPO = 'X''Y'. Any earlier TIPO predicate
                        ' was removed first, since the key must be unique in the Collection.
                        Filters.Add("TIPO = '" & FiltroStato.Replace("'", "''") & "'", "TIPO")
                        lFiltroApplicato = True
                    Case "CATEGORIA_ANAGRAFICA"
                        If (Not Control.ModifierKeys) And Keys.Control Then ResetFilters()
                        If Filters.Contains("IDCATEGORIA") Then Filters.Remove("IDCATEGORIA")
                        Filters.Add("IDCATEGORIA = " & FiltroStato, "IDCATEGORIA")
                        lFiltroApplicato = True
                    Case "IDSTATO"
                        If (Not Control.ModifierKeys) And Keys.Control Then ResetFilters()
                        ' The state is kept in nIdStatoFilter rather than in Filters because
                        ' GetQueryAnagrafica applies it inside the inner query.
                        Me.nIdStatoFilter = CLng(FiltroStato)
                        lFiltroApplicato = True
                    Case "DOCUMENTI_ANAGRAFICA"
                End Select
            End If
        End If
        ' The grid reloads only when one of the handled kinds set a filter.
        If lFiltroApplicato Then LoadGrid()
    End Sub

    ''' <summary>
    ''' Defines the grid columns by hand and binds each by DataPropertyName to a column of the query
    ''' in GetQueryAnagrafica. Column 0 must stay IDANAGRAFICA, because GetIdAnagraficaByRow reads
    ''' cell 0, and column 1 must stay DESCR, because DeleteAnagrafica shows cell 1 in its prompt.
    ''' </summary>
    Private Sub InitGrid()
        dgvANAGRAFICA.AutoGenerateColumns = False
        dgvANAGRAFICA.Columns.Clear()

        Dim oColumn As System.Windows.Forms.DataGridViewTextBoxColumn
        ' Hidden key column; it is not Displayed, so the header-combo positioning in
        ' dgvANAGRAFICA_ColumnHeaderMouseClick skips its width.
        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDANAGRAFICA"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR"
        oColumn.HeaderText = "Descrizione"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        ' Each hidden Id column is paired with a visible description column, so a right-click
        ' filter on the visible one filters by text such as DESCR_CATEGORIA, an alias that is
        ' reachable because the outer query selects from the inner one.
        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDCATEGORIA"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_CATEGORIA"
        oColumn.HeaderText = "Categoria"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "TIPO"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_TIPO_ANAGRAFICA"
        oColumn.HeaderText = "Tipo Anagrafica"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDSTATO"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDVALUTA"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_VALUTA"
        oColumn.HeaderText = "Valuta"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDIVA"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_IVA"
        oColumn.HeaderText = "Aliquota IVA"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDMOD_PAG"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_MOD_PAG"
        oColumn.HeaderText = "Modalità di pagamento"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDCOND_PAG"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_COND_PAG"
        oColumn.HeaderText = "Condizioni di pagamento"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "INDIRIZZO"
        oColumn.HeaderText = "Indirizzo"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "CIVICO"
        oColumn.HeaderText = "Civ."
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "CAP"
        oColumn.HeaderText = "CAP"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "LOCALITA"
        oColumn.HeaderText = "Località"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "PROV"
        oColumn.HeaderText = "Prov."
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDNAZ"
        oColumn.HeaderText = "Naz."
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "TELEFONO"
        oColumn.HeaderText = "Tel."
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "FAX"
        oColumn.HeaderText = "Fax"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "CELLULARE"
        oColumn.HeaderText = "Cell."
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "EMAIL"
        oColumn.HeaderText = "E-Mail"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDTIPO_LISTINO"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        ' This and the stock description column have empty header text, so only the values show.
        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_TIPO_LISTINO"
        oColumn.HeaderText = ""
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDTIPO_GIACENZA"
        oColumn.HeaderText = ""
        oColumn.Visible = False
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR_TIPO_GIACENZA"
        oColumn.HeaderText = ""
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

        ' FILIALE holds 'SI' or 'NO', as computed in GetQueryAnagrafica.
        oColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "FILIALE"
        oColumn.HeaderText = "Filiale"
        oColumn.Visible = True
        oColumn.AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        oColumn.Width = oColumn.MinimumWidth
        dgvANAGRAFICA.Columns.Add(oColumn)

    End Sub

    ''' <summary>
    ''' Reloads the grid from GetQueryAnagrafica with all filters and clears selection.
    ''' IdAnagraficaSelected is set to 0 first so edit, delete and OK stay disabled until the user
    ''' picks a row in the new data. Any error is swallowed and the previous data source stays
    ''' bound.
    ''' </summary>
    Private Sub LoadGrid()
        Me.IdAnagraficaSelected = 0
        Try
            Dim sQuery As String = GetQueryAnagrafica(True)
            oRSAnagrafica = Connection.ExecuteQuery(sQuery)
            dgvANAGRAFICA.DataSource = oRSAnagrafica
            ' Clearing the current cell and the selection after binding stops the first row from
            ' counting as selected.
            dgvANAGRAFICA.CurrentCell = Nothing
            If dgvANAGRAFICA.CurrentRow IsNot Nothing Then dgvANAGRAFICA.CurrentRow.Selected = False
            dgvANAGRAFICA.Refresh()
            dgvANAGRAFICA.ClearSelection()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the list query as an inner join of ANAGRAFICA with its lookup tables wrapped in
    ''' SELECT * FROM ( ... ), so the outer filters can use alias names such as DESCR_CATEGORIA or
    ''' FILIALE. With WithFilters False only the state filter and the SoloFiliali or
    ''' SoloFornitoriAbituali restriction apply, which the header combo uses to list values from the
    ''' unfiltered set.
    ''' </summary>
    Private Function GetQueryAnagrafica(Optional ByVal WithFilters As Boolean = True) As String
        Dim sQuerySelect As String = ""
        ' The result always ends with ORDER BY DESCR; when Filters is empty, the search box is
        ' blank and neither restriction flag is set, no outer WHERE is added at all.
        sQuerySelect = " SELECT * FROM ("
        sQuerySelect &= " SELECT"
        sQuerySelect &= " ANAGRAFICA.IDANAGRAFICA,"
        sQuerySelect &= " ANAGRAFICA.IDSTATO,"

        sQuerySelect &= " ANAGRAFICA.DESCR,"
        sQuerySelect &= " ANAGRAFICA.RAG_SOC,"
        sQuerySelect &= " ANAGRAFICA.NOME,"
        sQuerySelect &= " ANAGRAFICA.COGNOME,"
        sQuerySelect &= " ANAGRAFICA.PARTITA_IVA,"
        sQuerySelect &= " ANAGRAFICA.COD_FISC,"

        sQuerySelect &= " ANAGRAFICA.IDCATEGORIA,"
        sQuerySelect &= " CATEGORIA_ANAGRAFICA.DESCR AS DESCR_CATEGORIA,"
        sQuerySelect &= " TIPO_ANAGRAFICA.TIPO,"
        sQuerySelect &= " TIPO_ANAGRAFICA.DESCR AS DESCR_TIPO_ANAGRAFICA,"

        sQuerySelect &= " ANAGRAFICA.IDVALUTA,"
        sQuerySelect &= " VALUTA.DESCR AS DESCR_VALUTA,"
        sQuerySelect &= " ANAGRAFICA.IDIVA,"
        sQuerySelect &= " IVA.DESCR AS DESCR_IVA,"
        sQuerySelect &= " IVA.PERC AS PERC_IVA,"
        sQuerySelect &= " ANAGRAFICA.IDTIPO_LISTINO,"
        sQuerySelect &= " TIPO_LISTINO.DESCR AS DESCR_TIPO_LISTINO,"
        sQuerySelect &= " ANAGRAFICA.IDMOD_PAG,"
        sQuerySelect &= " MOD_PAG.DESCR AS DESCR_MOD_PAG,"
        sQuerySelect &= " ANAGRAFICA.IDCOND_PAG,"
        sQuerySelect &= " COND_PAG.DESCR AS DESCR_COND_PAG,"
        sQuerySelect &= " ANAGRAFICA.INDIRIZZO,"
        sQuerySelect &= " ANAGRAFICA.CIVICO,"
        sQuerySelect &= " ANAGRAFICA.LOCALITA,"
        sQuerySelect &= " ANAGRAFICA.CAP,"
        sQuerySelect &= " ANAGRAFICA.PROV,"
        sQuerySelect &= " ANAGRAFICA.IDNAZ,"
        sQuerySelect &= " ANAGRAFICA.TELEFONO,"
        sQuerySelect &= " ANAGRAFICA.FAX,"
        sQuerySelect &= " ANAGRAFICA.CELLULARE,"
        sQuerySelect &= " ANAGRAFICA.EMAIL,"
        sQuerySelect &= " TIPO_GIACENZA.DESCR AS DESCR_TIPO_GIACENZA,"

        'Determino se è filiale o meno

        sQuerySelect &= " DECODE(ANAGRAFICA_IS_FILIALE.IDANAGRAFICA,NULL,'NO','SI') AS FILIALE"

        ' The lookup tables are joined in the WHERE clause rather than with JOIN syntax, so a
        ' record whose category, currency, VAT, price list, payment or stock type has no matching
        ' row is left out of the list.
        sQuerySelect &= " FROM"
        sQuerySelect &= " ANAGRAFICA,"
        sQuerySelect &= " CATEGORIA_ANAGRAFICA,"
        sQuerySelect &= " TIPO_ANAGRAFICA,"
        sQuerySelect &= " VALUTA,"
        sQuerySelect &= " IVA,"
        sQuerySelect &= " TIPO_LISTINO,"
        sQuerySelect &= " MOD_PAG,"
        sQuerySelect &= " COND_PAG,"
        sQuerySelect &= " TIPO_GIACENZA,"

        'Determino se è filiale o meno

        sQuerySelect &= " ANAGRAFICA_IS_FILIALE"

        sQuerySelect &= " WHERE"
        ' With nIdStatoFilter 1 this adds "ANAGRAFICA.IDSTATO = 1 AND"; with -1 nothing is added,
        ' so the next condition follows WHERE directly.
        If nIdStatoFilter <> -1 Then
            sQuerySelect &= " ANAGRAFICA.IDSTATO = " & nIdStatoFilter
            sQuerySelect &= " AND"
        End If
        ' The type is reached through the category, so TIPO filters act on the category's
        ' TIPO_ANAGRAFICA value.
        sQuerySelect &= " ANAGRAFICA.IDCATEGORIA = CATEGORIA_ANAGRAFICA.IDCATEGORIA"
        sQuerySelect &= " AND"
        sQuerySelect &= " CATEGORIA_ANAGRAFICA.TIPO_ANAGRAFICA = TIPO_ANAGRAFICA.TIPO "
        sQuerySelect &= " AND"

        sQuerySelect &= " ANAGRAFICA.IDVALUTA = VALUTA.IDVALUTA"
        sQuerySelect &= " AND"
        sQuerySelect &= " ANAGRAFICA.IDIVA = IVA.IDIVA"
        sQuerySelect &= " AND"
        sQuerySelect &= " ANAGRAFICA.IDTIPO_LISTINO = TIPO_LISTINO.IDTIPO_LISTINO"
        sQuerySelect &= " AND"
        sQuerySelect &= " ANAGRAFICA.IDMOD_PAG = MOD_PAG.IDMOD_PAG"
        sQuerySelect &= " AND"
        sQuerySelect &= " ANAGRAFICA.IDCOND_PAG = COND_PAG.IDCOND_PAG"
        sQuerySelect &= " AND"
        sQuerySelect &= " ANAGRAFICA.IDTIPO_GIACENZA = TIPO_GIACENZA.IDTIPO_GIACENZA"

        'Determino se è filiale o meno

        sQuerySelect &= " AND"
        ' The (+) makes this an Oracle outer join, so records absent from ANAGRAFICA_IS_FILIALE
        ' still appear, and the DECODE in the select list turns the resulting NULL into 'NO' and a
        ' match into 'SI'.
        sQuerySelect &= " ANAGRAFICA.IDANAGRAFICA = ANAGRAFICA_IS_FILIALE.IDANAGRAFICA(+)"

        sQuerySelect &= " )"

        If WithFilters Then
            Dim sFilterWHERE As String = ""
            ' The outer WHERE is the keyed predicates joined by AND, followed by the search text;
            ' for example the filter "TIPO = 'X'" and search "ros" give WHERE TIPO = 'X' AND
            ' UPPER(DESCR) LIKE '%ROS%'.
            If Filters.Count > 0 Or Me.txtSearch.Text.Trim <> "" Then
                For Each sFilter As String In Filters
                    If sFilterWHERE.Trim <> "" Then
                        sFilterWHERE &= " AND "
                    End If
                    sFilterWHERE &= " " & sFilter
                Next

                If Me.txtSearch.Text.Trim <> "" Then
                    If sFilterWHERE.Trim <> "" Then
                        sFilterWHERE &= " AND "
                    End If
                    ' Search text is trimmed, upper-cased and has apostrophes doubled, and matches
                    ' anywhere inside DESCR regardless of case.
                    sFilterWHERE &= " UPPER(DESCR) LIKE '%" & Me.txtSearch.Text.Trim.ToUpper.Replace("'", "''") & "%'"
                End If

                ' An outer WHERE already exists here, so the restriction is appended with AND; in
                ' the branches below there is none yet, so it opens with WHERE.
                If sFilterWHERE.Trim <> "" Then
                    sQuerySelect &= " WHERE " & sFilterWHERE
                    ' SoloFiliali wins over SoloFornitoriAbituali when both are set, because the
                    ' second is only checked in the ElseIf.
                    If Me.SoloFiliali Then
                        'aggiungo filtro solo filiali
                        sQuerySelect &= " AND FILIALE = 'SI'"
                    ElseIf Me.SoloFornitoriAbituali Then
                        'aggiungo filtro solo fornitori abituali
                        sQuerySelect &= " AND IDANAGRAFICA IN (" & _
                                        "SELECT IDFORNITORE FROM FORNITORI_ABITUALI" & _
                                        ")"
                    End If

                Else
                    If Me.SoloFiliali Then
                        'aggiungo filtro solo filiali
                        sQuerySelect &= " WHERE FILIALE = 'SI'"
                    ElseIf Me.SoloFornitoriAbituali Then
                        'aggiungo filtro solo fornitori abituali
                        sQuerySelect &= " WHERE IDANAGRAFICA IN (" & _
                                        "SELECT IDFORNITORE FROM FORNITORI_ABITUALI" & _
                                        ")"
                    End If
                End If

            Else
                ' Reached when there are no keyed filters and the search box is blank.
                If Me.SoloFiliali Then
                    'aggiungo filtro solo filiali
                    sQuerySelect &= " WHERE FILIALE = 'SI'"
                ElseIf Me.SoloFornitoriAbituali Then
                    'aggiungo filtro solo fornitori abituali
                    sQuerySelect &= " WHERE IDANAGRAFICA IN (" & _
                                    "SELECT IDFORNITORE FROM FORNITORI_ABITUALI" & _
                                    ")"
                End If
            End If


        Else
            ' Used by the header combo's distinct-value query, so the listed values respect only
            ' the state filter and the branch or usual-supplier restriction.
            If Me.SoloFiliali Then
                'aggiungo filtro solo filiali
                sQuerySelect &= " WHERE FILIALE = 'SI'"
            ElseIf Me.SoloFornitoriAbituali Then
                'aggiungo filtro solo fornitori abituali
                sQuerySelect &= " WHERE IDANAGRAFICA IN (" & _
                                "SELECT IDFORNITORE FROM FORNITORI_ABITUALI" & _
                                ")"
            End If
        End If

        ' Both DESCR sorting and the outer filters refer to the alias names of the inner query,
        ' not to table-qualified columns.
        sQuerySelect &= " ORDER BY DESCR"
        Return sQuerySelect

    End Function

    ''' <summary>
    ''' A right click on a header builds a drop-down of the column's distinct values, listed after
    ''' "Nessun Filtro" via GROUP BY over the unfiltered query, and shows it over the header.
    ''' Without Ctrl the active filters are cleared first. The column's DataPropertyName is stored
    ''' in the combo's Tag so ImpostaFiltroComfoFilter knows which field to filter.
    ''' </summary>
    Private Sub dgvANAGRAFICA_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvANAGRAFICA.ColumnHeaderMouseClick
        Me.cmbFilter.Tag = ""
        Me.cmbFilter.Visible = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If (Not Control.ModifierKeys) And Keys.Control Then ResetFilters()
            Me.cmbFilter.Items.Clear()
            Me.cmbFilter.Visible = False
            Dim nIdxColumn As Integer = e.ColumnIndex
            Dim sFieldName As String = dgvANAGRAFICA.Columns(nIdxColumn).DataPropertyName
            Try
                ' The field name goes into the SQL as written; it is always a DataPropertyName
                ' from InitGrid, and each of those must exist in the inner query or the call fails
                ' and the catch leaves the combo hidden.
                Dim SQL As String = "select " & sFieldName & " from (" & GetQueryAnagrafica(False) & ") group by " & sFieldName & " order by " & sFieldName
                Dim rsTemp As Priradex.Data.IRecordSet = Connection.ExecuteQuery(SQL)
                If Not rsTemp.EOF Then
                    Me.cmbFilter.Items.Add("Nessun Filtro")
                    While Not rsTemp.EOF
                        Me.cmbFilter.Items.Add(rsTemp.Fields(sFieldName).Value)
                        rsTemp.MoveNext()
                    End While
                End If
                Me.cmbFilter.Enabled = Me.cmbFilter.Items.Count > 0
                If Me.cmbFilter.Enabled Then
                    Me.cmbFilter.Tag = dgvANAGRAFICA.Columns(nIdxColumn).DataPropertyName
                    ' The left edge adds width and divider of every displayed column before the
                    ' clicked one, then subtracts the scrolled-off part; for example columns of
                    ' 100 and 80 with zero dividers and 30 scrolled give 150. Hidden columns are
                    ' not Displayed and add nothing.
                    Dim nLeft As Single = dgvANAGRAFICA.Columns(nIdxColumn).DividerWidth
                    For nIdx As Integer = 0 To nIdxColumn
                        If nIdx < nIdxColumn AndAlso _
                            dgvANAGRAFICA.Columns(nIdx).Displayed Then
                            nLeft += dgvANAGRAFICA.Columns(nIdx).Width + _
                                    dgvANAGRAFICA.Columns(nIdx).DividerWidth
                        End If
                    Next
                    nLeft -= dgvANAGRAFICA.FirstDisplayedScrollingColumnHiddenWidth

                    ' The vertical position centres the combo in the header row; a 40-pixel header
                    ' and a 21-pixel combo give Top + 9.5.
                    Me.cmbFilter.Location = New Point(nLeft, _
                                                      dgvANAGRAFICA.Top + ((dgvANAGRAFICA.ColumnHeadersHeight - Me.cmbFilter.Height) / 2))
                    Me.cmbFilter.Width = dgvANAGRAFICA.Columns(nIdxColumn).Width
                    Me.cmbFilter.Visible = True
                    ' Opening the list straight away lets one more click pick the value.
                    Me.cmbFilter.DroppedDown = True
                    Me.cmbFilter.BringToFront()

                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Click, MouseClick and SelectedIndexChanged all call the same routine; the first call with a
    ''' valid Tag applies the filter and clears the Tag, so later calls from the same gesture only
    ''' hide the combo.
    ''' </summary>
    Private Sub cmbFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilter.Click
        ImpostaFiltroComfoFilter(Control.ModifierKeys And Keys.Control)
    End Sub

    Private Sub cmbFilter_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmbFilter.MouseClick
        ImpostaFiltroComfoFilter(Control.ModifierKeys And Keys.Control)
    End Sub

    Private Sub cmbFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ImpostaFiltroComfoFilter(Control.ModifierKeys And Keys.Control)
    End Sub

    ''' <summary>
    ''' Applies the value picked in the header combo. "Nessun Filtro" with Ctrl removes just this
    ''' column's filter, and without Ctrl clears all filters. Any other value replaces this column's
    ''' filter (clearing all others first unless Ctrl is held), shows the value under the header
    ''' after a line break, and adds the predicate FIELD = 'value' keyed by the field.
    ''' </summary>
    Private Sub ImpostaFiltroComfoFilter(ByVal lCtrlKey As Boolean)
        Dim nIdxColumn As Integer = 0
        ' Tag is an Object, so Trim here is resolved at run time; an empty Tag means the combo was
        ' already handled or was never filled.
        If Me.cmbFilter.Tag.trim <> "" And Me.cmbFilter.SelectedItem IsNot Nothing Then
            If Me.cmbFilter.SelectedItem.ToString = "Nessun Filtro" Then
                If lCtrlKey Then
                    If Me.Filters.Contains(Me.cmbFilter.Tag) Then
                        Me.Filters.Remove(Me.cmbFilter.Tag)
                    End If

                Else
                    'Reset Filters
                    ResetFilters()
                End If
            Else
                If Not lCtrlKey Then ResetFilters()
                If Me.Filters.Contains(Me.cmbFilter.Tag) Then
                    Me.Filters.Remove(Me.cmbFilter.Tag)
                End If
                ' Any earlier value suffix is cut off before the new one is appended, so the
                ' header never carries more than one value line.
                For nIdxColumn = 0 To dgvANAGRAFICA.ColumnCount - 1
                    If dgvANAGRAFICA.Columns(nIdxColumn).DataPropertyName = Me.cmbFilter.Tag Then
                        If dgvANAGRAFICA.Columns(nIdxColumn).HeaderText.Contains(Chr(13) & Chr(10)) Then
                            dgvANAGRAFICA.Columns(nIdxColumn).HeaderText = dgvANAGRAFICA.Columns(nIdxColumn).HeaderText.Substring(0, dgvANAGRAFICA.Columns(nIdxColumn).HeaderText.IndexOf(Chr(13) & Chr(10)))
                        End If
                        dgvANAGRAFICA.Columns(nIdxColumn).HeaderText &= Chr(13) & Chr(10) & Me.cmbFilter.SelectedItem.ToString
                        Exit For
                    End If
                Next
                ' Every value is compared as a quoted string, numbers included, with apostrophes
                ' doubled; picking O'Neil gives FIELD = 'O''Neil'.
                Filters.Add(Me.cmbFilter.Tag & " = '" & Me.cmbFilter.SelectedItem.ToString.Replace("'", "''") & "'", Me.cmbFilter.Tag)
            End If
            Me.cmbFilter.Tag = ""
            Me.cmbFilter.Visible = False
            LoadGrid()
        Else
            Me.cmbFilter.Tag = ""
            Me.cmbFilter.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' txtGhostSearch acts as a placeholder over the real box: on focus it hides and hands focus to
    ''' txtSearch, and txtSearch_LostFocus shows it again when the text is empty.
    ''' </summary>
    Private Sub txtGhostSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGhostSearch.GotFocus
        Me.txtGhostSearch.Visible = False
        Me.txtSearch.Focus()
    End Sub
    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        Me.txtSearch.SelectAll()
    End Sub

    ''' <summary>
    ''' Only Enter runs the search; typing alone does not reload the grid.
    ''' </summary>
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            LoadGrid()
        End If
    End Sub

    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.LostFocus
        If Me.txtSearch.Text = "" Then
            Me.txtGhostSearch.Visible = True
            Me.txtGhostSearch.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the top panel toggles maximized and normal size, but only for sizable border
    ''' styles, where resizing is allowed.
    ''' </summary>
    Private Sub CaptureTopPanelDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTopAnagrafica.DoubleClick
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable Or Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.WindowState = FormWindowState.Maximized
            End If
        End If

    End Sub

    Private Sub btnSEARCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSEARCH.Click
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Opens the edit dialog, only when editing is allowed. With a selected Id the record is
    ''' loaded; with 0 a new one starts and, when an IDCATEGORIA filter is active, its category is
    ''' preselected: "IDCATEGORIA = 12" parses to 12. Optional check data from a QR capture is
    ''' passed on, and the grid reloads only when the dialog returns OK.
    ''' </summary>
    Private Sub OpenEdit(Optional ByVal oAnagraficaCheck As clsCheckAnagrafica = Nothing)
        If Me.lCanEditAnagrafica Then
            Dim frmEdit As New fmEditAnagrafica(Connection, 1)
            If Me.IdAnagraficaSelected > 0 Then
                frmEdit.AssignIdAnagrafica(Me.IdAnagraficaSelected)
            Else
                Dim lIdCategoria As Long = 0
                If Me.IdAnagraficaSelected = 0 Then
                    Try
                        If Me.Filters IsNot Nothing AndAlso _
                            Me.Filters.Count > 0 Then
                            If Me.oFilters.Contains("IDCATEGORIA") Then
                                ' The number is recovered by stripping the exact prefix written by
                                ' CaptureMouseClickFilterValue; a header-combo IDCATEGORIA filter
                                ' has a quoted value, fails TryParse and preselects nothing.
                                If Long.TryParse(Me.Filters("IDCATEGORIA").ToString.Replace("IDCATEGORIA = ", ""), lIdCategoria) Then
                                    If frmEdit.cmbCategoria IsNot Nothing AndAlso _
                                        frmEdit.cmbCategoria.Items IsNot Nothing AndAlso _
                                        frmEdit.cmbCategoria.Items.Count > 0 Then
                                        For Each oItem As clsItemComboStandard In frmEdit.cmbCategoria.Items
                                            If oItem.Id = lIdCategoria Then
                                                frmEdit.cmbCategoria.SelectedItem = oItem
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Else
                                    lIdCategoria = 0
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
            If oAnagraficaCheck IsNot Nothing Then
                frmEdit.AssignCheckAnagrafica(oAnagraficaCheck)
            End If
            If frmEdit.ShowDialog = DialogResult.OK Then
                LoadGrid()
                Me.Refresh()
            End If
            ' The dialog is closed and disposed whatever its result, since ShowDialog does not
            ' dispose it.
            frmEdit.Close()
            frmEdit.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Disables rather than deletes: after a Yes answer IDSTATO is set to 0, and the commit runs
    ''' only when at least one row changed. The prompt reads cell 1 of the current row, so a current
    ''' row is needed; errors are swallowed. With the default state filter 1 the record then drops
    ''' out of the reloaded list.
    ''' </summary>
    Private Sub DeleteAnagrafica()
        If BoxMsgBox.Message("Disattivare " & vbCrLf & _
                             Me.dgvANAGRAFICA.CurrentRow.Cells(1).Value.ToString & _
                             " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
            Try
                Dim SQL As String = "update anagrafica set idstato = 0 where idanagrafica = " & Me.IdAnagraficaSelected.ToString
                If Connection.ExecuteNonQuery(SQL, False) > 0 Then
                    Connection.ExecuteNonQuery("commit", False)
                    LoadGrid()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The selected Id is passed as is, so the dialog may also be opened with 0 when no row is
    ''' chosen.
    ''' </summary>
    Private Sub btnDocDaFatturare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocDaFatturare.Click
        Dim fDocDaFatturare As New frmDocumentiDaFatturareACredito(Me.oConnection, Me.IdAnagraficaSelected)
        fDocDaFatturare.ShowDialog()
        fDocDaFatturare.Close()
        fDocDaFatturare.Dispose()
    End Sub

    ''' <summary>
    ''' OK ends the modal dialog only with a selected record, so callers reading
    ''' IdAnagraficaSelected after OK always get a positive Id.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.IdAnagraficaSelected > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Clicking the splitter shows or hides the left filter panel; the repeated Refresh and
    ''' DoEvents calls repaint the splitter, form and grid right away.
    ''' </summary>
    Private Sub SplitterFrame1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitterFrame1.MouseClick
        Me.pnlGridLeft.Visible = Not Me.pnlGridLeft.Visible
        Me.SplitterFrame1.Refresh()
        Application.DoEvents()
        Me.Refresh()
        Application.DoEvents()
        Me.dgvANAGRAFICA.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' True when NOMI_PROPRIETA_ANAGRAFICA has at least one row; any query error yields False,
    ''' which hides and disables the properties button in the constructor.
    ''' </summary>
    Private Function CheckExistsProprieta() As Boolean
        Dim lExists As Boolean = False
        Try
            Dim rsTemp As Priradex.Data.IRecordSet = oConnection.ExecuteQuery("SELECT IDPROPRIETA, NOME_COLONNA FROM NOMI_PROPRIETA_ANAGRAFICA")
            lExists = Not rsTemp.EOF
            rsTemp.Close()
        Catch ex As Exception

        End Try
        Return lExists
    End Function

    ''' <summary>
    ''' Loads property definitions, shows all enabled records with one editable column per property
    ''' in a grid editor, and writes back the changed rows. Definitions are keyed by NOME_COLONNA; a
    ''' repeated column name keeps its first definition. Properties with a non-zero FlagRiproponi
    ''' also get their list of predefined values for the editor.
    ''' </summary>
    Public Sub EditProprietaAnagraficaAll()
        If Me.lCanEditAnagrafica Then
            Try
                Dim oDictoryInfoNomiProprietaAnag As New Generic.Dictionary(Of String, clsNomeProprietaBase)
                Dim oDictoryListaValoriPredefiniti As New Generic.Dictionary(Of String, List(Of Object))

                Dim oDictoryNomeProprietaAnag As Generic.Dictionary(Of Long, String)
                oDictoryNomeProprietaAnag = New Generic.Dictionary(Of Long, String)
                Dim rsTemp As Priradex.Data.IRecordSet
                rsTemp = oConnection.ExecuteQuery("SELECT IDPROPRIETA, NOME_COLONNA FROM NOMI_PROPRIETA_ANAGRAFICA")
                While Not rsTemp.EOF
                    Dim oNPArticoli As New clsNomeProprietaBase("NOMI_PROPRIETA_ANAGRAFICA", Long.Parse(rsTemp.Fields("IDPROPRIETA").Value.ToString), oConnection)
                    Dim sNomeColonna As String = rsTemp.Fields("NOME_COLONNA").Value.ToString
                    If Not oDictoryInfoNomiProprietaAnag.ContainsKey(sNomeColonna) Then
                        oDictoryNomeProprietaAnag.Add(oNPArticoli.IdProprieta, sNomeColonna)

                        If Not oNPArticoli.FlagRiproponi = 0 Then
                            oDictoryListaValoriPredefiniti.Add(sNomeColonna, clsProprietaBase.GetValoriPredefiniti(oConnection, "PROPRIETA_ANAGARFICA", oNPArticoli.IdProprieta, True))
                        End If

                        oDictoryInfoNomiProprietaAnag.Add(sNomeColonna, oNPArticoli)
                    End If
                    rsTemp.MoveNext()
                End While
                rsTemp.Close()

                Dim sQuery As New System.Text.StringBuilder
                sQuery = New System.Text.StringBuilder
                sQuery.Append("SELECT")
                sQuery.Append(" V_ANAGRAFICA.CATEGORIA,")
                sQuery.Append(" V_ANAGRAFICA.DESCRIZIONE,")
                sQuery.Append(" V_ANAGRAFICA.IDANAGRAFICA,")
                Dim nIdx As Object = 1
                ' nIdx counts the columns so the last one is written without a trailing comma; for
                ' two properties P1 and P2 the list ends "V_PROPRIETA_ANAGRAFICA.P1,
                ' V_PROPRIETA_ANAGRAFICA.P2".
                For Each oPair As KeyValuePair(Of Long, String) In oDictoryNomeProprietaAnag
                    If nIdx = oDictoryNomeProprietaAnag.Count Then
                        sQuery.Append(" V_PROPRIETA_ANAGRAFICA." & oPair.Value)
                    Else
                        sQuery.Append(" V_PROPRIETA_ANAGRAFICA." & oPair.Value & ",")
                    End If
                    nIdx += 1
                Next

                sQuery.Append(" FROM")
                ' Only records with IDSTATO 1 are offered, and the (+) outer join keeps records
                ' that have no property row yet, with those columns empty.
                sQuery.Append(" (SELECT ANAGRAFICA.IDANAGRAFICA, CATEGORIA_ANAGRAFICA.DESCR AS CATEGORIA, ANAGRAFICA.DESCR AS DESCRIZIONE FROM ANAGRAFICA, CATEGORIA_ANAGRAFICA WHERE ANAGRAFICA.IDCATEGORIA = CATEGORIA_ANAGRAFICA.IDCATEGORIA AND ANAGRAFICA.IDSTATO = 1) V_ANAGRAFICA,")
                sQuery.Append(" V_PROPRIETA_ANAGRAFICA")
                sQuery.Append(" WHERE")
                sQuery.Append(" V_ANAGRAFICA.IDANAGRAFICA = V_PROPRIETA_ANAGRAFICA.IDANAGRAFICA(+)")
                sQuery.Append(" ORDER BY")
                sQuery.Append(" V_ANAGRAFICA.CATEGORIA, V_ANAGRAFICA.DESCRIZIONE")

                Dim oTable As DataTable = oConnection.ExecuteQuery(sQuery.ToString)
                Dim oFrmEdit As New ClassiInterfaccia.frmGridEditDataTable
                oFrmEdit.Title = "Proprietà Anagrafica"
                ' The editor works on a copy of the table, and only CATEGORIA, DESCRIZIONE and
                ' columns matching a known property get editor columns; the first two are passed
                ' True, the property columns False.
                oFrmEdit.Table = oTable.Copy

                ' Per ciascuna delle colonne della tabella
                For Each oColumn As DataColumn In oFrmEdit.Table.Columns
                    ' Considero solo le colonne che interessano, gestisco quelle anagrafica e proprieta
                    If oColumn.ColumnName = "CATEGORIA" Then
                        oFrmEdit.AddColumn("CATEGORIA", "Categoria", True)
                    ElseIf oColumn.ColumnName = "DESCRIZIONE" Then
                        oFrmEdit.AddColumn("DESCRIZIONE", "Descrizione", True)
                    ElseIf Not oColumn.ColumnName = "IDANAGRAFICA" AndAlso _
                           oDictoryInfoNomiProprietaAnag.ContainsKey(oColumn.ColumnName) Then
                        ' Cerco la proprietà in dizionario
                        If Not oDictoryInfoNomiProprietaAnag(oColumn.ColumnName).FlagRiproponi = 0 Then
                            oFrmEdit.AddColumn(oColumn.ColumnName, oDictoryInfoNomiProprietaAnag(oColumn.ColumnName).Descrizione, False, oDictoryListaValoriPredefiniti(oColumn.ColumnName))
                        Else
                            oFrmEdit.AddColumn(oColumn.ColumnName, oDictoryInfoNomiProprietaAnag(oColumn.ColumnName).Descrizione, False)
                        End If
                    End If
                Next oColumn

                ' The handler is attached for the editor's print request and detached once the
                ' editor has closed.
                AddHandler oFrmEdit.PrintGrid, AddressOf CapturePrintAnagraficaProprieta

                If oFrmEdit.ShowDialog() = DialogResult.OK Then
                    ' Rows reported by TableDifference are written one by one, with a progress
                    ' window counting them.
                    Dim oTableDifferenze As DataTable = oFrmEdit.TableDifference
                    If oTableDifferenze.Rows.Count > 0 Then
                        Dim oPanelInfo As New ClassiInterfaccia.frmProgressBar
                        oPanelInfo.InfoText = "Salvataggio Proprietà..."
                        oPanelInfo.MaxValue = oTableDifferenze.Rows.Count
                        oPanelInfo.Value = 0
                        oPanelInfo.Show()
                        oPanelInfo.BringToFront()

                        Try
                            ' Per ciascuna delle righe della tabella
                            Dim oArgParam As Priradex.Data.clsParameters = Nothing
                            For Each oRow As DataRow In oTableDifferenze.Rows
                                oPanelInfo.Value = oPanelInfo.Value + 1
                                Dim nIdArticoli As Long = CType(oRow("IDANAGRAFICA"), Long)
                                ' Apro la transazione di aggiornamento delle proprietà
                                oConnection.BeginTransaction()
                                Try
                                    ' Per ciascuna delle colonne della tabella
                                    For Each oColumn As DataColumn In oTableDifferenze.Columns
                                        ' Considero solo le colonne che interessano, gestisco quelle anagrafica e proprieta
                                        If oDictoryInfoNomiProprietaAnag.ContainsKey(oColumn.ColumnName) Then
                                            ' Cerco la proprietà in dizionario
                                            Dim nIdProprieta As Object = 0
                                            nIdProprieta = oDictoryInfoNomiProprietaAnag(oColumn.ColumnName).IdProprieta
                                            ' Ottengo il valore ed eseguo le istruzioni sql

                                            Dim oValue As Object = oRow(oColumn.ColumnName)
                                            ' An empty or blank value removes the property row;
                                            ' otherwise an UPDATE is tried and, when it changes no
                                            ' row, an INSERT creates the value, so each record and
                                            ' property end up with at most the row written here.
                                            If oValue Is Nothing OrElse oValue.ToString.Trim = "" Then
                                                oArgParam = New Priradex.Data.clsParameters
                                                oArgParam.Add(":pIDANAGRAFICA", nIdArticoli)
                                                oArgParam.Add(":pIDPROPRIETA", nIdProprieta)
                                                Dim sSQL As New System.Text.StringBuilder
                                                sSQL.Append("DELETE FROM PROPRIETA_ANAGRAFICA WHERE IDANAGRAFICA = :pIDANAGRAFICA AND IDPROPRIETA = :pIDPROPRIETA")
                                                oConnection.ExecuteNonQuery(sSQL.ToString, oArgParam, False)
                                            Else
                                                oArgParam = New Priradex.Data.clsParameters
                                                oArgParam.Add(":pIDANAGRAFICA", nIdArticoli)
                                                oArgParam.Add(":pIDPROPRIETA", nIdProprieta)
                                                oArgParam.Add(":pVALORE", oValue.ToString)
                                                Dim sSQL As New System.Text.StringBuilder
                                                sSQL.Append("UPDATE PROPRIETA_ANAGRAFICA SET VALORE = :pVALORE WHERE IDANAGRAFICA = :pIDANAGRAFICA AND IDPROPRIETA = :pIDPROPRIETA")
                                                Dim nNumUpdate As Long = Long.Parse(oConnection.ExecuteNonQuery(sSQL.ToString, oArgParam, False).ToString)
                                                If nNumUpdate = 0 Then
                                                    oArgParam = New Priradex.Data.clsParameters
                                                    oArgParam.Add(":pIDANAGRAFICA", nIdArticoli)
                                                    oArgParam.Add(":pIDPROPRIETA", nIdProprieta)
                                                    oArgParam.Add(":pVALORE", oValue.ToString)
                                                    sSQL = New System.Text.StringBuilder
                                                    sSQL.Append("INSERT INTO PROPRIETA_ANAGRAFICA (IDANAGRAFICA, IDPROPRIETA, VALORE) VALUES (:pIDANAGRAFICA, :pIDPROPRIETA, :pVALORE)")
                                                    oConnection.ExecuteNonQuery(sSQL.ToString, oArgParam, False)
                                                End If
                                            End If
                                        End If
                                    Next oColumn
                                    oConnection.EndTransaction()
                                Catch ex As Exception
                                    oConnection.RollBack()
                                End Try
                            Next oRow
                        Catch ex As Exception

                        End Try
                        oPanelInfo.Close()
                    End If
                End If
                RemoveHandler oFrmEdit.PrintGrid, AddressOf CapturePrintAnagraficaProprieta
                oFrmEdit.Close()
                oFrmEdit.Dispose()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints the editor's grid to a temporary PDF in the format picked by MenuA4orLandScape, opens
    ''' the preview, and deletes the temporary file after the preview call returns.
    ''' </summary>
    Private Sub CapturePrintAnagraficaProprieta(ByVal oDataGridView As DataGridView)
        Dim printDoc As New libPrintDocuments.clsPrintDataGridView(oDataGridView, "Anagrafica e Proprietà")
        Dim sFileDocument As String = libPrintDocuments.clsPdfDocument.GetTemptPdfFileName("ANAGRAFICA_PROPRIETA")
        printDoc.PrintToFile(sFileDocument, libPrintDocuments.clsPrintPdfA4orLandscape.MenuA4orLandScape())
        Dim nResult As Integer = 0
        libPrintDocuments.clsPdfDocument.PrintPreviewPdf(sFileDocument)
        If nResult = 0 Then System.IO.File.Delete(sFileDocument)
    End Sub

    ''' <summary>
    ''' The check is repeated at click time so the editor is not opened when the definitions table
    ''' is empty.
    ''' </summary>
    Private Sub btnProprieta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProprieta.Click
        If CheckExistsProprieta() Then
            EditProprietaAnagraficaAll()
        End If
    End Sub

    ''' <summary>
    ''' Captures a QR code with a registered module, reads the name, VAT number, address and SDI
    ''' data from it, and looks for an existing record. With one module its code is used directly;
    ''' with several the user picks from a menu that also offers "Abbandona". Any exception is shown
    ''' to the user in a message box.
    ''' </summary>
    Private Sub btnQRCode_Click(sender As System.Object, e As System.EventArgs) Handles btnQRCode.Click
        Try
            Dim olstMetodiQrCode As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode("")
            If olstMetodiQrCode.Count > 0 Then

                Dim olstRegex As List(Of String)
                Dim oMetodoQRCode As ICaptureQrCodeAnagrafica = Nothing
                Dim sCodice As String = ""

                Dim oColl As New Collection
                For Each oItem In olstMetodiQrCode
                    Dim oEntry As DictionaryEntry = CType(oItem, DictionaryEntry)
                    Dim oQrCode As ICaptureQrCodeAnagrafica = CType(oEntry.Value, ICaptureQrCodeAnagrafica)
                    If olstMetodiQrCode.Count = 1 Then
                        sCodice = oQrCode.Codice
                    Else
                        Dim oImage As System.Drawing.Image = Nothing
                        If oQrCode.Image IsNot Nothing Then
                            oImage = clsFunzioniCheckAnagraficaCollector.GetStreamImageResize(oQrCode.Image, New System.Drawing.Size(32, 32), System.Drawing.Imaging.ImageFormat.Png)
                        End If
                        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu(oQrCode.Descrizione, oQrCode.Codice, oImage))
                    End If

                Next
                If String.IsNullOrEmpty(sCodice) AndAlso oColl.Count > 0 Then
                    'Multimodulo
                    oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "#_ABORT_#"))
                    sCodice = BoxMsgBox.MessageMenuFreeResult("Selezionare il metodo di cattura", "", oColl, True, New System.Drawing.Font("Tahoma", 12, FontStyle.Bold))
                End If
                ' The chosen module is fetched again by its code; when the list has no entry for
                ' that code, the SortedList indexer gives Nothing and no capture runs.
                If Not String.IsNullOrEmpty(sCodice) Then
                    olstMetodiQrCode = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode(sCodice)
                    oMetodoQRCode = CType(olstMetodiQrCode(sCodice), ICaptureQrCodeAnagrafica)
                End If

                If oMetodoQRCode IsNot Nothing Then

                    oMetodoQRCode.Init(Me.oConnection)
                    Dim oQrCodeAnagrafica As clsQrCodeAnagrafica = Nothing
                    ' Close runs in Finally so the module is released even when the capture
                    ' throws.
                    Try
                        oQrCodeAnagrafica = oMetodoQRCode.CaptureQrCodeAnagrafica()
                    Finally
                        oMetodoQRCode.Close(Me.oConnection)
                    End Try

                    If oQrCodeAnagrafica IsNot Nothing Then
                        Dim sRagSocCerca As String = oQrCodeAnagrafica.anag.denom
                        Dim sPIvaCerca As String = oQrCodeAnagrafica.anag.piva

                        Dim sIndirizzoCerca As String = ""
                        Dim sCivicoCerca As String = ""
                        ' Numbers found in the address become the street number and are removed
                        ' from the street text; "VIA ROMA 12/A" gives street "VIA ROMA" and number
                        ' "12/A". When several numbers are found they are joined by single spaces.
                        olstRegex = ExtractNumericValues(oQrCodeAnagrafica.anag.domFisc.ind)
                        If olstRegex.Count > 0 Then
                            Dim sCivico As String = ""
                            Dim sIndirizzo As String = oQrCodeAnagrafica.anag.domFisc.ind
                            For Each sValue As String In olstRegex
                                sIndirizzo = sIndirizzo.Replace(sValue, "")
                                sCivico += IIf(String.IsNullOrEmpty(sCivico), "", " ") + sValue
                            Next
                            sIndirizzo = sIndirizzo.Replace("  ", " ").Trim
                            sCivico = sCivico.Trim
                            sIndirizzoCerca = sIndirizzo
                            sCivicoCerca = sCivico
                        Else
                            sIndirizzoCerca = oQrCodeAnagrafica.anag.domFisc.ind
                        End If

                        Dim sLocalitaCerca As String = oQrCodeAnagrafica.anag.domFisc.com
                        Dim sCapCerca As String = oQrCodeAnagrafica.anag.domFisc.cap
                        Dim sNazioneCerca As String = oQrCodeAnagrafica.anag.domFisc.naz
                        Dim sProvinciaCerca As String = oQrCodeAnagrafica.anag.domFisc.prov
                        Dim sCodiceSDICerca As String = If(oQrCodeAnagrafica.SDI IsNot Nothing, oQrCodeAnagrafica.SDI.cod, "")
                        Dim sEMailPECCerca As String = If(oQrCodeAnagrafica.SDI IsNot Nothing, oQrCodeAnagrafica.SDI.pec, "")

                        ' The check object keeps the captured values, and OpenEdit passes it to
                        ' the edit dialog whether a new record is created or an existing one
                        ' opened.
                        Dim oCheckAnag As New clsCheckAnagrafica(Me.nIdAnagraficaSelected, _
                                                                 sNazioneCerca, _
                                                                 "", "", "", _
                                                                 sRagSocCerca, sPIvaCerca, _
                                                                 sIndirizzoCerca, sCivicoCerca, _
                                                                 sLocalitaCerca, sCapCerca, _
                                                                 sProvinciaCerca, _
                                                                 sCodiceSDICerca, sEMailPECCerca)

                        Dim sRagSocTrovato As String = ""
                        Dim sPIvaTrovato As String = ""


                        ' Three lookups are tried in order, VAT number and name together, then VAT
                        ' number alone, then name alone, each compared trimmed and upper-cased;
                        ' the first that returns a row supplies the Id.
                        Dim oList As New Generic.List(Of Generic.Dictionary(Of String, String))

                        Dim oDic As Generic.Dictionary(Of String, String)
                        oDic = New Generic.Dictionary(Of String, String)
                        oDic.Add(":pPARTITA_IVA", sPIvaCerca.Trim.ToUpper)
                        oDic.Add(":pRAG_SOC", sRagSocCerca.Trim.ToUpper)
                        oList.Add(oDic)

                        oDic = New Generic.Dictionary(Of String, String)
                        oDic.Add(":pPARTITA_IVA", sPIvaCerca.Trim.ToUpper)
                        oList.Add(oDic)

                        oDic = New Generic.Dictionary(Of String, String)
                        oDic.Add(":pRAG_SOC", sRagSocCerca.Trim.ToUpper)
                        oList.Add(oDic)

                        Dim nIdAnag As Long = 0

                        For Each oDictoryItem In oList

                            Dim oArgFind As New Priradex.Data.clsParameters
                            Dim sFindAnagrafica As New StringBuilder
                            For Each oItem In oDictoryItem
                                oArgFind.Add(oItem.Key, oItem.Value)
                                If String.IsNullOrEmpty(sFindAnagrafica.ToString) Then
                                    sFindAnagrafica.Append("SELECT IDANAGRAFICA, RAG_SOC, PARTITA_IVA FROM ANAGRAFICA WHERE ")
                                    ' The column name comes from the parameter key without ":p",
                                    ' so ":pPARTITA_IVA" yields UPPER(TRIM(PARTITA_IVA)) =
                                    ' :pPARTITA_IVA; the values themselves are bound as
                                    ' parameters.
                                    sFindAnagrafica.Append("UPPER(TRIM(" & oItem.Key.Replace(":p", "") & ")) = " & oItem.Key)
                                Else
                                    sFindAnagrafica.Append(" AND UPPER(TRIM(" & oItem.Key.Replace(":p", "") & ")) = " & oItem.Key)
                                End If

                            Next

                            Dim rsTempRead As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(sFindAnagrafica.ToString, oArgFind)
                            If Not rsTempRead.EOF AndAlso Not rsTempRead.Fields("IDANAGRAFICA").IsNull Then
                                nIdAnag = CLng(rsTempRead.Fields("IDANAGRAFICA").Value)
                                sRagSocTrovato = IIf(Not rsTempRead.Fields("RAG_SOC").IsNull, rsTempRead.Fields("RAG_SOC").Value.ToString, "")
                                sPIvaTrovato = IIf(Not rsTempRead.Fields("PARTITA_IVA").IsNull, rsTempRead.Fields("PARTITA_IVA").Value.ToString, "")
                                rsTempRead.Close()
                                Exit For
                            End If
                            rsTempRead.Close()
                        Next

                        ' With no match the user may create a new record (Id set to 0); with a
                        ' match the user may edit it, and the prompt shows the name and VAT number
                        ' stored in the database rather than the scanned ones.
                        If nIdAnag = 0 Then
                            If ClassiInterfaccia.BoxMsgBox.MessageQuestion(String.Format("Ragione sociale {0}" & vbCrLf & _
                                                                                        " P.IVA {1}" & vbCrLf & _
                                                                                        "non trovati, codificare una nuova anagrafica ?", sRagSocCerca, sPIvaCerca), vbYesNo, ContentAlignment.MiddleCenter) = vbYes Then
                                Me.IdAnagraficaSelected = 0
                                Me.OpenEdit(oCheckAnag)

                            End If
                        Else
                            If ClassiInterfaccia.BoxMsgBox.MessageQuestion(String.Format("Ragione sociale {0}" & vbCrLf & _
                                                                                        " P.IVA {1}" & vbCrLf & _
                                                                                        "trovati, modificare l'anagrafica ?", sRagSocTrovato, sPIvaTrovato), vbYesNo, ContentAlignment.MiddleCenter) = vbYes Then
                                Me.IdAnagraficaSelected = nIdAnag
                                Me.OpenEdit(oCheckAnag)
                            End If
                        End If


                    End If

                End If

            End If
        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' Returns every regex match in Text, trimmed, in order of appearance; for "VIA 5 E 7" it gives
    ''' "5" and "7". Any exception, such as a Nothing input, gives an empty list.
    ''' </summary>
    Public Function ExtractNumericValues(ByVal Text As String) As List(Of String)
        Dim olstValues As New List(Of String)
        Try
            ' Each match is a run of digits. It may be followed by one of { . , } and a digit,
            ' then an optional '/', and it may end with one more character that is not 'w'.
            Dim oRegex As New Regex("[\d]+[{\.,\,}]?[\d]?[/]?[^w]?")
            Dim oMatchCollection As MatchCollection = oRegex.Matches(Text)
            Dim sValue As String = String.Empty
            For Each oElemen As Match In oMatchCollection
                sValue = oElemen.Value.ToString.Trim
                olstValues.Add(sValue)
            Next
        Catch ex As Exception
            olstValues = New List(Of String)
        End Try
        Return olstValues
    End Function

End Class
