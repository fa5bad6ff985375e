' Handles part of an article-list user control: how categories and articles are shown, clicks on
' the article list, and filtering of the category table. A right click pastes the contents held in
' clsItemContenuto onto the article under the cursor, either replacing that article's contents or
' merging with them. A left click records the selected article's id. The shared SharedTypeView*
' and SharedCategorieExpanded values are read once from workstation settings by
' InitListaArticoliTypeOfView and then reused by InitListaArticoli and RefreshView.
' InitDataTableCategorie loads every active category, and ExtractDataTableCategorie copies a
' filtered subset of those rows.
Option Explicit On
Option Infer Off

Imports System.Drawing
Imports Newtonsoft.Json
Imports Priradex.Data
Imports ClassiInterfaccia
Imports mdlBaseClasses
Imports ClassiArticolo.ClassiArticoli
Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

#Region "Listview Articoli"

#Region "Proprieta' generali"

    ''' <summary>
    ''' Right button: pastes copied contents onto another article. Left button: stores the id of the
    ''' first selected article in nIdArticoloClick.
    ''' </summary>
    Private Sub CaptureIdArticoloMouseClickInternal(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'RIGHT CLICK
            If ListViewArticoli.SelectedItems IsNot Nothing AndAlso ListViewArticoli.SelectedItems.Count = 1 AndAlso clsItemContenuto.ListContenutiToCopy IsNot Nothing AndAlso clsItemContenuto.ListContenutiToCopy.Count > 0 Then
                ' The target is the item under the cursor, not the selection, so the selection
                ' only has to hold exactly one item for the menu to appear.
                Dim oNodoArticolo As clsNodeListViewItem = Nothing
                Try
                    'Get Current clsNode
                    Dim ptClient As Point = New Point(e.X, e.Y)
                    oNodoArticolo = ListViewArticoli.GetItemAt(ptClient.X, ptClient.Y)
                Catch ex As Exception
                    ' A failed hit test leaves the target as Nothing, and the paste is then
                    ' silently skipped.
                    oNodoArticolo = Nothing
                End Try

                ' Pasting onto the article the contents were copied from is refused. The menu only
                ' runs when the earlier checks pass, because AndAlso short-circuits.
                If oNodoArticolo IsNot Nothing AndAlso oNodoArticolo.Articolo IsNot Nothing AndAlso oNodoArticolo.Articolo.IdArticolo <> clsItemContenuto.IdArticoloCopy AndAlso BoxMsgBox.MessageMenuFreeResult("Menu", "Incolla Contenuti", New Collection From {New frmBoxMenu.BoxMsgBoxOptionMenu("Incolla", "PASTE"), New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT")}) = "PASTE" Then
                    Dim frmProgressBarPaste As New frmProgressBar
                    Try
                    ' Kept at zero until the real item count is known, after the existing contents
                    ' are loaded.
                    frmProgressBarPaste.MaxValue = 0
                    frmProgressBarPaste.Value = 0

                    Dim ListContenuto As List(Of clsContenutoArticolo) = clsContenutoArticolo.LoadContenutiArticolo(oNodoArticolo.Articolo.IdArticolo, Connection)

                    ' The delete question is only asked when the target already has contents. With
                    ' none, AndAlso skips the prompt and the flag stays False.
                    Dim EliminaContenutiEsistenti As Boolean = (ListContenuto.Count > 0) AndAlso BoxMsgBox.MessageQuestion("Eliminare i contenuti esistenti di" & vbCrLf & oNodoArticolo.Articolo.Descr & " ?" & vbCrLf & "(Rispondendo di NO verranno aggiunti i nuovi e sovrascritti quelli esistenti)", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                    frmProgressBarPaste.MaxValue = clsItemContenuto.ListContenutiToCopy.Count
                    frmProgressBarPaste.Show()
                    Application.DoEvents()
                    Dim FirstTime As Boolean = True
                    For Each oContenuto As clsContenutoArticolo In clsItemContenuto.ListContenutiToCopy
                        ' Deletion is deferred to the first iteration. Because the copied list is
                        ' non-empty here, it still runs once, before the first save.
                        If FirstTime Then
                            FirstTime = False
                            If EliminaContenutiEsistenti Then
                                clsContenutoArticolo.EliminaContenutiArticolo(oNodoArticolo.Articolo.IdArticolo, Connection)
                            End If
                        End If
                        frmProgressBarPaste.Value += 1
                        With oContenuto
                            ' Copied items may carry only metadata, so an empty body is read from
                            ' the database by its content id before being copied.
                            If .Contenuto Is Nothing OrElse .Contenuto.Length = 0 Then
                                .Contenuto = clsContenutoArticolo.LeggiContenuto(.IdContenuto, Connection)
                            End If
                            Dim oNewContenuto As New clsContenutoArticolo(oNodoArticolo.Articolo.IdArticolo, oContenuto, 1)
                            If Not EliminaContenutiEsistenti Then
                                For Each otmp As clsContenutoArticolo In ListContenuto
                                    ' An existing content counts as the same slot when category,
                                    ' content type and IdModello all match. The new content then
                                    ' takes that record's id instead of adding a separate one.
                                    If otmp.CategoriaContenuto.IdCategoriaContenuto = .CategoriaContenuto.IdCategoriaContenuto AndAlso otmp.TipoContenuto.IdTipoContenuto = .TipoContenuto.IdTipoContenuto AndAlso otmp.IdModello = .IdModello Then
                                        'SOVRASCRIVI
                                        Dim nId As Long = otmp.IdContenuto
                                        oNewContenuto.IdContenuto = nId
                                        ' Removing the match means a later copied item with the
                                        ' same keys cannot reuse the same id. The GoTo leaves the
                                        ' For Each straight away, so the list is not enumerated
                                        ' again after it has been changed.
                                        ListContenuto.Remove(otmp)
                                        GoTo SaveContenuto
                                    End If
                                Next
                            End If
SaveContenuto:
                            clsContenutoArticolo.SaveContenutoArticolo(oNewContenuto.IdArticolo, oNewContenuto, Connection)
                            ' Categories are reordered after every single save, not once at the
                            ' end.
                            clsContenutoArticolo.ReorderCategorie(oNodoArticolo.Articolo.IdArticolo, Connection)
                        End With
                    Next
                    Finally
                        ' Runs even if loading or saving throws, so the progress form never stays
                        ' open.
                        frmProgressBarPaste.Close()
                        frmProgressBarPaste.Dispose()
                    End Try

                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            'LEFT CLICK
            nIdArticoloClick = 0
            ' If nothing is selected, Item(0) throws. The exception is swallowed and
            ' nIdArticoloClick keeps the 0 set just above.
            Try
                Dim nIdA As Long = DirectCast(ListViewArticoli.SelectedItems.Item(0), clsNodeListViewItem).Articolo.IdArticolo
                nIdArticoloClick = nIdA
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Holds 0 until a left click captures a selected article.
    ''' </summary>
    Public ReadOnly Property IdArticoloClick() As Long
        Get
            Return nIdArticoloClick
        End Get
    End Property
    Public Property IventarioEnable() As Boolean
        Get
            Return btnInventario.Visible
        End Get
        Set(ByVal value As Boolean)
            btnInventario.Visible = value
        End Set
    End Property
    Public Property TypeOfViewArticolo() As System.Windows.Forms.View
        Get
            Return Me.ListViewArticoli.View
        End Get
        Set(ByVal value As System.Windows.Forms.View)
            Me.ListViewArticoli.View = value
        End Set
    End Property

    Public Property TypeOfViewCategorie() As System.Windows.Forms.View
        Get
            Return Me.ListViewCategorie.View
        End Get
        Set(ByVal value As System.Windows.Forms.View)
            Me.ListViewCategorie.View = value
        End Set
    End Property

    ''' <summary>
    ''' Reports True whenever the category ListView is hidden, which is the state
    ''' TypeOfViewCategorieTree leaves.
    ''' </summary>
    Public Property ViewCategorieTree() As Boolean
        Get
            Return Not Me.ListViewCategorie.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                TypeOfViewCategorieTree()
            Else
                TypeOfViewCategorieList()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shows the tree and hides the list. The alpha filter is hidden and the expand and collapse
    ''' buttons are shown, since those only apply to the tree.
    ''' </summary>
    Public Sub TypeOfViewCategorieTree()
        Me.TreeViewCategorie.Visible = True
        Me.ListViewCategorie.Visible = False
        ToolStripMenuCategorie.AlphaVisible = False
        Me.TreeViewCategorie.Visible = True
        Me.TreeViewCategorie.BringToFront()
        Me.btnExpandCategorie.Visible = True
        Me.btnReduceCategorie.Visible = True
    End Sub
    ''' <summary>
    ''' The reverse of TypeOfViewCategorieTree. The ListView is forced to View.List, the alpha
    ''' filter is shown and the tree buttons are hidden.
    ''' </summary>
    Public Sub TypeOfViewCategorieList()
        Me.TreeViewCategorie.Visible = False
        Me.ListViewCategorie.Visible = True
        Me.ListViewCategorie.BringToFront()
        Me.ListViewCategorie.View = View.List
        ToolStripMenuCategorie.AlphaVisible = True
        Me.btnExpandCategorie.Visible = False
        Me.btnReduceCategorie.Visible = False
    End Sub
    Private Shared Sub CheckSharedClientPC()
        If SharedClientPC Is Nothing Then
        End If
    End Sub

    ''' <summary>
    ''' Applies the saved layout to this instance. The workstation settings are read only for the
    ''' first instance, because SharedTypeViewFirstTime is shared and is cleared before the reads.
    ''' </summary>
    Public Sub InitListaArticoliTypeOfView()
        Me.ListViewCategorie.BringToFront()
        Try
            If SharedTypeViewFirstTime Then
                ' Cleared before reading, so if a read throws, later instances do not retry. They
                ' use whatever shared values were already set.
                SharedTypeViewFirstTime = False
                Dim value As String = clsPostazioneProprietaVolatile.GetValore(Me.Connection, "EDIT_ARTICOLI_LAYOUT_CATEGORIE")
                ' Stored values are the integer form of the enum, e.g. a stored "2" selects
                ' whichever member has value 2. An unknown value leaves SharedTypeViewCategorie
                ' unchanged.
                If value = CInt(TypeOfViewCategorieEnum.Tree).ToString Then
                    SharedTypeViewCategorie = DefTypeViewCategorie.Tree
                ElseIf value = CInt(TypeOfViewCategorieEnum.Icon).ToString Then
                    SharedTypeViewCategorie = DefTypeViewCategorie.Icon
                ElseIf value = CInt(TypeOfViewCategorieEnum.List).ToString Then
                    SharedTypeViewCategorie = DefTypeViewCategorie.List
                ElseIf value = CInt(TypeOfViewCategorieEnum.SmallIcon).ToString Then
                    SharedTypeViewCategorie = DefTypeViewCategorie.SmallIcon
                End If
                value = clsPostazioneProprietaVolatile.GetValore(Me.Connection, "EDIT_ARTICOLI_LAYOUT_CAT_EXPAND")
                ' The comparison is exact and case-sensitive, so "true" or an empty value both
                ' mean collapsed.
                If value = "TRUE" Then
                    SharedCategorieExpanded = True
                Else
                    SharedCategorieExpanded = False
                End If
                value = clsPostazioneProprietaVolatile.GetValore(Me.Connection, "EDIT_ARTICOLI_LAYOUT_ARTICOLI")
                If value = CInt(TypeOfViewArticoloEnum.List).ToString Then
                    SharedTypeViewArticoli = View.List
                ElseIf value = CInt(TypeOfViewArticoloEnum.Details).ToString Then
                    SharedTypeViewArticoli = View.Details
                ElseIf value = CInt(TypeOfViewArticoloEnum.LargeIcon).ToString Then
                    SharedTypeViewArticoli = View.LargeIcon
                ElseIf value = CInt(TypeOfViewArticoloEnum.SmallIcon).ToString Then
                    SharedTypeViewArticoli = View.SmallIcon
                ElseIf value = CInt(TypeOfViewArticoloEnum.Tile).ToString Then
                    SharedTypeViewArticoli = View.Tile
                Else
                    ' Unlike the category setting, an unrecognized article layout falls back to
                    ' List.
                    SharedTypeViewArticoli = System.Windows.Forms.View.List
                End If
            End If
        Catch ex As Exception

        End Try
        ' Runs even when the settings were not read, using the shared values left by an earlier
        ' instance or their defaults.
        If SharedTypeViewCategorie = DefTypeViewCategorie.Tree Then
            Me.SetTreeViewCategorie()
            If SharedCategorieExpanded Then
                ExpandAllCategorie()
            Else
                ReduceAllCategorie()
            End If
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.List Then
            Me.SetListViewCategorie()
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.Icon Then
            Me.SetIconViewCategorie()
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.SmallIcon Then
            Me.SetIconViewSmallCategorie()
        End If
        If SharedTypeViewArticoli = View.Details Then
            Me.ListViewArticoli.View = View.Details
        ElseIf SharedTypeViewArticoli = View.List Then
            Me.ListViewArticoli.View = View.List
        ElseIf SharedTypeViewArticoli = View.LargeIcon Then
            Me.ListViewArticoli.View = View.LargeIcon
        ElseIf SharedTypeViewArticoli = View.SmallIcon Then
            Me.ListViewArticoli.View = View.SmallIcon
        ElseIf SharedTypeViewArticoli = View.Tile Then
            Me.ListViewArticoli.View = View.Tile
        End If
        ' Outside tree mode this runs after the view setters above, so these settings override
        ' whatever those setters set.
        If SharedTypeViewCategorie <> DefTypeViewCategorie.Tree Then
            ToolStripMenuCategorie.AlphaVisible = True
            Me.btnExpandCategorie.Visible = False
            Me.btnReduceCategorie.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the current shared category layout without reading settings again. In the non-tree
    ''' modes it first calls a different icon or list setter and then the setter matching the mode.
    ''' </summary>
    Public Sub RefreshView()
        If SharedTypeViewCategorie = DefTypeViewCategorie.Tree Then
            Me.SetTreeViewCategorie()
            If SharedCategorieExpanded Then
                ExpandAllCategorie()
            Else
                ReduceAllCategorie()
            End If
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.List Then
            Me.SetIconViewCategorie()
            Me.SetListViewCategorie()
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.Icon Then
            Me.SetIconViewSmallCategorie()
            Me.SetIconViewCategorie()
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.SmallIcon Then
            Me.SetIconViewCategorie()
            Me.SetIconViewSmallCategorie()
        End If
    End Sub

    Public Property Loaded() As Boolean
        Get
            Return lLoaded
        End Get
        Set(ByVal value As Boolean)
            lLoaded = value
        End Set
    End Property

    Public Property Connection() As IConnection
        Get
            Return oCon
        End Get
        Set(ByVal value As IConnection)
            oCon = value
        End Set
    End Property
    ''' <summary>
    ''' Connection is stored first because the lookups at the end of this method read it through the
    ''' Connection property. Image loading starts on the background worker before the categories are
    ''' loaded.
    ''' </summary>
    Public Sub InitListaArticoli(ByVal Connection As IConnection)
        oCon = Connection

        Me.BackgroundWorkerLoadImages.RunWorkerAsync()

        ' An empty string is passed, the same value that ExtractDataTableCategorie treats as no
        ' alpha filter.
        Me.LoadCategorie("")

        Me.AdjustListaArfticoli()

        'Visualizza Categorie come nella proprieta'
        If SharedTypeViewCategorie = DefTypeViewCategorie.Tree Then
            Me.SetTreeViewCategorie()
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.List Then
            Me.SetListViewCategorie()
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.Icon Then
            Me.SetIconViewCategorie()
        ElseIf SharedTypeViewCategorie = DefTypeViewCategorie.SmallIcon Then
            Me.SetIconViewSmallCategorie()
        End If

        EstensioniContentType = clsContentTypeArticolo.GetListaEstensioniContentType(Me.Connection)

        ModelliXml = clsModelloXmlArticolo.GetListaModelliXmlArticolo(Connection, True, False)
        ModelloZeroConCss = clsModelloXmlArticolo.GetModelloZero(Connection)

    End Sub
    Public Sub AdjustListaArfticoli()
        ' Gives the category panel half of the usable width. Example: client width 800, splitter
        ' 4, horizontal padding 6 gives (800-4-6)/2 = 395. An odd remainder such as 395.5 is
        ' rounded by CInt to the even value 396.
        Me.pnlMainCategorie.Width = CInt(((Me.pnlBodyArticoli.ClientSize.Width - Me.splitterCategorie.Width) - Me.pnlBodyArticoli.Padding.Horizontal) / 2)
    End Sub

    Private Sub EnableDisableEditCategoria(ByVal Enable As Boolean)

        ToolStripButtonCAT_Delete.Enabled = Enable
        ToolStripButtonCAT_Move.Enabled = Enable
        ToolStripButtonCAT_Edit.Enabled = Enable
    End Sub

    ''' <summary>
    ''' Returns every active category (IDSTATO_RIGA = 0) ordered by DESCR. The Oracle-style (+)
    ''' outer join keeps categories without an image, and NVL turns their IDCATEGORIA_IMAGE into 0.
    ''' Any query failure yields Nothing.
    ''' </summary>
    Private Function InitDataTableCategorie() As DataTable
        Dim oRs As IRecordSet = Nothing
        Try
            Dim cSQLText As String = "SELECT CATEGORIA_ARTICOLI.*, NVL(IMMAGINE_CATEGORIA_ARTICOLI.IDCATEGORIA, 0) AS IDCATEGORIA_IMAGE, IMMAGINE_CATEGORIA_ARTICOLI.DATA_AGG AS IMAGE_DATA_AGG " & _
            "FROM CATEGORIA_ARTICOLI, IMMAGINE_CATEGORIA_ARTICOLI " & _
            "WHERE CATEGORIA_ARTICOLI.IDSTATO_RIGA = 0 " & _
            "AND CATEGORIA_ARTICOLI.IDCATEGORIA = IMMAGINE_CATEGORIA_ARTICOLI.IDCATEGORIA(+) ORDER BY CATEGORIA_ARTICOLI.DESCR"
            oRs = Connection.ExecuteQuery(cSQLText)
        Catch ex As Exception
            oRs = Nothing
        End Try
        If oRs IsNot Nothing Then
            Return oRs
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Builds a new table with the same columns and copies in only the matching rows. A negative
    ''' IdCategoriaPadre disables the parent filter. A blank cAlpha disables the prefix filter.
    ''' </summary>
    Private Function ExtractDataTableCategorie(ByVal oTable As DataTable, ByVal IdCategoriaPadre As Long, ByVal cAlpha As String) As DataTable
        Dim oNewTable As New DataTable
        'Definisco la struttura da copiare
        For Each oColumn As DataColumn In oTable.Columns
            ' Columns are copied by name, type and expression only, so constraints and keys of the
            ' source table are not carried over.
            Dim oNewColumn As New DataColumn(oColumn.ColumnName, oColumn.DataType, oColumn.Expression)
            oNewTable.Columns.Add(oNewColumn)
        Next
        'Copio le sole categorie richieste
        Try
            For Each oDataRow As DataRow In oTable.Rows
                Dim Add As Boolean = False
                If IdCategoriaPadre >= 0 Then
                    If cAlpha.Trim <> "" Then
                        ' The prefix test trims and upper-cases both sides. Example: cAlpha " ca"
                        ' matches DESCR "Caffè" because "CAFFÈ" starts with "CA".
                        Add = oDataRow.Item("IDCATEGORIA_PADRE") = IdCategoriaPadre AndAlso oDataRow.Item("DESCR").ToString.Trim.ToUpper.StartsWith(cAlpha.Trim.ToUpper)
                    Else
                        Add = oDataRow.Item("IDCATEGORIA_PADRE") = IdCategoriaPadre
                    End If
                Else
                    If cAlpha.Trim <> "" Then
                        Add = oDataRow.Item("DESCR").ToString.Trim.ToUpper.StartsWith(cAlpha.Trim.ToUpper)
                    Else
                        ' Negative parent and blank filter: every row is copied.
                        Add = True
                    End If
                End If
                If Add Then
                    Dim oNewDataRow As DataRow = oNewTable.NewRow
                    For Each oColumn As DataColumn In oTable.Columns
                        oNewDataRow.Item(oColumn.ColumnName) = oDataRow.Item(oColumn.ColumnName)
                    Next
                    oNewTable.Rows.Add(oNewDataRow)
                End If
            Next
        Catch ex As Exception
            ' Errors are swallowed, so the caller gets whatever rows were copied before the
            ' failure.
            ex.ToString()
        End Try
        Return oNewTable
    End Function

#End Region

#End Region

End Class
