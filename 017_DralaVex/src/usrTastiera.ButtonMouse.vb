' Handles mouse input on the keyboard's clsButtonNode buttons inside usrTastiera: dropping onto a
' Categoria or SubMenu button moves the multi-selected buttons under it, mouse move either drags
' buttons or resizes them (snapping to the panel grid) or sets the hover cursor and tooltip, mouse
' up snaps the final size, and click manages selection. The handlers share the form-level flags
' myButtonDragging, myButtonResizing, myButtonCanResize and myButtonResizeType, plus
' myPointClicked, aMoveToPoint, SelectedButton and NodeParent. Other code sets the drag and resize
' flags; mouse up and mouse leave clear them here. Any change of position or size raises
' Tastiera.NeedToSave.
Imports ClassiArticolo
Imports ClassiInterfaccia
Imports VB = Microsoft.VisualBasic
Imports IConnection

Partial Public Class usrTastiera
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Drop handler for a target button. It does nothing while Tastiera.ViewFix is set, when the
    ''' target has no node, or when that node is not a Categoria or SubMenu. After a Yes answer, the
    ''' multi-selected siblings are cloned, removed from Tastiera and from the panel, then rebuilt
    ''' as new child nodes and buttons of the target node.
    ''' </summary>
    Private Sub CaptureButtonNodeDragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
        If Tastiera.ViewFix = True Then Exit Sub
        Dim aNodeButtonTarget As clsButtonNode = CType(sender, clsButtonNode)
        If aNodeButtonTarget.Node Is Nothing Then Exit Sub
        If Not (aNodeButtonTarget.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Categoria Or _
                aNodeButtonTarget.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu) Then Exit Sub

        Dim msg As String = ""
        ' The question depends on selection size: more than one multi-selected button gives the
        ' plural text; otherwise SelectedButton's caption is used when it is set.
        If GetListButtonsMultiSelected(CType(aNodeButtonTarget.Parent, clsPanelTastiera)).Count > 1 Then
            msg = "Spostare i bottoni selezionati nel sottomenu " & aNodeButtonTarget.Text & " ?"
        Else
            If Not SelectedButton Is Nothing Then
                msg = "Spostare il bottone " & SelectedButton.Text & " nel sottomenu " & aNodeButtonTarget.Text & " ?"
            Else
                msg = "Spostare il bottone selezionato nel sottomenu " & aNodeButtonTarget.Text & " ?"
            End If
        End If

        Dim aResult As MsgBoxResult = BoxMsgBox.Message(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter)
        If aResult = MsgBoxResult.Yes Then
            ' The clones are taken before the removal loop, because RemoveNode and RemoveButton
            ' discard the original nodes that the new ones are built from.
            Dim aColl As New Collection
            '*** COLLEZZIONO I NODI DI TUTTI I BOTTONI CHE VOGLIO SPOSTARE
            '*** PRIMA DI CANCELLARLI
            SelectedButton = Nothing
            ' Each child control of the target's panel is cast to clsButtonNode, so the panel is
            ' assumed to hold only such buttons.
            For Each aBtn As clsButtonNode In aNodeButtonTarget.Parent.Controls
                If aBtn.MultiSelected Then
                    aColl.Add(aBtn.Node.CloneMe)
                End If
            Next

            '*** PROCEDO AD LA RIMOZIONE DEI VECCHI BOTTONI AL MIO SPOSTAMENTO.
            Dim collButtons As Collection = GetListButtonsMultiSelected(aNodeButtonTarget.Parent)
            ' One button is removed per pass, and the For Each is left at once because removing a
            ' control changes the Controls collection being enumerated. The list is then queried
            ' again until no multi-selected button remains.
            Do While collButtons.Count > 0
                For Each aBtn As clsButtonNode In aNodeButtonTarget.Parent.Controls
                    If aBtn.MultiSelected Then
                        Tastiera.RemoveNode(aBtn.Node)
                        RemoveButton(aBtn)
                        Exit For
                    End If
                Next
                collButtons = GetListButtonsMultiSelected(aNodeButtonTarget.Parent)
            Loop

            ' The target becomes the selected button, and its node becomes NodeParent, the parent
            ' for every node created below.
            SelectedButton = aNodeButtonTarget
            NodeParent = SelectedButton.Node
            '*** VERIFICO SE SONO NEL PANNELLO TASTI FISSI
            Dim isPnlCategorie = DragIsPanelCategorie(aNodeButtonTarget.Parent)
            Dim aPoint As Point = New Point
            Dim aNode As clsNodeTastiera = Nothing
            ' This first counter is replaced before it is used; each rebuilt node takes its own
            ' fresh counter from GetNewCounter inside the loop.
            Dim aCounter As Int64 = Tastiera.GetNewCounter()
            For Each cNode As clsNodeTastiera In aColl
                aCounter = Tastiera.GetNewCounter()
                '*** CREO IL NUOVO NODO
                aNode = New clsNodeTastiera(Tastiera.IdTastiera, aCounter, cNode.Button.Text, cNode.TypeOfNode, _
                                            NodeParent, cNode.Button.Image)
                ' Only Articolo and Categoria nodes carry an extra payload to copy. Other types
                ' keep just the text, type and image passed to the constructor.
                Select Case cNode.TypeOfNode
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
                        aNode.Articolo = cNode.Articolo
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Categoria
                        aNode.Categoria = cNode.Categoria
                End Select
                '*** AGGIUNGO IL NUOVO NODO
                Tastiera.AddNode(aNode, NodeParent)
                '*** AGGIUNGO IL NUOVO BOTTONE
                If isPnlCategorie Then
                    ' GetFreePoint is asked again for every node, so each added button gets its
                    ' own free spot in the chosen panel.
                    aPoint = GetFreePoint(pnlFixTastiera)
                Else
                    aPoint = GetFreePoint(pnlTastiera)
                End If

                AddNewNodeButton(isPnlCategorie, aNode, aPoint.X, aPoint.Y)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs on every move over a button. It drags when myButtonDragging is set and resizes when
    ''' myButtonResizing is set. In every case it then updates the hover cursor, the resize mode and
    ''' the tooltip.
    ''' </summary>
    Private Sub clsButtonMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim aButton As clsButtonNode = CType(sender, clsButtonNode)
        Dim canDoMovement As Boolean = True
        Dim canMoveControls As Boolean = True
        Dim aRem As Single = 0
        Dim aColPrec As New Collection

        ' aColPrec holds the buttons to act on: all multi-selected buttons of the same panel, or
        ' just the hovered one. The cell highlights of both panels are cleared so the loop below
        ' can rebuild them for the whole group.
        If aButton.MultiSelected Then
            aColPrec = GetListButtonsMultiSelected(CType(aButton.Parent, clsPanelTastiera))
            pnlFixTastiera.ResetCurrentCellDirections()
            pnlTastiera.ResetCurrentCellDirections()
        Else
            aColPrec.Add(aButton)
        End If

        If myButtonDragging Then
            ' Holding Ctrl over a multi-selected button turns the internal move into a WinForms
            ' drag-and-drop carrying this button. Clearing myButtonDragging stops later moves from
            ' repositioning buttons after the drop.
            If Not Tastiera.ViewFix AndAlso (aButton.MultiSelected And (Control.ModifierKeys And Keys.Control)) Then
                myButtonDragging = False
                aButton.DoDragDrop(CObj(aButton), System.Windows.Forms.DragDropEffects.Copy)
                ToolTipButtons.Tag = CObj("")
                ToolTipButtons.SetToolTip(sender, "")
                Exit Sub
            End If

            ' Keeps the hover-cursor block below from running while buttons are being dragged.
            canDoMovement = False
            ' aButton is reassigned by this loop, so the code after it sees the last button in
            ' aColPrec rather than the sender.
            For Each aButton In aColPrec
                ' Converting to screen and back through the same control returns e.X, e.Y
                ' unchanged. The target is the button location moved by the mouse point minus
                ' myPointClicked. Example: mouse (30,20), clicked (10,5), location (100,80) give
                ' (120,95) before snapping.
                aMoveToPoint = Me.PointToScreen(New Point(e.X, e.Y))
                aMoveToPoint = Me.PointToClient(New Point(aMoveToPoint.X, aMoveToPoint.Y))
                '*** SPOSTO IL PUNTO IN BASE AL PUNTO DI PARTENZA CLICCATO
                aMoveToPoint.Offset(myPointClicked.X * -1, myPointClicked.Y * -1)
                aMoveToPoint.Offset(aButton.Location.X * 1, aButton.Location.Y * 1)

                '*** VALUTO SE FARE IL SNAP SULLA FIGURA
                Dim aGridSize As Integer = 0
                Dim aSize As Size = New Size(1, 1)
                If Not aButton.Node Is Nothing Then
                    Select Case aButton.Node.TypeOfNode
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
                            aGridSize = pnlTastiera.GridSize
                            aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                            If Not aButton.MultiSelected Then
                                pnlTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                            Else
                                pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                            End If
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Categoria
                            If DragIsPanelArticoli(aButton.Parent) Then
                                aGridSize = pnlTastiera.GridSize
                                aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                                If Not aButton.MultiSelected Then
                                    pnlTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                                Else
                                    pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                                End If
                            ElseIf DragIsPanelCategorie(aButton.Parent) Then
                                aGridSize = pnlFixTastiera.GridSize
                                aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                                If Not aButton.MultiSelected Then
                                    pnlFixTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                                Else
                                    pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                                End If
                            End If
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu
                            If DragIsPanelArticoli(aButton.Parent) Then
                                aGridSize = pnlTastiera.GridSize
                                aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                                If Not aButton.MultiSelected Then
                                    pnlTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                                Else
                                    pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                                End If
                            ElseIf DragIsPanelCategorie(aButton.Parent) Then
                                aGridSize = pnlFixTastiera.GridSize
                                aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                                If Not aButton.MultiSelected Then
                                    pnlFixTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                                Else
                                    pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                                End If
                            End If
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Funzione
                            If DragIsPanelArticoli(aButton.Parent) Then
                                aGridSize = pnlTastiera.GridSize
                                aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                                If Not aButton.MultiSelected Then
                                    pnlTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                                Else
                                    pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                                End If
                            ElseIf DragIsPanelCategorie(aButton.Parent) Then
                                aGridSize = pnlFixTastiera.GridSize
                                aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                                If Not aButton.MultiSelected Then
                                    pnlFixTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                                Else
                                    pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                                End If
                            End If
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Undefined
                            aGridSize = pnlTastiera.GridSize
                            aSize = New Size(System.Math.Ceiling(aButton.Width / aGridSize), System.Math.Ceiling(aButton.Height / aGridSize))
                            If Not aButton.MultiSelected Then
                                pnlTastiera.SetCurrentCellDirections(aButton.Location, aSize)
                            Else
                                pnlTastiera.AddCurrentCellDirections(aButton.Location, aSize)
                            End If
                    End Select
                Else
                    ' A button without a node still snaps to pnlTastiera's grid but highlights no
                    ' cells.
                    aGridSize = pnlTastiera.GridSize
                End If

                ' Snaps to the nearest grid multiple. For X=127 and grid 20: Round(6.35)=6, and 7
                ' < 13 gives 120. For X=130, Round(6.5)=6 (banker's rounding), and 10 is not less
                ' than 10, so the result is 140.
                If aMoveToPoint.X / aGridSize <> System.Math.Round(aMoveToPoint.X / aGridSize) Then
                    aRem = System.Math.Round(aMoveToPoint.X / aGridSize)
                    If System.Math.Abs(aMoveToPoint.X - (aRem * aGridSize)) < System.Math.Abs(aMoveToPoint.X - ((aRem + 1) * aGridSize)) Then
                        aMoveToPoint.X = aRem * aGridSize
                    Else
                        aMoveToPoint.X = (aRem + 1) * aGridSize
                    End If
                End If

                If aMoveToPoint.Y / aGridSize <> System.Math.Round(aMoveToPoint.Y / aGridSize) Then
                    aRem = System.Math.Round(aMoveToPoint.Y / aGridSize)
                    If System.Math.Abs(aMoveToPoint.Y - (aRem * aGridSize)) < System.Math.Abs(aMoveToPoint.Y - ((aRem + 1) * aGridSize)) Then
                        aMoveToPoint.Y = aRem * aGridSize
                    Else
                        aMoveToPoint.Y = (aRem + 1) * aGridSize
                    End If
                End If

                '*** VERIFICO SE RIENTRAGNO NEL CONTAINER 
                If aMoveToPoint.X < Me.Padding.Left Then aMoveToPoint.X = Me.Padding.Left
                ' Only the left and top edges are clamped to the control's padding; there is no
                ' right or bottom limit here.
                If aMoveToPoint.Y < Me.Padding.Top Then aMoveToPoint.Y = Me.Padding.Top

                If canMoveControls Then
                    ' NeedToSave is combined with Or, so once a real position change sets it,
                    ' later equal positions during the same drag do not clear it.
                    Tastiera.NeedToSave = Tastiera.NeedToSave Or Not aButton.Location.X = aMoveToPoint.X Or _
                                                              Not aButton.Location.Y = aMoveToPoint.Y
                    aButton.Location = aMoveToPoint
                End If
                ' Only a single dragged button is raised above its siblings; a group keeps its
                ' z-order.
                If Not aButton.MultiSelected Then
                    aButton.BringToFront()
                End If
            Next
            '*** QUI SONO IN MODALITA DI RESIZE
        ElseIf myButtonResizing Then
            ToolTipButtons.Tag = CObj("")
            ToolTipButtons.SetToolTip(sender, "")
            aMoveToPoint = Me.PointToScreen(New Point(e.X, e.Y))
            aMoveToPoint = Me.PointToClient(New Point(aMoveToPoint.X, aMoveToPoint.Y))
            ' A move event without any displacement since the last recorded point changes nothing.
            If aMoveToPoint.X = myPointClicked.X And aMoveToPoint.Y = myPointClicked.Y Then
            Else
                Dim aOldPoint As Point
                canDoMovement = False
                aOldPoint = aMoveToPoint
                ' The delta is measured from myPointClicked, which is then moved to the current
                ' point, so each event applies only the increment. For example, clicked (100,50)
                ' and mouse (108,47) add 8 to the width and take 3 from the height in the
                ' both-directions mode. Every button in the group gets the same delta.
                aMoveToPoint.X = aMoveToPoint.X - myPointClicked.X
                aMoveToPoint.Y = aMoveToPoint.Y - myPointClicked.Y
                For Each aButton In aColPrec
                    myPointClicked = aOldPoint
                    Dim aOldSize As Size = aButton.Size
                    If canMoveControls Then
                        Select Case myButtonResizeType
                            Case TypeOfResize.ResizeHorizontal
                                aButton.Size = New Size(aButton.Size.Width + aMoveToPoint.X, aButton.Size.Height)
                            Case TypeOfResize.ResizeVertical
                                aButton.Size = New Size(aButton.Size.Width, aButton.Size.Height + aMoveToPoint.Y)
                            Case TypeOfResize.RisizeHorizontalAndVertical
                                aButton.Size = New Size(aButton.Size.Width + aMoveToPoint.X, aButton.Size.Height + aMoveToPoint.Y)
                        End Select
                    End If
                    ' Whatever the size comparison gives, NeedToSave is left True for every button
                    ' handled here.
                    Tastiera.NeedToSave = Not (aButton.Size.Width = aOldSize.Width) Or Not (aButton.Size.Height = aOldSize.Height)
                    aButton.Invalidate()
                    Tastiera.NeedToSave = True
                Next

            End If
        End If

        Dim nodeTypeSet As Boolean = True
        Try
            Dim t As Integer = aButton.Node.TypeOfNode
        Catch ex As Exception
        End Try
        ' The hot zones are 15 px wide along the right and bottom edges. On a 120x60 button,
        ' (110,50) falls in the corner and gives a diagonal resize, (110,10) a horizontal resize,
        ' (30,50) a vertical resize, and anything else the arrow cursor with no resize.
        If canDoMovement Then
            '*** VALUTO SE VISUALIZZARE LA FRECCIA PER IL RESIZE DEL BOTTONE
            If e.X >= aButton.Width - 15 Then
                If e.Y >= aButton.Height - 15 Then
                    '*** imposto il cursore per ridimensionare
                    If nodeTypeSet Then
                        Me.Cursor = Cursors.SizeNWSE
                        myButtonCanResize = True
                        myButtonResizeType = TypeOfResize.RisizeHorizontalAndVertical
                    Else
                        Me.Cursor = System.Windows.Forms.Cursors.SizeNS
                        myButtonCanResize = True
                        myButtonResizeType = TypeOfResize.ResizeVertical
                    End If
                Else
                    If nodeTypeSet Then
                        Me.Cursor = System.Windows.Forms.Cursors.SizeWE
                        myButtonCanResize = True
                        myButtonResizeType = TypeOfResize.ResizeHorizontal
                    End If
                End If
            Else
                If e.Y >= aButton.Height - 15 Then
                    Me.Cursor = System.Windows.Forms.Cursors.SizeNS
                    myButtonCanResize = True
                    myButtonResizeType = TypeOfResize.ResizeVertical
                Else
                    Me.Cursor = System.Windows.Forms.Cursors.Arrow
                    myButtonCanResize = False
                    myButtonResizeType = TypeOfResize.NoResize
                End If
            End If

        End If

        ' The tooltip Tag holds the mode ("BRESIZE" or "BMOVE") plus the node id, so SetToolTip
        ' runs only when the mode or the hovered node changes, not on every move. The sender's
        ' Node must be set here.
        If myButtonCanResize Then
            If Not ToolTipButtons.Tag = "BRESIZE" & CType(sender, clsButtonNode).Node.IdNodo.ToString Then
                ToolTipButtons.Tag = "BRESIZE" & CType(sender, clsButtonNode).Node.IdNodo.ToString
                If Not aButton.MultiSelected Then
                    ToolTipButtons.SetToolTip(sender, "Trascinare il mouse con il tasto destro premuto per dimensionare il bottone.")
                    ToolTipButtons.ToolTipTitle = "Ridimensiona bottone " & CType(sender, clsButtonNode).Text & " ."
                ElseIf aColPrec.Count > 1 Then
                    ToolTipButtons.SetToolTip(sender, "Trascinare il mouse con il tasto destro premuto per dimensionare i bottoni selezionati.")
                    ToolTipButtons.ToolTipTitle = "Ridimensiona i bottoni selezionati."
                Else
                    ToolTipButtons.SetToolTip(sender, "Trascinare il mouse con il tasto destro premuto per dimensionare il bottone.")
                    ToolTipButtons.ToolTipTitle = "Ridimensiona bottone " & CType(sender, clsButtonNode).Text & " ."
                End If
            End If
        Else
            If Not ToolTipButtons.Tag = "BMOVE" & CType(sender, clsButtonNode).Node.IdNodo.ToString Then
                ToolTipButtons.Tag = "BMOVE" & CType(sender, clsButtonNode).Node.IdNodo.ToString
                If Not aButton.MultiSelected Then
                    ToolTipButtons.SetToolTip(sender, "Trascinare il mouse con il tasto destro premuto per spostare il bottone.")
                    ToolTipButtons.ToolTipTitle = "Sposta bottone " & CType(sender, clsButtonNode).Text & " ."
                ElseIf aColPrec.Count > 1 Then
                    ToolTipButtons.SetToolTip(sender, _
                                              "Trascinare il mouse con il tasto destro premuto per spostare i bottoni selezionati." & vbCrLf & vbCrLf & _
                                              "Premere CTRL per trascinare i bottoni selezionati all'interno di una categoria." & vbCrLf)
                    ToolTipButtons.ToolTipTitle = "Sposta bottoni selezionati."
                Else
                    ToolTipButtons.SetToolTip(sender, _
                                              "Trascinare il mouse con il tasto destro premuto per spostare il bottone." & vbCrLf & vbCrLf & _
                                              "Premere CTRL per trascinare il bottone selezionato all'interno di una categoria." & vbCrLf)
                    ToolTipButtons.ToolTipTitle = "Sposta bottone " & CType(sender, clsButtonNode).Text & " ."
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaving a button resets the cursor and the resize flag and empties the tooltip Tag, so the
    ''' next hover sets the tooltip again. It also clears the cell highlights on both panels.
    ''' </summary>
    Private Sub clsButtonMouseLeave(sender As Object, e As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        myButtonCanResize = False
        ToolTipButtons.Tag = CObj("")
        ToolTipButtons.SetToolTip(sender, "")
        pnlTastiera.ResetCurrentCellDirections()
        pnlFixTastiera.ResetCurrentCellDirections()
    End Sub

    ''' <summary>
    ''' Without an active resize, releasing the button ends any drag. The multi-selection is cleared
    ''' only if a drag was under way, the highlights are reset and the panel size is adjusted. The
    ''' early exit leaves the resize fields untouched.
    ''' </summary>
    Private Sub clsButtonMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If Not myButtonResizing Then
            If myButtonDragging Then
                ResetListButtonsMultiSelected()
            End If
            myButtonDragging = False
            pnlTastiera.ResetCurrentCellDirections()
            pnlFixTastiera.ResetCurrentCellDirections()
            pnlTastiera.AdjustSizeToClientOrToParent()
            Exit Sub
        End If
        If myButtonResizing Then
            Dim aButton As clsButtonNode = CType(sender, clsButtonNode)
            Dim aColl As New Collection
            If aButton.MultiSelected Then
                ' As in the move handler, a multi-selected button resizes the whole group from its
                ' panel; otherwise only the released button is resized.
                aColl = GetListButtonsMultiSelected(CType(aButton.Parent, clsPanelTastiera))
                pnlFixTastiera.ResetCurrentCellDirections()
                pnlTastiera.ResetCurrentCellDirections()
            Else
                aColl.Add(aButton)
            End If

            For Each aButton In aColl
                ' The bottom-right corner is snapped and the size is derived from it, so Left and
                ' Top stay fixed. With Left 40, Top 20, Right 167, Bottom 93 and grid 20, the
                ' corner becomes (160,100) and the size 120x80.
                Dim aPoint As Point = New Point(aButton.Right, aButton.Bottom)
                Dim aRem As Integer = 0
                Dim aGridSize As Integer = 0
                If Not aButton.Node Is Nothing Then
                    ' The grid choice here differs slightly from the move handler: a Categoria,
                    ' SubMenu or Funzione button outside the articoli panel always takes
                    ' pnlFixTastiera's grid.
                    Select Case aButton.Node.TypeOfNode
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
                            aGridSize = pnlTastiera.GridSize

                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Categoria
                            If DragIsPanelArticoli(aButton.Parent) Then
                                aGridSize = pnlTastiera.GridSize
                            Else
                                aGridSize = pnlFixTastiera.GridSize
                            End If
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu
                            aGridSize = pnlFixTastiera.GridSize
                            If DragIsPanelArticoli(aButton.Parent) Then
                                aGridSize = pnlTastiera.GridSize
                            Else
                                aGridSize = pnlFixTastiera.GridSize
                            End If
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Funzione
                            aGridSize = pnlFixTastiera.GridSize
                            If DragIsPanelArticoli(aButton.Parent) Then
                                aGridSize = pnlTastiera.GridSize
                            Else
                                aGridSize = pnlFixTastiera.GridSize
                            End If
                        Case clsNodeTastiera.DefTypeOfNodeTastiera.Undefined
                            aGridSize = pnlTastiera.GridSize
                    End Select
                Else
                    aGridSize = pnlTastiera.GridSize
                End If

                '*** CALCOLO DI QUANTO DEVO SPOSTARE IN BASE ALLA GRIGLIA DI SNAP
                If aPoint.X / aGridSize <> Math.Round(aPoint.X / aGridSize, 0) Then
                    aRem = CInt(Math.Round(aPoint.X / aGridSize, 0))
                    If Math.Abs(aPoint.X - (aRem * aGridSize)) < Math.Abs(aPoint.X - ((aRem + 1) * aGridSize)) Then
                        aPoint.X = (aRem * aGridSize)
                    Else
                        aPoint.X = ((aRem + 1) * aGridSize)
                    End If
                End If

                '*** CALCOLO DI QUANTO DEVO SPOSTARE IN BASE ALLA GRIGLIA DI SNAP
                If aPoint.Y / aGridSize <> Math.Round(aPoint.Y / aGridSize, 0) Then
                    aRem = CInt(Math.Round(aPoint.Y / aGridSize, 0))
                    If Math.Abs(aPoint.Y - (aRem * aGridSize)) < Math.Abs(aPoint.Y - ((aRem + 1) * aGridSize)) Then
                        aPoint.Y = (aRem * aGridSize)
                    Else
                        aPoint.Y = ((aRem + 1) * aGridSize)
                    End If
                End If

                aButton.Size = New Size(aPoint.X - aButton.Left, aPoint.Y - aButton.Top)
                Tastiera.NeedToSave = True
            Next

            ' After a resize the multi-selection is always cleared, so the next action starts from
            ' a single button.
            ResetListButtonsMultiSelected()

        End If
        ' The panel is adjusted to the new button extents, and the resize state is cleared for the
        ' next press.
        pnlTastiera.AdjustSizeToClientOrToParent()
        myButtonResizing = False
        myButtonResizeType = TypeOfResize.NoResize
    End Sub

    ''' <summary>
    ''' Only left clicks count. With Ctrl held, the button's multi-selection is toggled and
    ''' SelectedButton is left unchanged. A plain click clears every multi-selection and makes the
    ''' sender the selected button. Any exception raised here is discarded.
    ''' </summary>
    Private Sub clsButtonMouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If (Control.ModifierKeys And Keys.Control) <> 0 Then
                    CType(sender, clsButtonNode).MultiSelected = Not CType(sender, clsButtonNode).MultiSelected
                Else
                    ResetListButtonsMultiSelected()
                    SelectedButton = CType(sender, clsButtonNode)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
