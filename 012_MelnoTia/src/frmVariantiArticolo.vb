' Edits the variant list of one article, or of the article's category, shown as icons in lstMINUS.
' The caller assigns CategoriaLinked and ArticoloLink. Assigning ArticoloLink loads the variants,
' and the article's ModVariantiEdit flag decides whether they come from the article's own list or
' the category's. Articles dragged from UsrListaArticoli pass CaptureDragEnter, then
' CaptureDragDrop and CanInsertVariante, and are added both to lstMINUS and to whichever
' collection chkCategoria selects. Clicking either check box saves the mode at once, while the
' variant lists are saved only by btnEXIT. Item pictures share ImageListArticoli, keyed "I" plus
' the article id, with "I0" as the fallback picture.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.mdlBaseClasses
Public Class frmVariantiArticolo
    Inherits ClassiInterfaccia.frmBase

#Region "Declare"

    ''' <summary>
    ''' Connection received in the constructor and used for every query, article load and save done
    ''' by the form.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    Private oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
    Private oCategoria As clsCategoriaArticolo = Nothing
    ''' <summary>
    ''' Set in the constructor and cleared by the first Activated event, so the list view setup
    ''' there runs only once.
    ''' </summary>
    Private lFirstActivation As Boolean = False
    ''' <summary>
    ''' Read from PROPRIETA_GENERALI at construction; when False, chkCategoria is left disabled
    ''' after an article is loaded or after switching to per-article mode.
    ''' </summary>
    Private lCanEditVariantiPerCategoria As Boolean = True

    Private Class clsLayoutengineItems
        Inherits System.Windows.Forms.Layout.LayoutEngine

    End Class
    ''' <summary>
    ''' ListView whose LayoutEngine property returns an instance of clsLayoutengineItems, a subclass
    ''' that adds nothing to the base LayoutEngine.
    ''' </summary>
    Public Class lstViewItemsVarinati
        Inherits System.Windows.Forms.ListView

        ''' <summary>
        ''' Created by the field initializer; the getter below also covers reads that happen before
        ''' this initializer has run.
        ''' </summary>
        Private oEngine As New clsLayoutengineItems

        Public Overrides ReadOnly Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
            Get
                ' Mono's ListView constructor asks for the engine before the field is set.
                If oEngine Is Nothing Then oEngine = New clsLayoutengineItems
                Return oEngine
            End Get

        End Property

    End Class
#End Region

#Region "Init"
    Public Sub New(ByVal Connection As Priradex.Data.IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        oConnection = Connection
        ' The article list must be initialised with the connection before its IdArticoloChanged
        ' event is hooked below.
        UsrListaArticoli.InitListaArticoli(oConnection)
        AddHandler UsrListaArticoli.IdArticoloChanged, AddressOf Me.CaptureArticoloSelected
        lstMINUS.Clear()
        ImageListArticoli.Images.Clear()
        ' "I0" is the fallback picture key used for every variant whose article has no image.
        ImageListArticoli.Images.Add("I0", My.Resources.send_box_128_hot)
        lFirstActivation = True

        ' Must run after oConnection is assigned, because it queries the database.
        InitCanEditVariantiPerCategoria()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
    End Sub
    Private Sub InitCanEditVariantiPerCategoria()
        ' Defaults to True, so a failed query caught below leaves category editing allowed.
        lCanEditVariantiPerCategoria = True

        Try

            Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA='FLG_EDT_VARIANTI_CATEGORIA'")

            ' Only a row whose VALORE is exactly "DISABILITATO" turns editing off; a missing row,
            ' a null value or any other text keeps it on.
            If oRs.EOF Then
                lCanEditVariantiPerCategoria = True
            ElseIf oRs.Fields("VALORE").IsNull Then
                lCanEditVariantiPerCategoria = True
            ElseIf oRs.Fields("VALORE").Value.ToString = "DISABILITATO" Then
                lCanEditVariantiPerCategoria = False
            Else
                lCanEditVariantiPerCategoria = True
            End If
        Catch ex As Exception

        End Try


    End Sub
#End Region


#Region "Properties"


    ''' <summary>
    ''' The chkCategoria state decides which collection drops, deletions and the save on exit act
    ''' on.
    ''' </summary>
    Private ReadOnly Property IsLinkedToCategoria() As Boolean

        Get
            Return chkCategoria.Checked
        End Get
    End Property
    Public Property ArticoloLink() As clsArticolo

        Get
            Return Me.oArticolo
        End Get

        Set(ByVal Value As clsArticolo)

            Me.oArticolo = Value
            ' The caption is reset on every assignment and replaced with the article description
            ' only when a non-null article is given.
            chkArticolo.Text = "Per Articolo"

            If Not oArticolo Is Nothing Then
                Dim oNodeListViewArt As clsNodeListViewItem
                Dim oArt As clsArticolo

                ' Clearing the images with the items keeps pictures of a previously linked article
                ' from piling up; "I0" has to be added again afterwards because the clear removed
                ' it.
                lstMINUS.Items.Clear()
                ImageListArticoli.Images.Clear()
                ImageListArticoli.Images.Add("I0", My.Resources.send_box_128_hot)
                ' Both check boxes stay disabled while loading and are re-enabled at the end, with
                ' the category box gated by lCanEditVariantiPerCategoria.
                chkArticolo.Enabled = False
                chkArticolo.Text = "solo per: " & oArticolo.Descr
                chkCategoria.Enabled = False
                ' Variants are loaded before reading either VariantiArticolo or VariantiCategoria
                ' below.
                Me.oArticolo.LoadVarianti()

                ' ModVariantiEdit True means the article keeps its own variant list; otherwise the
                ' list shown is the category's and the category box is checked.
                If oArticolo.ModVariantiEdit Then
                    chkArticolo.Checked = True
                    chkCategoria.Checked = False

                    For Each oVariante As clsVarianteArticolo In oArticolo.VariantiArticolo
                        ' Each variant's full article is loaded from the database only to obtain
                        ' its image.
                        oArt = New clsArticolo(oVariante.IdArticolo, oConnection)

                        If oArt.Image Is Nothing Then
                            oNodeListViewArt = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I0")
                        Else

                            ' The picture is added once per id under key "I" plus id, e.g. article
                            ' 42 gets "I42"; later variants with the same id reuse it.
                            If Not ImageListArticoli.Images.ContainsKey("I" & oVariante.IdArticolo.ToString) Then
                                ImageListArticoli.Images.Add("I" & oVariante.IdArticolo.ToString, oArt.Image)
                            End If
                            oNodeListViewArt = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I" & oVariante.IdArticolo.ToString)
                        End If
                        oNodeListViewArt.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo
                        oNodeListViewArt.Articolo = New clsArticoloTumbNail(oArt)
                        lstMINUS.Items.Add(oNodeListViewArt)
                    Next
                Else
                    chkArticolo.Checked = False
                    chkCategoria.Checked = True

                    ' Same building steps as the article branch, but reading the category variants
                    ' exposed by the article.
                    For Each oVariante As clsVarianteArticolo In oArticolo.VariantiCategoria
                        oArt = New clsArticolo(oVariante.IdArticolo, oConnection)

                        If oArt.Image Is Nothing Then
                            oNodeListViewArt = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I0")
                        Else

                            If Not ImageListArticoli.Images.ContainsKey("I" & oVariante.IdArticolo.ToString) Then
                                ImageListArticoli.Images.Add("I" & oVariante.IdArticolo.ToString, oArt.Image)
                            End If
                            oNodeListViewArt = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I" & oVariante.IdArticolo.ToString)
                        End If
                        oNodeListViewArt.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo
                        oNodeListViewArt.Articolo = New clsArticoloTumbNail(oArt)
                        lstMINUS.Items.Add(oNodeListViewArt)
                    Next
                End If
                chkArticolo.Enabled = True
                chkCategoria.Enabled = Me.lCanEditVariantiPerCategoria

            Else
                ' With no article, only the article box is reset; chkCategoria keeps whatever
                ' state it had.
                chkArticolo.Checked = False
                chkArticolo.Enabled = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Appends category variants to lstMINUS without clearing it or the image list first, so
    ''' calling it twice shows each variant twice.
    ''' </summary>
    Public Sub LoadVariantiCategoria()
        If Not oCategoria Is Nothing Then
            Dim oNodeListViewArt As clsNodeListViewItem
            Dim oArt As clsArticolo
            For Each oVariante As clsVarianteArticolo In oCategoria.Varianti
                oArt = New clsArticolo(oVariante.IdArticolo, oConnection)

                If oArt.Image Is Nothing Then
                    oNodeListViewArt = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I0")
                Else

                    If Not ImageListArticoli.Images.ContainsKey("I" & oVariante.IdArticolo.ToString) Then
                        ImageListArticoli.Images.Add("I" & oVariante.IdArticolo.ToString, oArt.Image)
                    End If
                    oNodeListViewArt = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I" & oVariante.IdArticolo.ToString)
                End If
                oNodeListViewArt.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo
                oNodeListViewArt.Articolo = New clsArticoloTumbNail(oArt)
                lstMINUS.Items.Add(oNodeListViewArt)
            Next
        End If
    End Sub
    Public Property CategoriaLinked() As clsCategoriaArticolo
        Get
            Return Me.oCategoria
        End Get
        Set(ByVal Value As clsCategoriaArticolo)
            Me.oCategoria = Value
            chkCategoria.Text = "Per Categoria"
            If Not oCategoria Is Nothing Then
                ' When an article is already linked, this unchecks the category box, so the mode
                ' shown depends on which of the two properties is assigned last.
                chkCategoria.Checked = oArticolo Is Nothing
                chkCategoria.Text = "Per Categoria: " & oCategoria.Descr
            End If

        End Set

    End Property

    Private Sub CaptureArticoloSelected(ByVal IdArticolo As Long)

        Dim lArticolo As Long = IdArticolo

        lArticolo = UsrListaArticoli.IdCategoriaSelected

    End Sub

#End Region

#Region "Draging and Dropping"

#Region "Categorie"
    Private Sub btnEXIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEXIT.Click

        ' Which object is saved follows the check box state, not which collection was last edited.
        If IsLinkedToCategoria Then
            If Not CategoriaLinked Is Nothing Then
                ' A wait message is shown only around the category save, which passes no
                ' connection; the article save passes oConnection.
                Dim oFrmWait As New ClassiInterfaccia.frmWaitMessage
                oFrmWait.Show()
                CategoriaLinked.SaveVarianti()
                oFrmWait.Close()
                oFrmWait.Dispose()
            End If
        Else
            If Not ArticoloLink Is Nothing Then
                ArticoloLink.SaveVarianti(oConnection)
            End If
        End If

        ' The form closes itself after saving, so btnEXIT is the only path here that persists
        ' added or removed variants.
        Me.Close()
        Me.Dispose()
    End Sub
    Private Sub chkCategoria_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCategoria.Click
        ' The handler flips Checked itself, and acts only while the box is enabled.
        If chkCategoria.Enabled Then
            chkCategoria.Checked = Not chkCategoria.Checked

            If chkCategoria.Checked Then
                ' The article box is disabled while it is unchecked and then re-enabled.
                chkArticolo.Enabled = False
                chkArticolo.Checked = False
                chkArticolo.Enabled = True

                ' Moving to per-category mode empties and saves the article's own variants and
                ' clears ModVariantiEdit before anything is reloaded.
                If Not ArticoloLink Is Nothing Then
                    ArticoloLink.VariantiArticolo.Clear()
                    ArticoloLink.SaveVarianti()
                    ArticoloLink.ModVariantiEdit = False
                    ArticoloLink.SaveModVariantiEditArticolo()
                    ' Assigning the property to itself reruns its setter, which rebuilds lstMINUS
                    ' from the category variants because ModVariantiEdit is now False.
                    ArticoloLink = ArticoloLink
                End If
            End If
        End If
    End Sub

    Private Sub chkArticolo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkArticolo.Click
        ' Requires a linked article; the article's own list is emptied before either branch, so
        ' switching back discards what it held.
        If chkArticolo.Enabled AndAlso Not ArticoloLink Is Nothing Then
            chkArticolo.Checked = Not chkArticolo.Checked
            ArticoloLink.VariantiArticolo.Clear()

            If chkArticolo.Checked Then
                chkCategoria.Enabled = False
                chkCategoria.Checked = False
                chkCategoria.Enabled = lCanEditVariantiPerCategoria

                ' Switching to per-article mode seeds the article list with a copy of every
                ' category variant, keyed by id text; CategoriaLinked must be set here.
                For Each oVariante As clsVarianteArticolo In CategoriaLinked.Varianti
                    ArticoloLink.VariantiArticolo.Add(New clsVarianteArticolo(oVariante.IdArticolo, oVariante.Descr), oVariante.IdArticolo.ToString)
                Next
                ArticoloLink.ModVariantiEdit = True
                ' Only the mode flag is saved now; the copied variants are saved by btnEXIT.
                ArticoloLink.SaveModVariantiEditArticolo(oConnection)
            Else
                ArticoloLink.ModVariantiEdit = False
                ArticoloLink.SaveModVariantiEditArticolo(oConnection)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the drag carries a clsNodeListViewItem of type Articolo; any
    ''' exception while reading the data yields False.
    ''' </summary>
    Private Function CaptureDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) As Boolean
        CaptureDragEnter = False

        Try
            If e.Data.GetDataPresent(GetType(clsNodeListViewItem)) Then
                Dim oItemDrag As clsNodeListViewItem = e.Data.GetData(GetType(clsNodeListViewItem))

                If oItemDrag.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo Then
                    CaptureDragEnter = True
                End If
            End If

        Catch ex As Exception

        End Try

    End Function

    Private Sub CaptureDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal Mode As Integer)
        Dim oItem As clsNodeListViewItem = Nothing
        Try
            If e.Data.GetDataPresent(GetType(clsNodeListViewItem)) Then

                Dim cnt As New Collection
                ' When more than one article is selected in UsrListaArticoli, all of the selection
                ' is inserted and the dragged payload is ignored; otherwise only the dragged node
                ' is used.
                If UsrListaArticoli.ArticoliSelected.Count > 1 Then
                    For Each oItem In UsrListaArticoli.ArticoliSelected
                        cnt.Add(oItem)
                    Next

                Else

                    oItem = e.Data.GetData(GetType(clsNodeListViewItem))
                    cnt.Add(oItem)
                End If

                For Each oItem In cnt

                    ' CanInsertVariante shows its own message for each rejected item, so a
                    ' multiple drop can raise several boxes.
                    If oItem.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo AndAlso CanInsertVariante(oItem.Articolo.IdArticolo) Then
                        Dim oArt As New clsArticolo(oItem.Articolo.IdArticolo, oConnection)
                        Dim oVariante As clsVarianteArticolo

                        If IsLinkedToCategoria Then
                            ' Duplicates are detected by the id text key, the same key used by Add
                            ' below.
                            If Not CategoriaLinked.Varianti.Contains(oArt.IdArticolo.ToString) Then
                                oVariante = New clsVarianteArticolo(oArt)
                                oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.NonDefinito
                                Dim oNode As clsNodeListViewItem = Nothing
                                If oArt.Image Is Nothing Then
                                    oNode = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I0")
                                Else
                                    If Not ImageListArticoli.Images.ContainsKey("I" & oVariante.IdArticolo.ToString) Then
                                        ImageListArticoli.Images.Add("I" & oVariante.IdArticolo.ToString, oArt.Image)
                                    End If
                                    oNode = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I" & oVariante.IdArticolo.ToString)

                                End If

                                oNode.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo
                                ' The thumbnail is built from the variant's id and description,
                                ' with both text fields set to the description.
                                oNode.Articolo = New clsArticoloTumbNail(oVariante.IdArticolo, _
                                                                                oVariante.Descr, _
                                                                                oVariante.Descr, _
                                                                                String.Empty, String.Empty, True, Decimal.Zero)
                                lstMINUS.Items.Add(oNode)


                                ' The in-memory collection changes here, but nothing is written to
                                ' the database until btnEXIT.
                                CategoriaLinked.Varianti.Add(oVariante, oVariante.IdArticolo.ToString)
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message("Variante precedentemente aggiunta alla categoria " & _
                                                                    Me.CategoriaLinked.Descr & _
                                                                    ".", _
                                                                        MsgBoxStyle.Information, _
                                                                        ContentAlignment.MiddleCenter)
                            End If

                        Else

                            ' Same steps as the category branch, applied to the article's own
                            ' variant list.
                            If Not Me.ArticoloLink.VariantiArticolo.Contains(oArt.IdArticolo.ToString) Then
                                oVariante = New clsVarianteArticolo(oArt)
                                oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.NonDefinito
                                Dim oNode As clsNodeListViewItem = Nothing

                                If oArt.Image Is Nothing Then
                                    oNode = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I0")
                                Else
                                    If Not ImageListArticoli.Images.ContainsKey("I" & oVariante.IdArticolo.ToString) Then
                                        ImageListArticoli.Images.Add("I" & oVariante.IdArticolo.ToString, oArt.Image)
                                    End If

                                    oNode = New clsNodeListViewItem(CLng(oVariante.IdArticolo.ToString), oVariante.Descr, Nothing, "I" & oVariante.IdArticolo.ToString)

                                End If
                                oNode.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo
                                oNode.Articolo = New clsArticoloTumbNail(oVariante.IdArticolo, _
                                                                                oVariante.Descr, _
                                                                                oVariante.Descr, _
                                                                                String.Empty, String.Empty, True, Decimal.Zero)
                                lstMINUS.Items.Add(oNode)

                                Me.ArticoloLink.VariantiArticolo.Add(oVariante, oVariante.IdArticolo.ToString)
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message("Variante precedentemente aggiunta all'articolo " & _
                                                                    Me.ArticoloLink.Descr & _
                                                                    ".", _
                                                                        MsgBoxStyle.Information, _
                                                                        ContentAlignment.MiddleCenter)
                            End If

                        End If
                    End If
                Next

            End If

        Catch ex As Exception
            ' Items handled before an exception stay added to the list and to the collection.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, _
                                                MsgBoxStyle.Critical, _
                                                ContentAlignment.MiddleCenter)
        End Try
    End Sub
    Private Sub lstPLUS_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If CaptureDragEnter(sender, e) Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub
    ''' <summary>
    ''' Copy is offered only for article nodes; other data leaves the effect unchanged.
    ''' </summary>
    Private Sub lstMINUS_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstMINUS.DragEnter

        If CaptureDragEnter(sender, e) Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub
    Private Sub lstMINUS_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstMINUS.DragDrop
        ' All drops on lstMINUS go through CaptureDragDrop.
        CaptureDragDrop(sender, e, 0)
    End Sub
    Private Sub btnMINUSdelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMINUSdelete.Click
        If Me.lstMINUS.SelectedItems.Count > 0 Then

            ' A selected item is removed from the list only if its id key exists in the collection
            ' of the current mode.
            For Each oItem As clsNodeListViewItem In lstMINUS.SelectedItems
                If IsLinkedToCategoria Then
                    If Me.CategoriaLinked.Varianti.Contains(oItem.Articolo.IdArticolo.ToString) Then

                        CategoriaLinked.Varianti.Remove(oItem.Articolo.IdArticolo.ToString)
                        lstMINUS.Items.Remove(oItem)
                    End If
                Else
                    If ArticoloLink.VariantiArticolo.Contains(oItem.Articolo.IdArticolo.ToString) Then

                        ArticoloLink.VariantiArticolo.Remove(oItem.Articolo.IdArticolo.ToString)
                        lstMINUS.Items.Remove(oItem)
                    End If
                End If

            Next

        End If
    End Sub

#End Region

#End Region


    Private Function CanInsertVariante(ByVal nIdArticoloVariante As Long) As Boolean

        ' Starts True, so with no article and no category linked every id is accepted.
        CanInsertVariante = True

        Dim sMsg As String = ""

        If Not oArticolo Is Nothing Then
            ' The linked article cannot be a variant of itself.
            CanInsertVariante = oArticolo.IdArticolo <> nIdArticoloVariante
            If Not CanInsertVariante Then
                ClassiInterfaccia.BoxMsgBox.Message("Impossibile inserire come variante lo stesso articolo di cui si stanno inserendo le varianti.", _
                                                                        MsgBoxStyle.Information, _
                                                                        ContentAlignment.MiddleCenter)
                Return False
            End If

        End If

        ' An article that already belongs to the linked category is rejected: e.g. category 5 and
        ' article 12 where article 12 has idcategoria 5 returns a row, EOF is False and the result
        ' is False.
        If Not oCategoria Is Nothing Then
            sMsg = "select "
            sMsg = sMsg & " idarticolo "
            sMsg = sMsg & " from articoli "
            sMsg = sMsg & " where "
            sMsg = sMsg & " idcategoria = " & oCategoria.IdCategoria.ToString
            sMsg = sMsg & " and"
            sMsg = sMsg & " idarticolo = " & nIdArticoloVariante.ToString
            Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sMsg)
            CanInsertVariante = oRs.EOF
            oRs.Close()
            If Not CanInsertVariante Then
                ' The rejection text depends on the current mode, but the check itself is the same
                ' in both modes.
                If IsLinkedToCategoria Then
                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile inserire come variante un articolo legato alla categoria che lo contiene.", _
                                                                                    MsgBoxStyle.Information, _
                                                                                    ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile inserire come variante lo stesso articolo di cui si stanno inserendo le varianti.", _
                                                                            MsgBoxStyle.Information, _
                                                                            ContentAlignment.MiddleCenter)
                End If


            End If

        End If


    End Function
    Private Sub frmVariantiArticolo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lFirstActivation Then
            lFirstActivation = False
            ' The article list's view setup is deferred to the first activation and skipped on
            ' later ones.
            UsrListaArticoli.InitListaArticoliTypeOfView()

        End If
    End Sub
    Private Sub btnModeVariantiVendita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModeVariantiVendita.Click
        Dim iscategory As Boolean = False
        Dim lCategoria As Long = 0
        Dim lArticolo As Long = 0
        ' Passes either the category id or the article id, leaving the other at zero; the dialog
        ' opens only when something is linked.
        If Me.IsLinkedToCategoria AndAlso Not Me.CategoriaLinked Is Nothing Then
            lCategoria = Me.CategoriaLinked.IdCategoria
            iscategory = True
        ElseIf Not Me.ArticoloLink Is Nothing Then
            lArticolo = Me.ArticoloLink.IdArticolo
            iscategory = True
        Else
            iscategory = False
        End If

        If iscategory Then
            ' The dialog is modal, so Close and Dispose run only after the user leaves it.
            Dim oFrmModListini As New frmModArticoliVariantiVendita(oConnection, lCategoria, lArticolo)
            oFrmModListini.ShowDialog()
            oFrmModListini.Close()
            oFrmModListini.Dispose()
        End If
    End Sub
    Private Sub frmVariantiArticolo_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Refreshes the article list each time the form is shown.
        UsrListaArticoli.RefreshView()
    End Sub
    Private Sub lblMINUStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMINUStop.Click
        If Not Me.ArticoloLink Is Nothing Then
            ' Opens the property editor for all variants of the linked article; nothing happens
            ' when no article is linked.
            frmMainArticoli.EditProprietaVariantiArticoliAll(Me.ArticoloLink.IdArticolo, Me.oConnection)
        End If
    End Sub
End Class
