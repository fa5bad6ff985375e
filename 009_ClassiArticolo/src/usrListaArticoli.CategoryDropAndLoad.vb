' Handles what is dropped on the category list view, category selection, and the throttled
' background loading of articles and cached images. A drop can carry one of three things. A
' dragged picture sets a category's image or creates a new category. Dragged article items are
' moved into a category inside a transaction. Files from disk set one category's image or become
' new categories, one per file. Setting IdCategoriaSelected cancels any running article load,
' toggles category editing, raises IdCategoriaChanged and asks for a reload. LoadArticoli writes
' its parameters to fields before starting BackgroundWorkerLoadArticoli; while that worker is
' busy, TimerRestartLoadArticoli retries until it is free.
Imports ClassiInterfaccia

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

#Region "Variabili Private"

    'variabili per il caricamento degli articoli.
    'Throttling tramite background worker

#End Region

    ''' <summary>
    ''' Picks one of three drop kinds by the data format present, testing in order: dragged picture,
    ''' dragged article item, then file list.
    ''' </summary>
    Private Sub ListViewCategorie_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListViewCategorie.DragDrop
        Dim oNode As mdlBaseClasses.clsNodeListViewItem

        If e.Data.GetDataPresent(GetType(clsPictureBoxToDrag)) Then
            ' GetItemInDrag gives the category item under the drop point, or Nothing when the drop
            ' lands on empty space; the two cases lead to different actions below.
            oNode = GetItemInDrag(ListViewCategorie, e)
            If Not oNode Is Nothing AndAlso Not oNode.Categoria Is Nothing Then
                ' The previous image is kept so it can be put back if the save returns False or
                ' throws.
                Dim oOldImage As Image = oNode.Categoria.Image
                Try
                    Dim oPic As clsPictureBoxToDrag = e.Data.GetData(GetType(clsPictureBoxToDrag))
                    If oPic IsNot Nothing Then
                        Dim oImage As Image = oPic.Image
                        If oImage IsNot Nothing Then
                            ' The image is assigned before saving because the save call reads it
                            ' back from oNode.Categoria.Image.
                            oNode.Categoria.Image = oImage
                            'save image
                            If ClassiArticoli.clsCategoriaArticolo.SaveImageCategoriaStatic(Connection, oNode.Categoria.IdCategoria, oNode.Categoria.Image) Then
                                'se salvata allora carico il listview image k
                                If Me.ImageListCategorie.Images.ContainsKey("I" & oNode.Categoria.IdCategoria.ToString) Then
                                    'lo ripristino dalla cache
                                    Me.ImageListCategorie.Images.RemoveByKey("I" & oNode.Categoria.IdCategoria.ToString)
                                    ' The cache key is "I" plus the category id, so category 42
                                    ' uses "I42". Removing before adding leaves one entry per key,
                                    ' so the key resolves to the new image.
                                    Me.ImageListCategorie.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oImage)
                                    ' Only the large list is tested with ContainsKey; the small
                                    ' list is kept in step with it under the same keys.
                                    Me.ImageListCategorieSmall.Images.RemoveByKey("I" & oNode.Categoria.IdCategoria.ToString)
                                    Me.ImageListCategorieSmall.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oImage)
                                Else
                                    Me.ImageListCategorie.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oImage)
                                    Me.ImageListCategorieSmall.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oImage)
                                End If

                                'nodo impostare il tree node
                                oNode.ImageKey = "I" & oNode.Categoria.IdCategoria.ToString
                            Else
                                ' The save reports its errors as False, not by throwing.
                                oNode.Categoria.Image = oOldImage
                                ' Shown after the old image has been restored, so the item keeps
                                ' its former picture.
                                BoxMsgBox.Message("Errore nel salvataggio dell'immagine della categoria", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Any exception from reading the drag data or saving also restores the old
                    ' image before reporting.
                    oNode.Categoria.Image = oOldImage
                    BoxMsgBox.Message("Errore nel salvataggio dell'immagine della categoria" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End Try
            ElseIf oNode Is Nothing Then
                ' A picture dropped on empty space becomes a new category. NuovaCategoria receives
                ' it through the PictureBoxDragDrop field, and errors here are ignored.
                Try
                    Dim oPic As clsPictureBoxToDrag = e.Data.GetData(GetType(clsPictureBoxToDrag))
                    If oPic IsNot Nothing Then
                        PictureBoxDragDrop = oPic
                        NuovaCategoria()
                    End If
                Catch
                End Try
            End If
        ElseIf e.Data.GetDataPresent(GetType(mdlBaseClasses.clsNodeListViewItem)) Then
            ' This branch moves articles into the category they were dropped on.
            oNode = GetItemInDrag(ListViewCategorie, e)
            If Not oNode Is Nothing Then
                Dim cSql As String = ""
                ' With more than one article selected, every selected item is moved, not just the
                ' one dragged; with one or none selected, only the dragged item is used.
                If ListViewArticoli.SelectedItems.Count > 1 Then

                    If BoxMsgBox.Message("Spostare gli articoli selezionati nella categoria " & vbCrLf & oNode.Categoria.Descr & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        Try
                            ' One transaction covers all the updates, so a failure on any article
                            ' rolls back the whole move.
                            Connection.BeginTransaction()
                            For Each oNodeArticolo As mdlBaseClasses.clsNodeListViewItem In ListViewArticoli.SelectedItems
                                ' The ids are Long values concatenated as numbers. For example,
                                ' category 7 and article 15 give "update articoli set idcategoria
                                ' = 7 where idarticolo = 15".
                                cSql = "update articoli set idcategoria = " & oNode.Categoria.IdCategoria.ToString & " where idarticolo = " & oNodeArticolo.Articolo.IdArticolo.ToString
                                Connection.ExecuteNonQuery(cSql, False)
                            Next
                            Connection.EndTransaction()

                        Catch ex As Exception
                            Connection.RollBack()
                            BoxMsgBox.Message("Errore nello spostamento degli articoli" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End Try
                    End If
                Else
                    ' The single-article case reads the item carried by the drag rather than the
                    ' selection.
                    Dim IdNodeArticolo As mdlBaseClasses.clsNodeListViewItem = e.Data.GetData(GetType(mdlBaseClasses.clsNodeListViewItem))
                    If BoxMsgBox.Message("Spostare l'articolo" & vbCrLf & IdNodeArticolo.Articolo.Descr & vbCrLf & " nella categoria " & oNode.Categoria.Descr & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                        Try
                            Connection.BeginTransaction()
                            cSql = "update articoli set idcategoria = " & oNode.Categoria.IdCategoria.ToString & " where idarticolo = " & IdNodeArticolo.Articolo.IdArticolo.ToString
                            Connection.ExecuteNonQuery(cSql, False)
                            Connection.EndTransaction()

                        Catch ex As Exception
                            Connection.RollBack()
                            BoxMsgBox.Message("Errore nello spostamento dell'articolo" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End Try
                    End If
                End If
                ' The reload runs whether the user answered Yes or No, and also after a
                ' rolled-back error.
                LoadArticoli()
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Try
                Dim lFitWidth As Boolean = False
                Dim lFitHeight As Boolean = False
                Dim aFilesPath() As String
                Dim oImageSingle As Image
                ' The True argument lets the data object convert compatible formats to the
                ' file-name array.
                aFilesPath = e.Data.GetData(DataFormats.FileDrop, True)
                Me.PicturesListToDrag.Clear()
                ' One file dropped on a category sets that category's image. One file on empty
                ' space, or several files, takes the lFitWidth path, where each file becomes a new
                ' category.
                If aFilesPath.Length = 1 Then
                    'Controllo se il drop avviene su di una categoria
                    oNode = GetItemInDrag(ListViewCategorie, e)
                    If oNode IsNot Nothing AndAlso Not oNode.Categoria Is Nothing Then
                        Try
                            ' The image is copied so the file is not kept open, and FromFile throws
                            ' on a file that is not an image. The empty Catch ignores that.
                            Dim oPic As Image
                            Using oFileImage As Image = Image.FromFile(aFilesPath(0))
                                oPic = New Bitmap(oFileImage)
                            End Using
                            If oPic IsNot Nothing Then
                                ' In this branch a False save result leaves the new image on the
                                ' category object, and no message is shown.
                                oNode.Categoria.Image = oPic
                                'save image
                                If ClassiArticoli.clsCategoriaArticolo.SaveImageCategoriaStatic(Connection, oNode.Categoria.IdCategoria, oNode.Categoria.Image) Then
                                    'se salvata allora carico il listview image k
                                    If Me.ImageListCategorie.Images.ContainsKey("I" & oNode.Categoria.IdCategoria.ToString) Then
                                        'lo ripristino dalla cache
                                        Me.ImageListCategorie.Images.RemoveByKey("I" & oNode.Categoria.IdCategoria.ToString)
                                        Me.ImageListCategorie.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oPic)
                                        Me.ImageListCategorieSmall.Images.RemoveByKey("I" & oNode.Categoria.IdCategoria.ToString)
                                        Me.ImageListCategorieSmall.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oPic)
                                    Else
                                        Me.ImageListCategorie.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oPic)
                                        Me.ImageListCategorieSmall.Images.Add("I" & oNode.Categoria.IdCategoria.ToString, oPic)
                                    End If

                                    'nodo impostare il tree node
                                    oNode.ImageKey = "I" & oNode.Categoria.IdCategoria.ToString
                                End If
                            End If
                        Catch
                        End Try
                    Else
                        ' lFitWidth is reused here as the flag "create categories from the files".
                        lFitWidth = True
                    End If
                ElseIf aFilesPath.Length > 1 Then
                    lFitWidth = True
                End If

                If lFitWidth Then
                    ' lFitWidth only records whether the last file loaded; once the loop is
                    ' entered, every file is attempted, and a file that is not an image is skipped
                    ' by the inner Catch.
                    For Each cFileName In aFilesPath
                        Dim oFilePath As New System.IO.FileInfo(cFileName)
                        lFitWidth = False
                        Try
                            oImageSingle = Image.FromFile(oFilePath.FullName)
                            If oImageSingle IsNot Nothing Then
                                lFitWidth = True
                                Dim oPictureBox As New clsPictureBoxToDrag
                                oPictureBox.Description = oFilePath.Name
                                If oPictureBox.Description.Contains(".") Then
                                    ' Strips a three-letter extension: "logo.png" becomes "logo".
                                    ' "photo.jpeg" stays whole because its last four characters do
                                    ' not start with a dot.
                                    If oPictureBox.Description.Substring(oPictureBox.Description.Length - 4).StartsWith(".") Then
                                        oPictureBox.Description = oPictureBox.Description.Substring(0, oPictureBox.Description.Length - 4)
                                    End If
                                End If
                                oPictureBox.Image = oImageSingle
                                If oPictureBox IsNot Nothing Then
                                    'alimento la varibile per il drag and drop
                                    IdCategoriaSelected = 0
                                    PictureBoxDragDrop = oPictureBox
                                    NuovaCategoria()
                                End If
                            End If
                        Catch
                        End Try

                    Next cFileName
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub TreeViewCategorie_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewCategorie.AfterSelect
        If Not Me.TreeViewCategorie.SelectedNode Is Nothing Then
            Try

                ' DirectCast throws if the node is not a clsNodeTreeViewItem; the empty Catch then
                ' leaves the selected category unchanged.
                Dim IdNode As Long = DirectCast(e.Node, mdlBaseClasses.clsNodeTreeViewItem).IdNode
                Me.IdCategoriaSelected = IdNode

            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The setter drives the reaction to a category change, and it runs on every assignment, even
    ''' when the value is unchanged.
    ''' </summary>
    Public Property IdCategoriaSelected As Long
        Get
            Return nIdCategoriaSelected
        End Get
        Set(value As Long)
            ' lLoadingArticoli is set in DoWork and cleared in RunWorkerCompleted. CancelAsync
            ' only requests a stop, so the LoadArticoli call below usually finds the worker still
            ' busy and defers to the timer.
            If lLoadingArticoli Then
                'cancella l'attuale caricamento
                Me.BackgroundWorkerLoadArticoli.CancelAsync()
            End If


            ' A value of 0 means no category is selected, and category editing is then disabled.
            nIdCategoriaSelected = value

            If nIdCategoriaSelected = 0 Then
                EnableDisableEditCategoria(False)
            ElseIf nIdCategoriaSelected = 0 Then
                EnableDisableEditCategoria(False)
            Else
                EnableDisableEditCategoria(True)
            End If
            ' The event carries the new value and fires before the articles reload starts.
            RaiseEvent IdCategoriaChanged(value)
            Me.LoadArticoli()
        End Set
    End Property

    Private Sub FilterCategorie(ByVal cAlpha As String)

        ' The filter text goes straight to LoadCategorie; an empty string, as used by
        ' btnAllCategorie, loads every category.
        LoadCategorie(cAlpha)
    End Sub

    Private Sub btnAllCategorie_Click(sender As System.Object, e As System.EventArgs) Handles btnAllCategorie.Click
        LoadCategorie("")
    End Sub

    ''' <summary>
    ''' FullSearch decides which field receives cAlpha, and the other field is cleared.
    ''' LoadArticoli("AB") sets the alpha filter to "AB", while LoadArticoli("AB", 0, True) sets the
    ''' full-search text instead.
    ''' </summary>
    Public Sub LoadArticoli(Optional ByVal cAlpha As String = "", Optional ByVal IdArticoloReloadImage As Long = 0, Optional ByVal FullSearch As Boolean = False)

        If Not FullSearch Then
            cParam_LoadArticolo_Alpha = cAlpha
            cParam_LoadArticolo_FullSearch = ""
        Else
            cParam_LoadArticolo_Alpha = ""
            cParam_LoadArticolo_FullSearch = cAlpha
        End If

        ' These fields are overwritten on every call, so a deferred run started by the timer sees
        ' only the most recent call's values.
        nParam_LoadArticolo_IdArticoloReloadImage = IdArticoloReloadImage

        ' RunWorkerAsync throws InvalidOperationException on a busy BackgroundWorker, so a busy
        ' worker leads to a deferred restart instead.
        If Me.BackgroundWorkerLoadArticoli.IsBusy Then
            'il background worker sta caricando 
            'devo aspettare e scatenare il refresh della ricerca

            Me.TimerRestartLoadArticoli.Start()
            Return
        End If


        Me.BackgroundWorkerLoadArticoli.RunWorkerAsync()

    End Sub

    Private Sub TimerRestartLoadArticoli_Tick(sender As System.Object, e As System.EventArgs) Handles TimerRestartLoadArticoli.Tick
        ' The timer polls until the worker is free, then stops itself so only one restart happens
        ' for however many calls arrived meanwhile.
        If Not Me.BackgroundWorkerLoadArticoli.IsBusy Then
            Me.TimerRestartLoadArticoli.Stop()
            Me.BackgroundWorkerLoadArticoli.RunWorkerAsync()
        End If
    End Sub

    Private Sub BackgroundWorkerLoadArticoli_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerLoadArticoli.DoWork
        ' The flag is raised on the worker thread; the IdCategoriaSelected setter reads it to
        ' decide whether to request cancellation.
        lLoadingArticoli = True
        LoadArticoli_Internal()
    End Sub

    Private Sub BackgroundWorkerLoadArticoli_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerLoadArticoli.RunWorkerCompleted
        ' Cleared on completion whether the run finished, was cancelled or failed.
        lLoadingArticoli = False
    End Sub

    'Carico le immagini del grid solo quelle che verranno usate ed hanno avuto modifiche non ancora caricate da qualche client
    Private Sub BackgroundWorkerLoadImages_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerLoadImages.DoWork
        Try

            ' Returns one row per category or article that has a non-empty stored image, with a
            ' type tag, the id and the last-update date.
            Dim oRs As Priradex.Data.IRecordSet

            Dim oStr As New System.Text.StringBuilder
            oStr.Append("SELECT 'CAT' AS TIPO, ")
            oStr.Append("       CATEGORIA_ARTICOLI.IDCATEGORIA AS ID, ")
            oStr.Append("       IMMAGINE_CATEGORIA_ARTICOLI.DATA_AGG ")
            oStr.Append("       FROM CATEGORIA_ARTICOLI, IMMAGINE_CATEGORIA_ARTICOLI ")
            oStr.Append("       WHERE ")
            oStr.Append("       CATEGORIA_ARTICOLI.IDCATEGORIA = IMMAGINE_CATEGORIA_ARTICOLI.IDCATEGORIA ")
            oStr.Append("       AND ")
            oStr.Append("       IMMAGINE_CATEGORIA_ARTICOLI.IMMAGINE IS NOT NULL ")
            oStr.Append("       AND ")
            ' NVL turns a null length into 0, so rows whose image has zero length are excluded as
            ' well as null ones.
            oStr.Append("       NVL(LENGTH(IMMAGINE_CATEGORIA_ARTICOLI.IMMAGINE), 0) > 0")
            ' UNION ALL keeps both sets as they are; the TIPO column tells them apart in the loop.
            oStr.Append(" UNION ALL ")
            oStr.Append(" Select 'ART' AS TIPO, ")
            oStr.Append("        ARTICOLI.IDARTICOLO AS ID, ")
            oStr.Append("        IMMAGINI_ARTICOLO.DATA_AGG ")
            oStr.Append("        FROM ARTICOLI, IMMAGINI_ARTICOLO ")
            oStr.Append("        WHERE ")
            oStr.Append("        ARTICOLI.IDARTICOLO = IMMAGINI_ARTICOLO.IDARTICOLO ")
            oStr.Append("        AND ")
            oStr.Append("        IMMAGINI_ARTICOLO.IMMAGINE_SMALL Is Not NULL ")
            oStr.Append("        AND ")
            oStr.Append("        NVL(LENGTH(IMMAGINI_ARTICOLO.IMMAGINE_SMALL), 0) > 0")

            oRs = Connection.ExecuteQuery(oStr.ToString)

            ' The pass stops early when image caching is switched off or cancellation is
            ' requested, and otherwise runs to the end of the record set.
            While ClassiArticoli.clsArticolo.lCanCacheImages _
                AndAlso Not BackgroundWorkerLoadImages.CancellationPending _
                AndAlso Not oRs.EOF

                Dim cTipo As String = oRs.Fields("TIPO").Value.ToString
                Dim nId As Long = oRs.Fields("ID").Value
                Dim dData As Date = oRs.Fields("DATA_AGG").Value

                If cTipo = "CAT" Then
                    ' These calls are made only for their side effect; their return values are
                    ' discarded.
                    ClassiArticoli.clsCategoriaArticolo.GetImageCategoriaStatic(Connection, nId, dData)
                Else
                    ClassiArticoli.clsArticolo.GetImageArticoloPerVarinateStatic(Connection, nId, dData)
                End If

                oRs.MoveNext()
            End While

            ' Any error, including a failed query, ends the pass silently through the empty Catch.
            oRs.Close()

        Catch ex As Exception

        End Try
    End Sub

End Class
