' Shows the article categories from categoria_articoli as a tree and lets the user pick one, whose
' id the caller reads from IdCategoriaSelected after the dialog returns OK. The constructor stores
' the hidden ids and both flags before LoadCategorie runs, because the tree is built from them.
' Node selection, chkRoot and btnOK all work through IdCategoriaSelected, where -1 means nothing
' chosen, 0 the root and a positive value a category.
Imports mdlBaseClasses
Imports Priradex.Data
Imports ClassiInterfaccia

Public Class frmSelectCategoria
    Inherits frmBase

    ''' <summary>
    ''' Each id in InvalidCategorie hides its whole subtree, because LoadCategorie only reads
    ''' children of nodes it adds. CanSelectRoot shows PanelRoot and lets 0 count as a choice;
    ''' CategorieUsate keeps only categories used by articoli rows with idstato 0.
    ''' </summary>
    Sub New(ByVal Connection As IConnection, Optional ByVal InvalidCategorie As Collection = Nothing, Optional ByVal CanSelectRoot As Boolean = False, Optional ByVal CategorieUsate As Boolean = False)
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oConnection = Connection
        Call aInvalidCategorie.Clear()
        If InvalidCategorie IsNot Nothing Then
            For Each nIDCatInv As Long In InvalidCategorie
                Call AddInvalidIdCategoria(nIDCatInv)
            Next
        End If
        lCanSelectRoot = CanSelectRoot
        lCategorieUsate = CategorieUsate
        PanelRoot.Visible = CanSelectRoot
        Call LoadCategorie()
    End Sub

    ''' <summary>
    ''' Ids are keyed by their string form, the key LoadCategorie looks up. The Contains test skips
    ''' duplicates, since adding an existing key to a Collection raises an error. Ids added after
    ''' construction leave the tree as it is, because LoadCategorie runs only from the constructor.
    ''' </summary>
    Public Sub AddInvalidIdCategoria(ByVal IdCategoria As Long)
        If Not aInvalidCategorie.Contains(IdCategoria.ToString) Then
            Call aInvalidCategorie.Add(IdCategoria, IdCategoria.ToString)
        End If
    End Sub

    Private oConnection As IConnection
    Private ReadOnly Property Connection() As IConnection
        Get
            Return oConnection
        End Get
    End Property

    ''' <summary>
    ''' Builds the tree depth first with one recordset at a time instead of recursion: nID is the
    ''' parent id of the level being read (0 for the top) and oNodeParent its node. After adding a
    ''' node the code queries its children and descends if there are any; otherwise it re-reads the
    ''' current level from its first row. oCollCat remembers the ids already handled, so those rows
    ''' are skipped, and when a level runs out the code climbs one level.
    ''' </summary>
    Private Sub LoadCategorie()
        Me.UseWaitCursor = True
        ' With lCanSelectRoot set, this 0 lets btnOK_Click accept the root before any node is
        ' picked.
        Me.IdCategoriaSelected = 0
        Call TreeViewCategorie.Nodes.Clear()
        Call ImageListCategorie.Images.Clear()
        Try
            If Not Connection Is Nothing Then
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If
                If Connection.State = ConnectionState.Open Then
                    Dim sQuery As String = ""
                    Dim oRec As IRecordSet
                    Dim nID As Long = 0
                    Dim oNodeParent As clsNodeTreeViewItem = Nothing
                    Call ImageListCategorie.Images.Add("I0", My.Resources.whitepage.ToBitmap)
                    Call ImageListCategorie.Images.Add("I0", My.Resources.package.ToBitmap)
                    ' Top-level categories have parent id 0.
                    sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & nID.ToString & " order by descr"
                    If lCategorieUsate Then
                        sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & nID.ToString & " and exists (select null from articoli where idstato = 0 and idcategoria = categoria_Articoli.idcategoria) order by descr"
                    End If
                    oRec = Connection.ExecuteQuery(sQuery)
                    Dim oNodeTreeViewItem As clsNodeTreeViewItem
                    Dim oCollCat As New Collection
                    While Not oRec.EOF
                        ' An id goes into oCollCat even when it is in aInvalidCategorie, so on the
                        ' next pass that row falls into the MoveNext branch and neither it nor its
                        ' children are added.
                        If Not TreeViewCategorie.ContainsNode(CLng(oRec.Fields("idcategoria").Value), Nothing) And Not oCollCat.Contains(oRec.Fields("idcategoria").Value.ToString) Then
                            Call oCollCat.Add(oRec.Fields("idcategoria").Value.ToString, oRec.Fields("idcategoria").Value.ToString)
                            ' nID is 0 only while the top level is read; its nodes go straight
                            ' into the tree's root collection.
                            If nID = 0 Then
                                If Not aInvalidCategorie.Contains(oRec.Fields("idcategoria").Value.ToString) Then
                                    oNodeParent = New clsNodeTreeViewItem(CLng(oRec.Fields("idcategoria").Value), oRec.Fields("descr").Value.ToString, CLng(oRec.Fields("Idcategoria_padre").Value))
                                    oNodeParent.Categoria = New clsCategoriaTumbNail(CLng(oRec.Fields("idcategoria").Value), CLng(oRec.Fields("idcategoria_padre").Value), oRec.Fields("descr").Value.ToString)
                                    oNodeParent.ImageKey = "I0"
                                    oNodeParent.SelectedImageKey = oNodeParent.ImageKey
                                    Call TreeViewCategorie.Nodes.Add(oNodeParent)
                                    sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & oNodeParent.IdNode.ToString & " order by descr"
                                    If lCategorieUsate Then
                                        sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & oNodeParent.IdNode.ToString & " and exists (select null from articoli where idstato = 0 and idcategoria = categoria_Articoli.idcategoria) order by descr"
                                    End If
                                    oRec = Connection.ExecuteQuery(sQuery)
                                    ' Example: top category 5 with children 7 and 9 sets nID to 5,
                                    ' so 7 and 9 are read next; without children the top level is
                                    ' queried again and the rows up to 5 are skipped through
                                    ' oCollCat.
                                    If Not oRec.EOF Then
                                        nID = oNodeParent.IdNode
                                    Else
                                        sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & nID.ToString & " order by descr"
                                        If lCategorieUsate Then
                                            sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & nID.ToString & " and exists (select null from articoli where idstato = 0 and idcategoria = categoria_Articoli.idcategoria) order by descr"
                                        End If
                                        oRec = Connection.ExecuteQuery(sQuery)
                                    End If
                                End If
                            Else
                                If Not aInvalidCategorie.Contains(oRec.Fields("idcategoria").Value.ToString) Then
                                    oNodeTreeViewItem = New clsNodeTreeViewItem(CLng(oRec.Fields("idcategoria").Value), oRec.Fields("descr").Value.ToString, CLng(oRec.Fields("Idcategoria_padre").Value))
                                    oNodeTreeViewItem.Categoria = New clsCategoriaTumbNail(CLng(oRec.Fields("idcategoria").Value), CLng(oRec.Fields("idcategoria_padre").Value), oRec.Fields("descr").Value.ToString)
                                    oNodeTreeViewItem.ImageKey = "I0"
                                    oNodeTreeViewItem.SelectedImageKey = oNodeTreeViewItem.ImageKey
                                    ' oNodeParent is the node whose id is nID, set on the way down
                                    ' or when climbing back.
                                    oNodeParent.Nodes.Add(oNodeTreeViewItem)
                                    sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & oNodeTreeViewItem.IdNode.ToString & " order by descr"
                                    If lCategorieUsate Then
                                        sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & oNodeTreeViewItem.IdNode.ToString & " and exists (select null from articoli where idstato = 0 and idcategoria = categoria_Articoli.idcategoria) order by descr"
                                    End If
                                    oRec = Connection.ExecuteQuery(sQuery)
                                    If Not oRec.EOF Then
                                        nID = oNodeTreeViewItem.IdNode
                                        oNodeParent = oNodeTreeViewItem
                                    Else
                                        sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & nID.ToString & " order by descr"
                                        If lCategorieUsate Then
                                            sQuery = "select * from categoria_articoli where idcategoria_padre = " & nID.ToString & " and exists (select null from articoli where idstato = 0 and idcategoria = categoria_Articoli.idcategoria) order by descr"
                                        End If
                                        oRec = Connection.ExecuteQuery(sQuery)
                                    End If
                                End If
                            End If
                        Else
                            ' Reached for a row already handled; once the last row of a level is
                            ' passed the code moves up, and at the top level (nID 0) the loop
                            ' ends.
                            Call oRec.MoveNext()
                            If oRec.EOF AndAlso nID > 0 Then
                                ' Example: after the last child of 7, whose parent is 5, nID
                                ' becomes 5 and 5's children are read again. When the parent id is
                                ' 0 oNodeParent is left unchanged, since top-level nodes are added
                                ' without it.
                                nID = oNodeParent.IdParent
                                If nID > 0 Then
                                    oNodeParent = TreeViewCategorie.GetNode(nID, Nothing)
                                End If
                                sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & nID.ToString & " order by descr"
                                If lCategorieUsate Then
                                    sQuery = "select IDCATEGORIA, DESCR, IDCATEGORIA_PADRE from categoria_articoli where idcategoria_padre = " & nID.ToString & " and exists (select null from articoli where idstato = 0 and idcategoria = categoria_Articoli.idcategoria) order by descr"
                                End If
                                oRec = Connection.ExecuteQuery(sQuery)
                            End If
                        End If
                    End While
                    Call oRec.Close()
                End If
            End If
        Catch ex As Exception
            ' Errors from the connection or the queries are shown here and not raised to the
            ' caller.
            Call BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        End Try
        ' Reached even after an exception, which is reported above. In that case the tree keeps
        ' whatever nodes were added so far.
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' 0 counts as a choice only when lCanSelectRoot is True.
    ''' </summary>
    Dim nIdcategoria As Long = -1
    Public Property IdCategoriaSelected As Long
        Get
            Return nIdcategoria
        End Get
        Set(value As Long)
            nIdcategoria = value
        End Set
    End Property
    Dim aInvalidCategorie As New Collection
    Dim lCanSelectRoot As Boolean = False
    Dim lCategorieUsate As Boolean = False

    ''' <summary>
    ''' The id comes from the selected node's Categoria, not from the event args, which lets
    ''' chkRoot_CheckedChanged call this with Nothing. chkRoot is disabled while it is unchecked so
    ''' its handler ignores that change. A failure, such as a node that is not a
    ''' clsNodeTreeViewItem, is swallowed and keeps the previous id.
    ''' </summary>
    Private Sub TreeViewCategorie_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeViewCategorie.AfterSelect
        Dim oThreeViewItem As clsNodeTreeViewItem
        If TreeViewCategorie.SelectedNode IsNot Nothing Then
            Try
                oThreeViewItem = CType(TreeViewCategorie.SelectedNode, clsNodeTreeViewItem)
                Me.IdCategoriaSelected = oThreeViewItem.Categoria.IdCategoria
                chkRoot.Enabled = False
                chkRoot.Checked = False
                chkRoot.Enabled = True
                If lCanSelectRoot Then
                    btnOK.Enabled = (Me.IdCategoriaSelected >= 0)
                Else
                    btnOK.Enabled = (Me.IdCategoriaSelected > 0)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a modal dialog; the test repeats the rule that enables btnOK.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Me.IdCategoriaSelected > 0 OrElse (lCanSelectRoot AndAlso Me.IdCategoriaSelected = 0) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Call BoxMsgBox.Message("Selezionare una categoria.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End If
    End Sub

    Private Sub chkRoot_CheckedChanged(sender As Object, e As EventArgs) Handles chkRoot.CheckedChanged
        ' Only a user check that happens while the box is enabled selects the root. Unchecking
        ' goes back to the node selected in the tree, if any.
        If chkRoot.Enabled AndAlso chkRoot.Checked Then
            nIdcategoria = 0
            btnOK.Enabled = True
        ElseIf chkRoot.Enabled Then
            nIdcategoria = -1
            btnOK.Enabled = False
            ' When no node is selected the id stays -1 and btnOK stays disabled.
            Call TreeViewCategorie_AfterSelect(TreeViewCategorie, Nothing)
        End If
    End Sub

End Class
