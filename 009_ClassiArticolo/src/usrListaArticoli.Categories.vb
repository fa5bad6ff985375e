' Builds and shows the article category hierarchy in this user control. LoadCategorie first builds
' a tree of category nodes from the database, one parent level at a time. It then walks the
' finished tree to fill a flat ListView and the category image lists with per-category pictures.
' The Set*ViewCategorie methods switch between the tree and three ListView layouts, and the
' expand/collapse methods change the tree's expansion. Each of these stores the choice as a
' workstation property unless SharedTypeViewFirstTime is set. The remaining handlers forward
' button clicks, track the selected category and set drag-and-drop effects on the list.
Imports System.Drawing
Imports System.Windows.Forms
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Imports mdlBaseClasses

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl


#Region "Categorie"


    ''' <summary>
    ''' Rebuilds everything from scratch: every tree node, list item and image list is cleared
    ''' first, so calling it again does not stack entries. An empty cAlpha loads the whole hierarchy
    ''' starting from parent id 0. A letter limits the first level to categories whose description
    ''' starts with that letter. The inner Try swallows database errors, so the wait cursor is still
    ''' reset at the end. An exception in the image setup before it skips that reset.
    ''' </summary>
    Private Sub LoadCategorie(Optional ByVal cAlpha As String = "")
        Try
            Me.UseWaitCursor = True
            EnableDisableEditCategoria(False)
            Debug.Print("Start LoadCategorie" & cAlpha)
            Me.TreeViewCategorie.Nodes.Clear()
            Me.ListViewCategorie.Items.Clear()
            Me.ImageListCategorie.Images.Clear()
            Me.ImageListCategorieSmall.Images.Clear()
            Me.ImageListArticoli.Images.Clear()
            Me.ImageListArticoliSmall.Images.Clear()

            ' The fixed keys are added right after the Clear calls, so they are always present
            ' before any per-category image. "I0" is the placeholder used by every category node
            ' that has no picture of its own.
            ImageListArticoli.Images.Add("I0", My.Resources.send_box_128_hot)
            ImageListArticoliSmall.Images.Add("I0", My.Resources.inventory_category_128_hot)
            ImageListArticoli.Images.Add("M0", My.Resources.folder_zoom_128_hot)
            ImageListArticoliSmall.Images.Add("M0", My.Resources.folder_zoom_128_hot)

            ' The clone is what TransformImageForArticoliDeleted works on, and the result is
            ' stored under the "A0" key of the large article list.
            Dim imgClone As Image = My.Resources.send_box_128_hot.Clone()

            TransformImageForArticoliDeleted(imgClone)

            ImageListArticoli.Images.Add("A0", imgClone)

            imgClone = My.Resources.inventory_category_128_hot

            TransformImageForArticoliDeleted(imgClone)

            ImageListArticoliSmall.Images.Add("A0", imgClone)

            Try
                ' The connection is opened on demand. If it is still not open afterwards, the
                ' whole load is skipped and lLoaded is left unchanged.
                If Connection IsNot Nothing Then
                    If Connection.State <> ConnectionState.Open Then
                        Connection.Open()
                    End If
                    If Connection.State = ConnectionState.Open Then

                        Dim cQuery As String = ""
                        Dim rs As IRecordSet
                        Dim IdPadre As Long = 0
                        Dim nodec As clsNodeTreeViewItem = Nothing
                        Dim nodecC As clsNodeTreeViewItem
                        Dim nodecD As clsNodeListViewItem
                        Dim lActive As Boolean
                        Dim cAlphaQuery As String = ""

                        ' The category image lists get the same "I0" key that tree nodes and list
                        ' items fall back to when a category has no image.
                        ImageListCategorie.Images.Add("I0", My.Resources.inventory_category_128_hot)
                        ImageListCategorieSmall.Images.Add("I0", My.Resources.inventory_category_128_hot)


                        Dim lCountImages As Integer = 0
                        Dim startedLoreadDataTable As DateTime
                        Dim tmpSpanCategorieExpanded As TimeSpan
                        Dim lEsistonoImageCategorie As Boolean = True
                        Dim tmpSpanCategorieLoop As TimeSpan
                        Dim tmpSpanCategorieIcone As TimeSpan

                        ' The spans measured from here are only stored in local variables and
                        ' affect nothing else.
                        startedLoreadDataTable = DateTime.Now

                        Try
                            ' If no category has a non-null image, the per-category image lookup
                            ' in the list-building walk is skipped for every node. If this count
                            ' query throws, the flag stays True and the lookups still run.
                            Dim rsImages As IRecordSet = Connection.ExecuteQuery("SELECT NVL(COUNT(DISTINCT IDCATEGORIA), 0) AS CNT_IMAGES FROM IMMAGINE_CATEGORIA_ARTICOLI WHERE IMMAGINE IS NOT NULL")
                            If rsImages.EOF OrElse rsImages.Fields("CNT_IMAGES").IsNull OrElse rsImages.Fields("CNT_IMAGES").Value = 0 Then
                                lEsistonoImageCategorie = False
                            End If
                            rsImages.Close()
                        Catch ex As Exception

                        End Try

                        ' This branch does a depth-first build with one query per parent. IdPadre
                        ' is the parent whose children rs currently holds, and nodec is that
                        ' parent's tree node. Each row not yet in the tree becomes a node, and its
                        ' children are queried at once. If it has children, the walk descends into
                        ' them. Otherwise the current level is re-queried, and rows already added
                        ' are skipped. When a level is exhausted, the walk climbs to the parent's
                        ' parent. The loop ends when the root level reaches EOF.
                        If lCountImages = 1 Then


                            Dim pars As New clsParameters()

                            ' With a letter, the first query matches categories at any depth by
                            ' the upper-cased first character of DESCR. The parameter is bound
                            ' exactly as passed, so cAlpha must already be upper case to match.
                            ' Without a letter, the query starts from the root children of IdPadre
                            ' 0.
                            If cAlpha.Trim() <> "" Then
                                cAlphaQuery = " and upper(substr(descr,1,1)) = '" & cAlpha.Replace("'", "''") & "' "
                                cQuery = "select CA.IDCATEGORIA, CA.DESCR, CA.IDCATEGORIA_PADRE, I.DATA_AGG from categoria_articoli CA, IMMAGINE_CATEGORIA_ARTICOLI I where CA.idstato_riga = 0 and upper(substr(CA.descr,1,1)) = :pALPHA AND CA.IDCATEGORIA = I.IDCATEGORIA(+) order by CA.descr"
                                pars.Add(":pALPHA", cAlpha)
                            Else
                                cQuery = "select CA.IDCATEGORIA, CA.DESCR, CA.IDCATEGORIA_PADRE, I.DATA_AGG from categoria_articoli CA, IMMAGINE_CATEGORIA_ARTICOLI I where CA.idstato_riga = 0 and CA.idcategoria_padre = :pIDCATEGORIA_PADRE " & cAlphaQuery & " AND CA.IDCATEGORIA = I.IDCATEGORIA(+) order by descr"
                                pars.Add(":pIDCATEGORIA_PADRE", IdPadre)
                            End If

                            rs = Nothing

                            ' On failure the connection is reopened if it is no longer open, and
                            ' the query is retried once. A second failure leaves rs as Nothing, so
                            ' the loop below does not run and the tree stays empty.
                            Try
                                rs = Connection.ExecuteQuery(cQuery, pars)
                            Catch ex As Exception
                                If Connection.State <> ConnectionState.Open Then
                                    Connection.Close() 'forza la chiusura della connessione visto che e' rotta
                                    Connection.Open()
                                End If
                                Try
                                    rs = Connection.ExecuteQuery(cQuery, pars)
                                Catch ex2 As Exception
                                    rs = Nothing
                                End Try
                            End Try

                            Do While (rs IsNot Nothing AndAlso Not rs.EOF)
                                ' This check is what makes the restart-per-level approach
                                ' terminate. After a level is re-queried, the rows already turned
                                ' into nodes fall into the Else branch and are only stepped over.
                                If Not TreeViewCategorie.ContainsNode(rs.Fields("idcategoria").Value, Nothing) Then
                                    ' IdPadre 0 means the walk is at the root, so the node goes
                                    ' straight into TreeViewCategorie.Nodes. Deeper nodes are
                                    ' added under nodec instead.
                                    If IdPadre = 0 Then
                                        nodec = New clsNodeTreeViewItem(rs.Fields("idcategoria").Value, rs.Fields("descr").Value.ToString, rs.Fields("Idcategoria_padre").Value)
                                        nodec.TypeOfItem = clsNodeTreeViewItem.DefTypeOfItem.Categoria
                                        nodec.Categoria = New clsCategoriaTumbNail(rs.Fields("idcategoria").Value, 0, rs.Fields("descr").Value.ToString)
                                        If Not rs.Fields("DATA_AGG").IsNull Then
                                            nodec.Categoria.ImageDataAgg = rs.Fields("DATA_AGG").Value
                                        End If
                                        nodec.ImageKey = "I0"
                                        nodec.SelectedImageKey = nodec.ImageKey
                                        TreeViewCategorie.Nodes.Add(nodec)

                                        cQuery = "select CA.IDCATEGORIA, CA.DESCR, CA.IDCATEGORIA_PADRE, I.DATA_AGG from categoria_articoli CA, IMMAGINE_CATEGORIA_ARTICOLI I where CA.idstato_riga = 0 and CA.idcategoria_padre = :pIDCATEGORIA_PADRE " & cAlphaQuery & " AND CA.IDCATEGORIA = I.IDCATEGORIA(+) order by CA.descr"
                                        ' If the new node has children, it becomes the current
                                        ' parent. If not, the current level is read again. For
                                        ' example, with roots A and B and A childless: A is added,
                                        ' its child query is empty, and the root query is rerun.
                                        ' On the rerun A is skipped and B is added.
                                        rs = Connection.ExecuteQuery(cQuery, New clsParameters(":pIDCATEGORIA_PADRE", nodec.IdNode))

                                        If Not rs.EOF Then
                                            IdPadre = nodec.IdNode
                                        Else
                                            cQuery = "select CA.IDCATEGORIA, CA.DESCR, CA.IDCATEGORIA_PADRE, I.DATA_AGG from categoria_articoli CA, IMMAGINE_CATEGORIA_ARTICOLI I where CA.idstato_riga = 0 and CA.idcategoria_padre = :pIDCATEGORIA_PADRE " & cAlphaQuery & " AND CA.IDCATEGORIA = I.IDCATEGORIA(+) order by CA.descr"
                                            rs = Connection.ExecuteQuery(cQuery, New clsParameters(":pIDCATEGORIA_PADRE", IdPadre))
                                        End If

                                    Else
                                        nodecC = New clsNodeTreeViewItem(rs.Fields("idcategoria").Value, rs.Fields("descr").Value.ToString, rs.Fields("Idcategoria_padre").Value)
                                        nodecC.TypeOfItem = clsNodeTreeViewItem.DefTypeOfItem.Categoria
                                        nodecC.Categoria = New clsCategoriaTumbNail(rs.Fields("idcategoria").Value, rs.Fields("idcategoria_padre").Value, rs.Fields("descr").Value.ToString)
                                        If Not rs.Fields("DATA_AGG").IsNull Then
                                            nodec.Categoria.ImageDataAgg = rs.Fields("DATA_AGG").Value
                                        End If
                                        nodecC.ImageKey = "I0"
                                        nodecC.SelectedImageKey = nodecC.ImageKey
                                        nodec.Nodes.Add(nodecC)

                                        cQuery = "select CA.IDCATEGORIA, CA.DESCR, CA.IDCATEGORIA_PADRE, I.DATA_AGG from categoria_articoli CA, IMMAGINE_CATEGORIA_ARTICOLI I where CA.idstato_riga = 0 and CA.idcategoria_padre = :pIDCATEGORIA_PADRE " & cAlphaQuery & " AND CA.IDCATEGORIA = I.IDCATEGORIA(+) order by CA.descr"
                                        rs = Connection.ExecuteQuery(cQuery, New clsParameters(":pIDCATEGORIA_PADRE", nodecC.IdNode))

                                        If Not rs.EOF Then
                                            IdPadre = nodecC.IdNode
                                            nodec = nodecC
                                        Else
                                            cQuery = "select CA.IDCATEGORIA, CA.DESCR, CA.IDCATEGORIA_PADRE, I.DATA_AGG from categoria_articoli CA, IMMAGINE_CATEGORIA_ARTICOLI I where CA.idstato_riga = 0 and CA.idcategoria_padre = :pIDCATEGORIA_PADRE " & cAlphaQuery & " AND CA.IDCATEGORIA = I.IDCATEGORIA(+) order by CA.descr"
                                            rs = Connection.ExecuteQuery(cQuery, New clsParameters(":pIDCATEGORIA_PADRE", IdPadre))
                                        End If
                                    End If
                                Else
                                    ' This row is already in the tree, so the cursor advances.
                                    ' When the current parent's rows run out below the root,
                                    ' IdPadre moves to that parent's own parent, nodec follows it
                                    ' when that id is not 0, and that level is re-queried. At the
                                    ' root, EOF simply ends the loop.
                                    rs.MoveNext()
                                    If rs.EOF AndAlso IdPadre > 0 Then
                                        IdPadre = nodec.IdParent
                                        If IdPadre > 0 Then
                                            nodec = TreeViewCategorie.GetNode(IdPadre, Nothing)
                                        End If
                                        cQuery = "select CA.IDCATEGORIA, CA.DESCR, CA.IDCATEGORIA_PADRE, I.DATA_AGG from categoria_articoli CA, IMMAGINE_CATEGORIA_ARTICOLI I where CA.idstato_riga = 0 and CA.idcategoria_padre = :pIDCATEGORIA_PADRE " & cAlphaQuery & " AND CA.IDCATEGORIA = I.IDCATEGORIA(+) order by CA.descr"
                                        rs = Connection.ExecuteQuery(cQuery, New clsParameters(":pIDCATEGORIA_PADRE", IdPadre))
                                    End If
                                End If
                            Loop
                            If rs IsNot Nothing Then rs.Close()


                        Else

                            ' Same depth-first build, but against the in-memory table from
                            ' InitDataTableCategorie. ExtractDataTableCategorie selects the rows
                            ' for each parent, and indexCategorie plays the part of the record
                            ' cursor. With a letter, the first extraction passes -1 as the parent
                            ' together with cAlpha.
                            Dim categoriesDataTable As DataTable = InitDataTableCategorie()
                            Dim categorieCurrent As DataTable = Nothing

                            Dim startedLoopNodesDataTable As DateTime = DateTime.Now

                            If cAlpha.Trim() <> "" Then
                                categorieCurrent = ExtractDataTableCategorie(categoriesDataTable, -1, cAlpha)
                            Else
                                categorieCurrent = ExtractDataTableCategorie(categoriesDataTable, IdPadre, cAlpha)
                            End If

                            Dim indexCategorie As Long = 0

                            Do While (categorieCurrent IsNot Nothing AndAlso indexCategorie < categorieCurrent.Rows.Count)

                                If Not TreeViewCategorie.ContainsNode(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA"), Nothing) Then

                                    If IdPadre = 0 Then

                                        nodec = New clsNodeTreeViewItem(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA"), CStr(categorieCurrent.Rows(indexCategorie)("DESCR")), CLng(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA_PADRE")))
                                        nodec.TypeOfItem = clsNodeTreeViewItem.DefTypeOfItem.Categoria
                                        nodec.Categoria = New clsCategoriaTumbNail(CLng(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA")), CLng(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA_PADRE")), CStr(categorieCurrent.Rows(indexCategorie)("DESCR")))
                                        ' A non-zero IDCATEGORIA_IMAGE is taken to mean the
                                        ' category has an image row, so that row's update stamp is
                                        ' copied to the thumbnail. The stamp is later passed to
                                        ' the image lookup.
                                        If categorieCurrent.Rows(indexCategorie)("IDCATEGORIA_IMAGE") <> 0 Then
                                            nodec.Categoria.ImageDataAgg = categorieCurrent.Rows(indexCategorie)("IMAGE_DATA_AGG")
                                        End If
                                        nodec.ImageKey = "I0"
                                        nodec.SelectedImageKey = nodec.ImageKey
                                        TreeViewCategorie.Nodes.Add(nodec)

                                        ' The index is reset before every new extraction because
                                        ' each extracted table is scanned from its first row. Rows
                                        ' already in the tree are passed over by the ContainsNode
                                        ' check.
                                        indexCategorie = 0

                                        categorieCurrent = ExtractDataTableCategorie(categoriesDataTable, nodec.IdNode, cAlpha)

                                        If (categorieCurrent IsNot Nothing AndAlso categorieCurrent.Rows.Count > 0 AndAlso indexCategorie < categorieCurrent.Rows.Count) Then
                                            IdPadre = nodec.IdNode
                                        Else
                                            indexCategorie = 0
                                            categorieCurrent = ExtractDataTableCategorie(categoriesDataTable, IdPadre, cAlpha)
                                        End If
                                    Else
                                        nodecC = New clsNodeTreeViewItem(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA"), CStr(categorieCurrent.Rows(indexCategorie)("DESCR")), CLng(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA_PADRE")))
                                        nodecC.TypeOfItem = clsNodeTreeViewItem.DefTypeOfItem.Categoria
                                        nodecC.Categoria = New clsCategoriaTumbNail(CLng(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA")), CLng(categorieCurrent.Rows(indexCategorie)("IDCATEGORIA_PADRE")), CStr(categorieCurrent.Rows(indexCategorie)("DESCR")))
                                        If categorieCurrent.Rows(indexCategorie)("IDCATEGORIA_IMAGE") <> 0 Then
                                            nodecC.Categoria.ImageDataAgg = categorieCurrent.Rows(indexCategorie)("IMAGE_DATA_AGG")
                                        End If
                                        nodecC.ImageKey = "I0"
                                        nodecC.SelectedImageKey = nodecC.ImageKey
                                        nodec.Nodes.Add(nodecC)

                                        indexCategorie = 0

                                        categorieCurrent = ExtractDataTableCategorie(categoriesDataTable, nodecC.IdNode, cAlpha)

                                        If (categorieCurrent IsNot Nothing AndAlso categorieCurrent.Rows.Count > 0 AndAlso indexCategorie < categorieCurrent.Rows.Count) Then
                                            IdPadre = nodecC.IdNode
                                            nodec = nodecC
                                        Else
                                            indexCategorie = 0
                                            categorieCurrent = ExtractDataTableCategorie(categoriesDataTable, IdPadre, cAlpha)
                                        End If

                                    End If
                                Else
                                    ' Stepping past an existing row. When the table for a non-root
                                    ' parent is exhausted, the walk climbs one level exactly as in
                                    ' the query branch and extracts that level again from index 0.
                                    indexCategorie = indexCategorie + 1
                                    If indexCategorie >= categorieCurrent.Rows.Count AndAlso IdPadre > 0 Then
                                        IdPadre = nodec.IdParent
                                        If IdPadre > 0 Then
                                            nodec = TreeViewCategorie.GetNode(IdPadre, Nothing)
                                        End If
                                        indexCategorie = 0
                                        categorieCurrent = ExtractDataTableCategorie(categoriesDataTable, IdPadre, cAlpha)
                                    End If
                                End If

                            Loop

                            tmpSpanCategorieLoop = DateTime.Now - startedLoopNodesDataTable

                        End If

                        tmpSpanCategorieExpanded = DateTime.Now - startedLoreadDataTable

                        startedLoreadDataTable = DateTime.Now

                        ' Second phase: a depth-first walk over the finished tree that creates one
                        ' ListView item per category. Here index is the position among siblings,
                        ' IdPadre is the parent id of the current level (0 at the root), and nodec
                        ' is the node being visited.
                        If TreeViewCategorie.Nodes.Count > 0 Then

                            'aggiunge i nodi della treeview
                            Debug.Print("aggiunge i nodi della treeview")
                            lActive = True
                            Dim index As Integer = 0
                            IdPadre = 0
                            nodec = TreeViewCategorie.Nodes.Item(index)

                            Dim img As Image
                            Dim pos As Long = 0

                            Do While lActive
                                pos = pos + 1
                                ' The item's key "I" plus the id is the same key its image gets
                                ' below, which links list items to images in both image lists.
                                nodecD = New clsNodeListViewItem(nodec.IdNode, nodec.Text, nodec.IdParent, "I" & nodec.IdNode.ToString())
                                nodecD.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Categoria


                                ' Nodes already in the list only move the walk forward. After
                                ' climbing, index is 0, so the parent is found again as already
                                ' listed. The scan over its siblings then restarts at position 1,
                                ' and siblings already visited are skipped the same way.
                                If Not ListViewCategorie.ContainsNode(nodecD.IdNode) Then
                                    If lEsistonoImageCategorie Then
                                        ' The image is fetched per category using the connection,
                                        ' the category id and its ImageDataAgg stamp. This happens
                                        ' only when the earlier count found at least one category
                                        ' image.
                                        nodec.Categoria.Image = clsCategoriaArticolo.GetImageCategoriaStatic(Connection, nodec.Categoria.IdCategoria, nodec.Categoria.ImageDataAgg)
                                    Else
                                        nodec.Categoria.Image = Nothing
                                    End If
                                    nodecD.Categoria = nodec.Categoria
                                    img = nodec.Categoria.Image
                                    ' When there is a picture, it is registered under "I" plus the
                                    ' id in both category image lists, and the list item and tree
                                    ' node both point to it. Without one, the list item uses "I0",
                                    ' and the tree node keeps the "I0" key it got when created.
                                    If img IsNot Nothing Then

                                        'posizione 0 = segnaposto
                                        Debug.Print("rsImgCateg.Fields(""DATA_AGG"").Value <> set add img (Ctype(" & nodec.IdNode & ",long)")
                                        ImageListCategorie.Images.Add("I" & nodec.IdNode.ToString(), img)
                                        ImageListCategorieSmall.Images.Add("I" & nodec.IdNode.ToString(), img)
                                        nodecD.ImageKey = "I" & nodec.IdNode.ToString()
                                        ListViewCategorie.Items.Add(nodecD)
                                        nodec.ImageKey = "I" & nodec.IdNode.ToString()
                                        nodec.SelectedImageKey = nodec.ImageKey
                                    Else
                                        nodecD.ImageKey = "I0"
                                        ListViewCategorie.Items.Add(nodecD)
                                    End If


                                    ' Advance rule: descend to the first child if there is one,
                                    ' otherwise go to the next sibling. At the root, running out
                                    ' of siblings ends the walk.
                                    If IdPadre = 0 Then
                                        If nodec.Nodes.Count > 0 Then
                                            IdPadre = nodec.IdNode
                                            index = 0
                                            nodec = nodec.Nodes(index)
                                        Else
                                            index = index + 1
                                            If index < TreeViewCategorie.Nodes.Count Then
                                                nodec = TreeViewCategorie.Nodes(index)
                                            Else
                                                lActive = False
                                            End If
                                        End If
                                    Else
                                        If nodec.Nodes.Count > 0 Then
                                            IdPadre = nodec.IdNode
                                            index = 0
                                            nodec = nodec.Nodes(index)
                                        Else
                                            index = index + 1
                                            ' Below the root, running out of siblings moves nodec
                                            ' back to the parent and sets IdPadre one level
                                            ' higher, so the walk continues among the parent's
                                            ' siblings.
                                            If index < nodec.Parent.Nodes.Count Then
                                                nodec = nodec.Parent.Nodes(index)
                                            Else
                                                nodec = TreeViewCategorie.GetNode(nodec.IdParent, Nothing)
                                                IdPadre = nodec.IdParent
                                                index = 0
                                            End If
                                        End If
                                    End If
                                Else
                                    index = index + 1
                                    If IdPadre = 0 Then
                                        If index < TreeViewCategorie.Nodes.Count Then
                                            nodec = TreeViewCategorie.Nodes(index)
                                        Else
                                            lActive = False
                                        End If
                                    Else
                                        ' The sibling count comes from the parent looked up by id,
                                        ' and it bounds the index used on nodec.Parent.Nodes.
                                        If index < TreeViewCategorie.GetNode(nodec.IdParent, Nothing).Nodes.Count Then
                                            nodec = nodec.Parent.Nodes(index)
                                        Else
                                            nodec = TreeViewCategorie.GetNode(nodec.IdParent, Nothing)
                                            IdPadre = nodec.IdParent
                                            index = 0
                                        End If
                                    End If
                                End If
                            Loop

                            ' The filled ListView is handed to the alphabet menu. The "all" button
                            ' is shown only when the menu reports at least one letter.
                            ToolStripMenuCategorie.AlphaListView = Me.ListViewCategorie
                            Me.btnAllCategorie.Visible = (ToolStripMenuCategorie.AlphaCount > 0)
                        End If

                        tmpSpanCategorieIcone = DateTime.Now - startedLoreadDataTable

                        ' lLoaded is set only after the connection was open and both phases
                        ' finished without an exception.
                        lLoaded = True
                    End If
                End If
            Catch ex As System.Exception

            End Try
            Me.UseWaitCursor = False

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetTypeViewPOSTAZIONE_CATEGORIE(TypeViewCategorie As DefTypeViewCategorie)
        Return
    End Sub
    ''' <summary>
    ''' Shows the tree and hides the ListView and the alphabet menu. The expand and reduce buttons
    ''' are shown because they only act on the tree. Layout codes stored under
    ''' EDIT_ARTICOLI_LAYOUT_CATEGORIE are 1 tree, 2 list, 3 large icons and 4 small icons. While
    ''' SharedTypeViewFirstTime is True, the layout is applied without being stored.
    ''' </summary>
    Private Sub SetTreeViewCategorie()
        SharedTypeViewCategorie = DefTypeViewCategorie.Tree
        If Not SharedTypeViewFirstTime Then
            clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_ARTICOLI_LAYOUT_CATEGORIE", 1.ToString())
        End If

        Me.ListViewCategorie.Visible = False

        ToolStripMenuCategorie.AlphaVisible = False
        Me.TreeViewCategorie.Visible = True
        Me.TreeViewCategorie.BringToFront()

        Me.btnExpandCategorie.Visible = True
        Me.btnReduceCategorie.Visible = True

        Me.TreeViewCategorie.Refresh()
        Me.ListViewCategorie.Refresh()
        Me.Refresh()
        ' DoEvents lets the visibility changes paint at once. It can also run other queued input
        ' before returning.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' List layout: the ListView in View.List, with the alphabet menu shown and the tree-only
    ''' buttons hidden. It stores code 2 unless SharedTypeViewFirstTime is set.
    ''' </summary>
    Private Sub SetListViewCategorie()
        SharedTypeViewCategorie = DefTypeViewCategorie.List
        If Not SharedTypeViewFirstTime Then
            clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_ARTICOLI_LAYOUT_CATEGORIE", 2.ToString())
        End If

        Me.TreeViewCategorie.Visible = False
        Me.ListViewCategorie.Visible = True
        Me.ListViewCategorie.BringToFront()
        Me.ListViewCategorie.View = System.Windows.Forms.View.List
        ToolStripMenuCategorie.AlphaVisible = True

        Me.btnExpandCategorie.Visible = False
        Me.btnReduceCategorie.Visible = False

        Me.TreeViewCategorie.Refresh()
        Me.ListViewCategorie.Refresh()
        Me.Refresh()
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Large-icon layout, which draws on ImageListCategorie. It stores code 3 unless
    ''' SharedTypeViewFirstTime is set.
    ''' </summary>
    Private Sub SetIconViewCategorie()
        SharedTypeViewCategorie = DefTypeViewCategorie.Icon
        If Not SharedTypeViewFirstTime Then
            clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_ARTICOLI_LAYOUT_CATEGORIE", 3.ToString())
        End If

        Me.TreeViewCategorie.Visible = False
        Me.ListViewCategorie.Visible = True
        Me.ListViewCategorie.BringToFront()
        Me.ListViewCategorie.View = System.Windows.Forms.View.LargeIcon
        ToolStripMenuCategorie.AlphaVisible = True

        Me.btnExpandCategorie.Visible = False
        Me.btnReduceCategorie.Visible = False

        Me.TreeViewCategorie.Refresh()
        Me.ListViewCategorie.Refresh()
        Me.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Small-icon layout, which draws on ImageListCategorieSmall. It stores code 4 unless
    ''' SharedTypeViewFirstTime is set.
    ''' </summary>
    Private Sub SetIconViewSmallCategorie()
        SharedTypeViewCategorie = DefTypeViewCategorie.SmallIcon

        If Not SharedTypeViewFirstTime Then
            clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_ARTICOLI_LAYOUT_CATEGORIE", 4.ToString())
        End If

        Me.TreeViewCategorie.Visible = False
        Me.ListViewCategorie.Visible = True
        Me.ListViewCategorie.BringToFront()
        Me.ListViewCategorie.View = System.Windows.Forms.View.SmallIcon
        ToolStripMenuCategorie.AlphaVisible = True

        Me.btnExpandCategorie.Visible = False
        Me.btnReduceCategorie.Visible = False

        Me.TreeViewCategorie.Refresh()
        Me.ListViewCategorie.Refresh()
        Me.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Records the expanded state in SharedCategorieExpanded. It stores the string "TRUE" under
    ''' EDIT_ARTICOLI_LAYOUT_CAT_EXPAND unless SharedTypeViewFirstTime is set, and shows a wait
    ''' cursor while the whole tree expands.
    ''' </summary>
    Private Sub ExpandAllCategorie()
        SharedCategorieExpanded = True
        If Not SharedTypeViewFirstTime Then
            clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_ARTICOLI_LAYOUT_CAT_EXPAND", "TRUE")
        End If
        Me.UseWaitCursor = True
        Me.TreeViewCategorie.ExpandAll()
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Mirror of ExpandAllCategorie: it collapses every node and stores "FALSE" under the same key.
    ''' </summary>
    Private Sub ReduceAllCategorie()
        SharedCategorieExpanded = False
        If Not SharedTypeViewFirstTime Then
            clsPostazioneProprietaVolatile.SetValore(Connection, "EDIT_ARTICOLI_LAYOUT_CAT_EXPAND", "FALSE")
        End If
        Me.UseWaitCursor = True
        Me.TreeViewCategorie.CollapseAll()
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Each layout button only forwards to the matching Set or Expand/Reduce method, so persistence
    ''' and visibility rules stay in those methods.
    ''' </summary>
    Private Sub btnTreeCategorie_Click(sender As Object, e As EventArgs) Handles btnTreeCategorie.Click
        SetTreeViewCategorie()
    End Sub

    Private Sub btnListCategorie_Click(sender As Object, e As EventArgs) Handles btnListCategorie.Click
        SetListViewCategorie()
    End Sub

    Private Sub btnIconCategorie_Click(sender As Object, e As EventArgs) Handles btnIconCategorie.Click
        SetIconViewCategorie()
    End Sub

    Private Sub btnIconCategorieSmall_Click(sender As Object, e As EventArgs) Handles btnIconCategorieSmall.Click
        SetIconViewSmallCategorie()
    End Sub

    Private Sub btnExpandCategorie_Click(sender As Object, e As EventArgs) Handles btnExpandCategorie.Click
        ExpandAllCategorie()
    End Sub

    Private Sub btnReduceCategorie_Click(sender As Object, e As EventArgs) Handles btnReduceCategorie.Click
        ReduceAllCategorie()
    End Sub

    ''' <summary>
    ''' ResetContenutiWeb runs on every selection change, including when the selection is cleared.
    ''' IdCategoriaSelected changes only when an item is selected, so clearing the selection keeps
    ''' the last id. A failed cast of the selected item is swallowed.
    ''' </summary>
    Private Sub ListViewCategorie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewCategorie.SelectedIndexChanged
        ResetContenutiWeb()
        If ListViewCategorie.SelectedItems.Count > 0 Then
            Try
                Dim nodeC As clsNodeListViewItem = ListViewCategorie.SelectedItems(0)
                Dim IdCat As Long = nodeC.IdNode()

                IdCategoriaSelected = IdCat
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Picture-box drags, file drops and dragged list items get the Copy effect. Any other format
    ''' leaves the effect as it was.
    ''' </summary>
    Private Sub ListViewCategorie_DragEnter(sender As Object, e As DragEventArgs) Handles ListViewCategorie.DragEnter
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If (e.Data.GetDataPresent(GetType(clsPictureBoxToDrag))) Then
            e.Effect = DragDropEffects.Copy
        Else
            If (e.Data.GetDataPresent(GetType(String))) Then
                Try
                    Dim cURL As String = CType(e.Data.GetData(GetType(String)), String)
                    Dim dropUri = New Uri(cURL)
                Catch ex As Exception

                End Try
            Else
                If (e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop)) Then
                    e.Effect = DragDropEffects.Copy
                Else
                    If (e.Data.GetDataPresent(GetType(clsNodeListViewItem))) Then
                        e.Effect = DragDropEffects.Copy
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picture-box drags and list items keep the Copy effect while moving over the list. Other
    ''' formats leave the effect as it was.
    ''' </summary>
    Private Sub ListViewCategorie_DragOver(sender As Object, e As DragEventArgs) Handles ListViewCategorie.DragOver
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If (e.Data.GetDataPresent(GetType(clsPictureBoxToDrag))) Then
            e.Effect = DragDropEffects.Copy
        Else
            If (e.Data.GetDataPresent(GetType(String))) Then
                Try
                    Dim cURL As String = CType(e.Data.GetData(GetType(String)), String)
                    Dim dropUri = New Uri(cURL)
                Catch ex As Exception

                End Try
            Else
                If (e.Data.GetDataPresent(GetType(clsNodeListViewItem))) Then
                    e.Effect = DragDropEffects.Copy
                End If
            End If
        End If
    End Sub


#End Region



End Class
