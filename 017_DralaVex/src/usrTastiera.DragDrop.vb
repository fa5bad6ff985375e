' Handles dragging articles and categories from list or tree views onto the two keyboard panels of
' usrTastiera, and lays out the resulting buttons. CaptureDragEnter decides whether a drop is
' accepted and records in lDragInFidex which panel is the target. CaptureDragDrop reads the
' dragged data through DragExtractArticolo and DragExtractCategoria, asks about duplicates,
' creates nodes in Tastiera and passes each one to AddNewNodeButton. AddNewNodeButton places,
' sizes and grid-aligns the button and stores it as LastButtonAdded, which the drop loop reads
' back. GetFreePoint and ReplaceSubsString find the next empty grid cell for multi-article drops,
' and RemoveButton takes buttons off the panels.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data

Partial Public Class usrTastiera
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

#End Region

#Region "Template Methods"
#End Region

#Region "Base Methods"
#Region "Drag n Drop"
    ''' <summary>
    ''' Tells whether the drag target is the fixed categories panel by comparing the control name
    ''' case-insensitively; a sender that is not a clsPanelTastiera makes the cast throw, and the
    ''' result is then False.
    ''' </summary>
    Private Function DragIsPanelCategorie(ByVal sender As Object) As Boolean
        Dim bRet As Boolean = False

        Try
            bRet = (CType(sender, clsPanelTastiera).Name.ToUpper = "pnlFixTastiera".ToUpper)
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function
    ''' <summary>
    ''' Builds the collection of articles carried by a drag, trying list-view data first and
    ''' tree-view data only if that yields nothing. The result can be Nothing, empty or filled, so
    ''' callers must test both Nothing and Count.
    ''' </summary>
    Private Function DragExtractArticolo(ByVal e As System.Windows.Forms.DragEventArgs) As Collection
        Dim colArticoli As New Collection
        Dim oDraggedItem As ClassiArticolo.mdlBaseClasses.clsNodeListViewItem = Nothing
        Dim oDraggedTreeItem As ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem = Nothing

        Try
            'sono in una listview
            If e.Data.GetDataPresent(GetType(ClassiArticolo.mdlBaseClasses.clsNodeListViewItem)) = True Then
                oDraggedItem = e.Data.GetData(GetType(ClassiArticolo.mdlBaseClasses.clsNodeListViewItem))
                If oDraggedItem.TypeOfItem = ClassiArticolo.mdlBaseClasses.clsNodeListViewItem.DefTypeOfItem.Articolo Then
                    ' When several list rows are selected, every selected row is taken, not only
                    ' the dragged one. A selected row that is not a clsNodeListViewItem makes the
                    ' loop throw, and the catch below then discards the whole list.
                    If oDraggedItem.ListView.SelectedItems.Count > 1 Then
                        For Each oIt As ClassiArticolo.mdlBaseClasses.clsNodeListViewItem In oDraggedItem.ListView.SelectedItems
                            ' Each article is reloaded by its id through the keyboard's connection
                            ' instead of reusing the object held by the list item.
                            colArticoli.Add(New ClassiArticolo.ClassiArticoli.clsArticolo(oIt.Articolo.IdArticolo, Me.Tastiera.Connection))
                        Next
                    Else
                        colArticoli.Add(New ClassiArticolo.ClassiArticoli.clsArticolo(oDraggedItem.Articolo.IdArticolo, Me.Tastiera.Connection))
                    End If
                End If
            End If
        Catch ex As Exception
            ' A failure in the list-view branch leaves Nothing, so the tree-view branch below gets
            ' its chance.
            colArticoli = Nothing
        End Try

        If colArticoli Is Nothing OrElse colArticoli.Count = 0 Then
            Try
                'sono in una treelist
                If e.Data.GetDataPresent(GetType(ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem)) = True Then
                    oDraggedTreeItem = e.Data.GetData(GetType(ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem))
                    If oDraggedTreeItem.TypeOfItem = ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem.DefTypeOfItem.Articolo Then
                        ' The collection is recreated here because the list-view catch may have
                        ' set it to Nothing.
                        If colArticoli Is Nothing Then colArticoli = New Collection
                        ' Tree items hand over their own article object without reloading it,
                        ' unlike the list-view branch.
                        colArticoli.Add(oDraggedTreeItem.Articolo)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Return colArticoli
    End Function
    ''' <summary>
    ''' Returns the category carried by a drag, or Nothing. List-view data wins over tree-view data,
    ''' and the category is reloaded by id through oTastiera.Connection.
    ''' </summary>
    Private Function DragExtractCategoria(ByVal e As Windows.Forms.DragEventArgs) As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo
        Dim oCategoriaArticolo As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo = Nothing
        Dim oDraggedItem As ClassiArticolo.mdlBaseClasses.clsNodeListViewItem = Nothing
        Dim oDraggedTreeItem As ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem = Nothing

        Try
            If oCategoriaArticolo Is Nothing Then
                'listview
                If e.Data.GetDataPresent(GetType(ClassiArticolo.mdlBaseClasses.clsNodeListViewItem)) = True Then
                    oDraggedItem = e.Data.GetData(GetType(ClassiArticolo.mdlBaseClasses.clsNodeListViewItem))
                    If oDraggedItem.TypeOfItem = ClassiArticolo.mdlBaseClasses.clsNodeListViewItem.DefTypeOfItem.Categoria Then
                        oCategoriaArticolo = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(oDraggedItem.Categoria.IdCategoria, oTastiera.Connection)
                    End If
                End If
            End If

            If oCategoriaArticolo Is Nothing Then
                'treeview
                If e.Data.GetDataPresent(GetType(ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem)) = True Then
                    oDraggedTreeItem = e.Data.GetData(GetType(ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem))
                    If oDraggedTreeItem.TypeOfItem = ClassiArticolo.mdlBaseClasses.clsNodeTreeViewItem.DefTypeOfItem.Categoria Then
                        oCategoriaArticolo = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(oDraggedTreeItem.Categoria.IdCategoria, oTastiera.Connection)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure while reading the drag data is treated as "no category", so the drop is
            ' refused rather than raising an error.
            oCategoriaArticolo = Nothing
        End Try

        Return oCategoriaArticolo
    End Function
    ''' <summary>
    ''' Runs when a drag enters a panel. It sets e.Effect to Copy only for data the panel can accept
    ''' and leaves the effect untouched otherwise, so the drop is not offered. It also stores in
    ''' lDragInFidex which panel is involved, because CaptureDragDrop later uses that flag to choose
    ''' the panel for category buttons.
    ''' </summary>
    Private Sub CaptureDragEnter(ByVal sender As Object, ByVal e As Windows.Forms.DragEventArgs)

        ' The articles panel accepts both articles and categories.
        If DragIsPanelArticoli(sender) = True Then
            lDragInFidex = False

            Dim colArticoli As Collection
            colArticoli = DragExtractArticolo(e)
            'se è un articolo posso fare il drop
            If colArticoli IsNot Nothing AndAlso colArticoli.Count > 0 Then
                e.Effect = DragDropEffects.Copy
                ' Hiding the button tooltip is best effort; a failure here must not stop the drag
                ' from being accepted.
                Try
                    Me.ToolTipButtons.ToolTipTitle = ""
                    Me.ToolTipButtons.ToolTipIcon = ToolTipIcon.None
                    Me.ToolTipButtons.Hide(Me.FindForm)
                Catch ex As Exception

                End Try
            Else
                'se è una categoria posso fare il drop
                If DragExtractCategoria(e) IsNot Nothing Then
                    e.Effect = DragDropEffects.Copy
                    Try
                        Me.ToolTipButtons.ToolTipTitle = ""
                        Me.ToolTipButtons.ToolTipIcon = ToolTipIcon.None
                        Me.ToolTipButtons.Hide(Me.FindForm)
                    Catch ex As Exception

                    End Try
                End If
            End If
        ElseIf DragIsPanelCategorie(sender) = True Then
            lDragInFidex = True

            If DragExtractCategoria(e) IsNot Nothing Then
                e.Effect = DragDropEffects.Copy
                Try
                    Me.ToolTipButtons.ToolTipTitle = ""
                    Me.ToolTipButtons.ToolTipIcon = ToolTipIcon.None
                    Me.ToolTipButtons.Hide(Me.FindForm)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Performs the drop. It converts the screen coordinates of the event into panel coordinates,
    ''' works out whether articles or a category were dropped, asks for confirmation on duplicates,
    ''' then creates the keyboard nodes and their buttons. On the articles panel, new nodes hang
    ''' under NodeParent; on the categories panel, they hang under Tastiera.Root.
    ''' </summary>
    Private Sub CaptureDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim lAggiungere As Boolean = True
        Dim colArticoli As Collection
        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        Dim oCategoria As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo = Nothing
        Dim oTargetPoint As Point = New Point
        Dim oNodo As ClassiArticolo.clsNodeTastiera
        Dim nIdNodo As Int64 = 0
        Dim nX As Integer = 0
        Dim nY As Integer = 0
        Dim lNodoValido As Boolean = True
        Dim lInsertArticoliCategorie As Boolean = False

        If DragIsPanelArticoli(sender) = True Then
            'pannello articoli
            oTargetPoint = Me.pnlTastiera.PointToClient(New Point(e.X, e.Y))
            nX = oTargetPoint.X
            nY = oTargetPoint.Y

            'è articolo
            colArticoli = DragExtractArticolo(e)
            ' Articles take precedence over a category when both could be read from the same drag.
            If colArticoli IsNot Nothing AndAlso colArticoli.Count > 0 Then
                lNodoValido = True
            Else
                'è categoria
                oCategoria = DragExtractCategoria(e)
                If oCategoria IsNot Nothing Then
                    ' A category dropped on the articles panel is remembered here, so the user can
                    ' later be offered to add all of its articles.
                    lInsertArticoliCategorie = True
                    lNodoValido = True
                Else
                    lNodoValido = False
                End If
            End If

            If lNodoValido = True Then
                If colArticoli IsNot Nothing AndAlso colArticoli.Count > 0 Then
                    lAggiungere = True
                    ' Checks duplicates before anything is created. A "No" for any existing
                    ' article aborts the whole batch, while a "Yes" or a new article keeps going.
                    ' For example, with three articles where the second already exists and the
                    ' user answers No, none of the three is added.
                    For Each oArticolo In colArticoli
                        If Tastiera.EsisteArticolo(oArticolo, 0, 0) IsNot Nothing Then
                            If ClassiInterfaccia.BoxMsgBox.Message( _
                                    "Esiste già l'articolo " & oArticolo.Descr & ", aggiungerlo comunque ?", _
                                    CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), _
                                    ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                lAggiungere = True
                            Else
                                'NON lo aggiungo
                                lAggiungere = False
                                Exit For
                            End If
                        Else
                            'NON esiste lo aggiungo
                            lAggiungere = True
                        End If
                    Next

                    If lAggiungere = True Then
                        Dim oTempTargetPoint As Point = New Point(0, 0)
                        Try
                            Dim oOldBtn As New SortedList
                            ' The first button goes to the drop point. After each add, nX and nY
                            ' move to the first free grid cell found by GetFreePoint, so several
                            ' articles dropped together do not stack on one spot.
                            For Each oArticolo In colArticoli
                                nIdNodo = Tastiera.GetNewCounter
                                Dim oArt As New ClassiArticolo.ClassiArticoli.clsArticolo(oArticolo.IdArticolo, Me.Tastiera.Connection)
                                ' The parent node receives the keyboard connection if it has none
                                ' yet, before it is passed to the new node.
                                If Me.NodeParent.Connection Is Nothing Then Me.NodeParent.Connection = Me.Tastiera.Connection
                                oNodo = New ClassiArticolo.clsNodeTastiera(Me.Tastiera.IdTastiera, nIdNodo, Me.NodeParent, oArt)
                                If oArt.Image IsNot Nothing Then oNodo.ImageNodo = oArt.Image

                                Me.Tastiera.AddNode(oNodo, Me.NodeParent)
                                'creo un button
                                Me.AddNewNodeButton(False, oNodo, nX, nY)

                                ' AddNewNodeButton clears LastButtonAdded on entry and sets it
                                ' only on success, so a button is recorded only when it was
                                ' actually created.
                                If Me.LastButtonAdded IsNot Nothing Then
                                    ' The keys 1, 2, 3… keep the SortedList in insertion order, so
                                    ' the first dropped article comes first when the buttons are
                                    ' colored below.
                                    oOldBtn.Add(oOldBtn.Count + 1, Me.LastButtonAdded)
                                End If

                                oTempTargetPoint = Me.GetFreePoint(Me.pnlTastiera)
                                nX = oTempTargetPoint.X
                                nY = oTempTargetPoint.Y
                            Next

                            ' The color prompt appears only for multi-article drops. "One at a
                            ' time" opens the palette and steps through the buttons; otherwise all
                            ' new buttons are multi-selected together, the first one gets the
                            ' selection, and a single palette is shown for all of them.
                            If colArticoli.Count > 1 Then
                                If ClassiInterfaccia.BoxMsgBox.Message("Assegna colori per i pulsanti inseriti ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    If ClassiInterfaccia.BoxMsgBox.Message("Un pulsante alla volta ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        Me.ShowPalette(Me.pnlTastiera.Controls.Count)
                                        Me.FindNextPaletteButton()
                                    Else
                                        Me.ResetListButtonsMultiSelected()
                                        Dim lAddFocus As Boolean = True
                                        For Each oOb As Object In oOldBtn
                                            Dim ob As DictionaryEntry = CType(oOb, DictionaryEntry)
                                            If lAddFocus = True Then
                                                lAddFocus = False
                                                Me.SelectedButton = CType(ob.Value, ClassiArticolo.clsButtonNode)
                                            End If
                                            CType(ob.Value, ClassiArticolo.clsButtonNode).MultiSelected = True
                                        Next

                                        Me.ShowPalette(0)
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            ' Any failure while creating the buttons is shown to the user as the
                            ' full exception text, and the rest of the batch is skipped.
                            MsgBox(ex.ToString)
                        End Try
                    End If
                ElseIf oCategoria IsNot Nothing Then
                    'è una categoria
                    If Tastiera.EsisteDescrizione(oCategoria.Descr, ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Undefined, 0, 0) IsNot Nothing Then
                        If ClassiInterfaccia.BoxMsgBox.Message("Esiste già un tasto con descrizione " & oCategoria.Descr & ", aggiungerlo comunque ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            lAggiungere = True
                        Else
                            'NON lo aggiungo
                            lAggiungere = False
                        End If
                    Else
                        'NON esiste lo aggiungo
                        lAggiungere = True
                    End If

                    If lAggiungere = True Then
                        nIdNodo = Tastiera.GetNewCounter
                        ' The category node is attached under the current NodeParent and keeps a
                        ' reference to the category object itself.
                        oNodo = New ClassiArticolo.clsNodeTastiera(Tastiera.IdTastiera, nIdNodo, oCategoria.Descr, ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Categoria, Me.NodeParent, oCategoria)
                        If oCategoria.Image IsNot Nothing Then oNodo.ImageNodo = oCategoria.Image
                        Tastiera.AddNode(oNodo, Me.NodeParent)
                        'creo un button
                        Me.AddNewNodeButton(lDragInFidex, oNodo, nX, nY)
                        ' Selecting the new button lets the optional article insertion below work
                        ' on it.
                        Me.SelectedButton = oNodo.Button
                        If lInsertArticoliCategorie Then
                            ' The question defaults to No, so pressing Enter does not bulk-insert
                            ' a category's articles.
                            If ClassiInterfaccia.BoxMsgBox.Message("Inserire automaticamente tutti gli articoli di questa categoria ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                Me.InsertArticoliCategoria(oNodo)
                            End If
                        End If
                    End If
                End If
            End If
        ElseIf DragIsPanelCategorie(sender) = True Then
            'pannello categorie
            oTargetPoint = Me.pnlFixTastiera.PointToClient(New Point(e.X, e.Y))
            nX = oTargetPoint.X
            nY = oTargetPoint.Y

            'è categoria
            oCategoria = DragExtractCategoria(e)
            If oCategoria IsNot Nothing Then
                lNodoValido = True
            Else
                lNodoValido = False
            End If

            If lNodoValido = True Then
                If oCategoria IsNot Nothing Then
                    If Tastiera.EsisteDescrizione(oCategoria.Descr, ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Undefined, 0, 0) IsNot Nothing Then
                        If ClassiInterfaccia.BoxMsgBox.Message("Esiste già un tasto con descrizione " & oCategoria.Descr & ", aggiungerlo comunque ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            lAggiungere = True
                        Else
                            'NON lo aggiungo
                            lAggiungere = False
                        End If
                    Else
                        'NON esiste lo aggiungo
                        lAggiungere = True
                    End If

                    If lAggiungere = True Then
                        nIdNodo = Tastiera.GetNewCounter
                        ' On the fixed panel, the category node is built from its description and
                        ' image only and is attached directly to the keyboard root, not to
                        ' NodeParent.
                        oNodo = New ClassiArticolo.clsNodeTastiera(Tastiera.IdTastiera, nIdNodo, oCategoria.Descr, ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Categoria, Me.Tastiera.Root, oCategoria.Image)
                        Tastiera.AddNode(oNodo, Me.Tastiera.Root)
                        'creo un button
                        Me.AddNewNodeButton(lDragInFidex, oNodo, nX, nY)
                    End If
                End If

                ' Both panels reset their current cell after a drop on the categories panel,
                ' whether or not a button was added.
                Me.pnlFixTastiera.ResetCurrentCell()
                Me.pnlTastiera.ResetCurrentCell()
            End If
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Adds the button of oNodo to the fixed panel when lFixed is True and to the main panel
    ''' otherwise. It places the button at PosX and PosY, then snaps its position and size to that
    ''' panel's grid. It also marks the keyboard as needing to be saved. oNodo.Button must already
    ''' exist, because it is read before any other step.
    ''' </summary>
    Public Sub AddNewNodeButton(ByVal lFixed As Boolean, ByVal oNodo As ClassiArticolo.clsNodeTastiera, Optional ByVal PosX As Integer = 0, Optional ByVal PosY As Integer = 0)
        Dim oBtn As ClassiArticolo.clsButtonNode = oNodo.Button
        Dim nGridSize As Integer = 0
        ' Clearing this first means LastButtonAdded stays Nothing if anything below throws, which
        ' is what CaptureDragDrop checks.
        oLastButtonAdded = Nothing
        Dim oPnlContainer As clsPanelTastiera
        Dim nLarghezzaMinima As Single = -1
        Dim nAltezzaMinima As Single = -1

        If lFixed = True Then
            oPnlContainer = pnlFixTastiera
        Else
            oPnlContainer = pnlTastiera
        End If

        'calcolo la dimensione minima dei pulsanti
        For Each ctrl As Control In oPnlContainer.Controls
            If nLarghezzaMinima = -1 OrElse ctrl.Width < nLarghezzaMinima Then nLarghezzaMinima = ctrl.Width
            If nAltezzaMinima = -1 OrElse ctrl.Height < nAltezzaMinima Then nAltezzaMinima = ctrl.Height
        Next

        'Aggiungo il button
        If lFixed = True Then
            pnlFixTastiera.Controls.Add(oBtn)
            nGridSize = pnlFixTastiera.GridSize
        Else
            pnlTastiera.Controls.Add(oBtn)
            nGridSize = pnlTastiera.GridSize
        End If
        'QUI IMPOSTO Dimensione e Location
        oBtn.Top = PosY
        oBtn.Left = PosX
        oBtn.Visible = True
        oBtn.BringToFront()

        If nLarghezzaMinima > 0 And nAltezzaMinima > 0 Then
            oBtn.Size = New Size(nLarghezzaMinima, nAltezzaMinima)
        Else
            ' An empty panel has no size to copy, so the first button defaults to 100x100 before
            ' being snapped to the grid.
            oBtn.Size = New Size(100, 100)
        End If

        ' Event handlers are attached before alignment; RemoveButton detaches them again when the
        ' button is taken off.
        AddHandlerEventToNodeButton(oBtn)
        ' Position is aligned before size, and both use the grid size of the panel that now holds
        ' the button.
        Me.AlignToGridButtonLOCATION(oBtn, nGridSize, oPnlContainer)
        Me.AlignToGridButtonSIZE(oBtn, nGridSize)

        ' The new button becomes the selected one and editing is enabled for it.
        oSelectedButton = oBtn
        Me.EnableEditButton = True

        If lFixed = True Then
            Dim x As Single = 0
            ' Widens the fixed panel so its rightmost button fits. For example, a rightmost button
            ' edge at 250 on a 200-wide panel with 10 pixels of horizontal padding gives a width
            ' of 262.
            For Each oB As ClassiArticolo.clsButtonNode In pnlFixTastiera.Controls
                x = Math.Max(oB.Right, x)
            Next
            If pnlFixTastiera.Width < x Then
                pnlFixTastiera.Width = x + pnlFixTastiera.Padding.Horizontal + 2
            End If
            ' Once a fixed button exists, the background text of the main panel is cleared.
            pnlTastiera.TextBackGround = ""
        End If

        ' Lets the container resize itself after the new button has been placed.
        oPnlContainer.AdjustSizeToClientOrToParent()
        oLastButtonAdded = oBtn
        Me.Tastiera.NeedToSave = True
    End Sub
#Region "Layout"
    ''' <summary>
    ''' The button stored by the most recent successful AddNewNodeButton call, or Nothing if the
    ''' last call did not finish.
    ''' </summary>
    Private ReadOnly Property LastButtonAdded() As ClassiArticolo.clsButtonNode
        Get
            Return oLastButtonAdded
        End Get
    End Property
    ''' <summary>
    ''' Finds the top-left grid cell not covered by any button and returns its pixel position. It
    ''' maps the controls of pnlTastiera onto rows of "0" and "1" characters, one character per grid
    ''' cell, and takes the first "0" scanning rows from top to bottom and then left to right. Any
    ''' exception returns the point found so far, which is (0,0) when nothing was found.
    ''' </summary>
    Private Function GetFreePoint(ByVal oPnlContainer As clsPanelTastiera) As Point
        Dim oPoint As Point = New Point(0, 0)

        Try
            If oPnlContainer.Controls.Count > 0 Then
                Dim nGridSize As Single = oPnlContainer.GridSize
                Dim nWidth As Integer = 0
                Dim nHeight As Integer = 0

                ' The first pass sizes the occupancy map to the extent of the existing buttons.
                For Each ctrl As Control In Me.pnlTastiera.Controls
                    nHeight = Math.Max(nHeight, ctrl.Bottom / nGridSize - 1)
                    nWidth = Math.Max(nWidth, ctrl.Right / nGridSize - 1)
                Next

                ' Worked example with a grid of 10: a button at (0,0) sized 20x20 and one at
                ' (20,0) sized 10x10 give nWidth 2 and nHeight 1. The rows become "111" and "110",
                ' so the free cell is at index 2 of row 1, returned as (20,10).
                Dim aList(nHeight) As String
                Dim C_TOP As Single = 0
                Dim C_LEFT As Single = 0
                Dim C_RIGHT As Single = 0
                Dim nX As Integer = 0
                Dim nY As Integer = 0
                Dim lFind As Boolean = False

                For Y As Integer = 0 To nHeight
                    aList(Y) = "".PadLeft(nWidth + 1, "0"c)
                Next

                For Each ctrl As Control In Me.pnlTastiera.Controls
                    C_TOP = ctrl.Top / nGridSize
                    Dim C_BOTTOM As Single = ctrl.Bottom / nGridSize - 1
                    C_LEFT = ctrl.Left / nGridSize
                    C_RIGHT = ctrl.Right / nGridSize - 1
                    For Y As Integer = CInt(C_TOP) To CInt(C_BOTTOM)
                        ' Marks the cells covered by this control as "1" on every row it spans,
                        ' keeping the rest of the row.
                        aList(Y) = ReplaceSubsString(aList(Y), "1".PadRight(CInt(C_RIGHT - C_LEFT + 1), "1"c), CInt(C_LEFT))
                    Next
                Next

                For Y As Integer = 0 To nHeight
                    If aList(Y).Contains("0") Then
                        nX = aList(Y).IndexOf("0")
                        oPoint = New Point(CInt(nX * nGridSize), CInt(Y * nGridSize))
                        lFind = True
                        Exit For
                    End If
                Next

                ' If the buttons' own extent is full, the map is rebuilt from the size of the
                ' parent of oPnlContainer, so a free cell beyond the current buttons can be found.
                If lFind = False Then
                    'non sono ancora riuscito a trovarne uno
                    nWidth = Math.Max(0, Math.Floor(oPnlContainer.Parent.Width / nGridSize) - 1)
                    nHeight = Math.Max(0, Math.Floor(oPnlContainer.Parent.Height / nGridSize) - 1)

                    ReDim aList(nHeight)

                    For Y As Integer = 0 To nHeight
                        aList(Y) = "".PadLeft(nWidth + 1, "0"c)
                    Next

                    For Each ctrl As Control In Me.pnlTastiera.Controls
                        C_TOP = ctrl.Top / nGridSize
                        Dim C_BOTTOM As Single = ctrl.Bottom / nGridSize - 1
                        C_LEFT = ctrl.Left / nGridSize
                        C_RIGHT = ctrl.Right / nGridSize - 1
                        For Y As Integer = CInt(C_TOP) To CInt(C_BOTTOM)
                            aList(Y) = ReplaceSubsString(aList(Y), "1".PadRight(CInt(C_RIGHT - C_LEFT + 1), "1"c), CInt(C_LEFT))
                        Next
                    Next

                    For Y As Integer = 0 To nHeight
                        If aList(Y).Contains("0") Then
                            nX = aList(Y).IndexOf("0")
                            oPoint = New Point(CInt(nX * nGridSize), CInt(Y * nGridSize))
                            lFind = True
                            Exit For
                        End If
                    Next
                End If

                ' The last attempt sizes the map from the container itself; if that also finds no
                ' free cell, the result stays (0,0).
                If lFind = False Then
                    'non sono ancora riuscito a trovarne uno
                    nWidth = oPnlContainer.Width / nGridSize
                    nHeight = oPnlContainer.Height / nGridSize

                    ReDim aList(nHeight)

                    For Y As Integer = 0 To nHeight
                        aList(Y) = "".PadLeft(nWidth + 1, "0"c)
                    Next

                    For Each ctrl As Control In Me.pnlTastiera.Controls
                        C_TOP = ctrl.Top / nGridSize
                        Dim C_BOTTOM As Single = ctrl.Bottom / nGridSize - 1
                        C_LEFT = ctrl.Left / nGridSize
                        C_RIGHT = ctrl.Right / nGridSize - 1
                        For Y As Integer = CInt(C_TOP) To CInt(C_BOTTOM)
                            aList(Y) = ReplaceSubsString(aList(Y), "1".PadRight(CInt(C_RIGHT - C_LEFT + 1), "1"c), CInt(C_LEFT))
                        Next
                    Next

                    For Y As Integer = 0 To nHeight
                        If aList(Y).Contains("0") Then
                            nX = aList(Y).IndexOf("0")
                            oPoint = New Point(CInt(nX * nGridSize), CInt(Y * nGridSize))
                            lFind = True
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

        Return oPoint
    End Function
    ''' <summary>
    ''' Overwrites the characters of cText starting at index nChar with cReplace and keeps the text
    ''' before and after. For example, "00000" with "11" at 1 becomes "01100". When the replacement
    ''' runs past the end, the tail is dropped and the result grows: "000" with "11" at 2 becomes
    ''' "0011".
    ''' </summary>
    Private Function ReplaceSubsString(ByVal cText As String, ByVal cReplace As String, ByVal nChar As Integer) As String
        Dim cRet As String = cText

        Try
            Dim cPrima As String = ""
            Dim cDopo As String = ""

            ' An index of 0 leaves the prefix empty, so the replacement starts the string.
            If nChar > 0 And nChar <= cText.Length - 1 Then
                cPrima = cRet.Substring(0, nChar)
            End If

            If nChar + cReplace.Length < cRet.Length Then
                cDopo = cRet.Substring(nChar + cReplace.Length)
            End If

            ' A Substring failure is caught, and the input text is then returned unchanged.
            cRet = cPrima & cReplace & cDopo
        Catch ex As Exception

        End Try

        Return cRet
    End Function
    ''' <summary>
    ''' Removes the buttons tied to oButton's node from the panels and detaches their handlers.
    ''' Article and function nodes, and any node when ViewFix is off, lose only their own button on
    ''' the main panel. A category shown on the fixed panel also clears every main-panel button
    ''' whose parent is that category. Only buttons are removed; the node tree is not touched.
    ''' </summary>
    Private Sub RemoveButton(ByVal oButton As ClassiArticolo.clsButtonNode)
        If oButton.Node.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Articolo OrElse oButton.Node.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Funzione OrElse Not (Tastiera.ViewFix) Then
            For Each oBtn As ClassiArticolo.clsButtonNode In pnlTastiera.Controls
                If oBtn.Node.IdNodo = oButton.Node.IdNodo Then
                    Me.RemoveHandlerEventToNodeButton(oBtn)
                    pnlTastiera.Controls.Remove(oBtn)
                End If
            Next
        Else
            ' The loop runs over a copy of the control list, so removing buttons does not disturb
            ' the enumeration while several children are taken off.
            For Each oBtn As ClassiArticolo.clsButtonNode In New ArrayList(pnlTastiera.Controls)
                If oBtn.Node.NodoPadre.IdNodo = oButton.Node.IdNodo Then
                    Me.RemoveHandlerEventToNodeButton(oBtn)
                    pnlTastiera.Controls.Remove(oBtn)
                End If
            Next

            ' After its children are gone, the category's own button is removed from the fixed
            ' panel.
            For Each oBtn As ClassiArticolo.clsButtonNode In pnlFixTastiera.Controls
                If oBtn.Node.IdNodo = oButton.Node.IdNodo Then
                    Me.RemoveHandlerEventToNodeButton(oBtn)
                    pnlFixTastiera.Controls.Remove(oBtn)
                End If
            Next
        End If

        ' Any removal marks the keyboard as changed, even if no matching button was found.
        Me.Tastiera.NeedToSave = True
    End Sub
#End Region
#End Region

End Class
