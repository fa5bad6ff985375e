' Fills the keyboard control from oTastiera and handles mouse and drag events on its node buttons.
' LoadItemsFromTastiera resets the control and then works on the node in NodeParent. With ViewFix
' on, it puts the root's Articolo buttons into pnlFixTastiera; it puts the parent's children into
' pnlTastiera. It sets TrackBarFix and TrackBarTas from a stored grid width or from one derived
' from button sizes and edges. Every added button is wired by AddHandlerEventToNodeButton.
' clsButtonMouseDown updates SelectedButton, NodeParent and the drag and resize flags.
Imports ClassiArticolo

Partial Public Class usrTastiera
    Inherits System.Windows.Forms.UserControl

    Private Sub LoadItemsFromTastiera()

        Try
            ' These flags record whether each trackbar already has its value, so the later
            ' fallbacks do not overwrite a value chosen earlier.
            Dim TastieraViewFixInit, TastieraViewTaInit As Boolean

            TastieraViewFixInit = False
            TastieraViewTaInit = False

            ' The reset runs before the Nothing check, so the control is cleared even when there
            ' is no keyboard to load.
            ResetTastieraInside()

            If Not oTastiera Is Nothing Then
                Dim oParentNode As clsNodeTastiera
                Dim TrackBarTasValue, TrackBarFixValue As Single
                Dim oButton As clsButtonNode

                ' NodeParent is the node whose children fill the scrolling panel; with no parent
                ' node, only the reset above takes effect.
                oParentNode = NodeParent

                TrackBarTasValue = 0
                TrackBarFixValue = 0

                If Not oParentNode Is Nothing Then
                    ' A stored grid width on the parent wins over any size computed below (see the
                    ' TrackBarTas branch that tests TrackBarTasValue > 0).
                    TrackBarTasValue = oParentNode.GridWidth
                    ' At the root the label shows "..." instead of a description.
                    If NodeParent.IdNodo <> oTastiera.Root.IdNodo Then
                        lblNomeCategoria.Text = NodeParent.Descr
                    Else
                        lblNomeCategoria.Text = "..."
                    End If
                    If oTastiera.ViewFix Then
                        'controlla grandezza minima dei pulsanti per adeguare la grandezza della tastiera statica
                        Dim oNode As clsNodeTastiera
                        Dim MinWidth As Single

                        ' -1 means no qualifying button has been measured yet; any real size
                        ' replaces it.
                        MinWidth = -1
                        ' A positive GridWidth on the root sets the fixed trackbar directly.
                        ' Otherwise the smallest side of the root's Articolo buttons is used:
                        ' buttons of 80x60 and 50x70 give 50, raised to TrackBarFix.Minimum if
                        ' that is larger.
                        TrackBarFixValue = oTastiera.Root.GridWidth
                        If TrackBarFixValue > 0 Then
                            ' CInt rounds the Single to the nearest whole number, with ties going
                            ' to the even value.
                            TrackBarFix.Value = CInt(TrackBarFixValue)
                            TastieraViewFixInit = True
                        Else
                            For Each oNode In oTastiera.Root.NodeChilds
                                If oNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                                Or oNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                                Then
                                    If MinWidth = -1 Then
                                        MinWidth = Math.Min(oNode.Button.Width, oNode.Button.Height)
                                    Else
                                        MinWidth = Math.Min(MinWidth, Math.Min(oNode.Button.Width, oNode.Button.Height))
                                    End If
                                End If
                            Next
                            If MinWidth <> -1 Then
                                If MinWidth < TrackBarFix.Minimum Then
                                    MinWidth = TrackBarFix.Minimum
                                End If
                                TrackBarFix.Value = CInt(MinWidth)
                                TastieraViewFixInit = True
                            End If
                        End If


                        ' The width starts at 0 so that the loop below grows it to the rightmost
                        ' button edge it adds.
                        pnlFixTastiera.Width = 0
                    End If
                    'costruzione tastiera BOTTONI NODI FISSI
                    Dim oTemp As clsNodeTastiera
                    Dim PointTemp As Point = New Point(0, 0)
                    Dim collNodeValued As New Collection

                    Dim FirstFixNodeToControl As Point
                    Dim oCurrentButton, oFirstButton As clsButtonNode

                    oCurrentButton = Nothing
                    oFirstButton = Nothing

                    If oTastiera.ViewFix Then
                        For Each oTemp In oTastiera.Root.NodeChilds
                            If oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                            Or oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                            Then
                                ' Only while no value was set above, the first button wider than
                                ' TrackBarFix.Minimum supplies the trackbar value.
                                If TrackBarFixValue > 0 Then
                                    TrackBarFix.Value = CInt(TrackBarFixValue)
                                    TastieraViewFixInit = True
                                Else
                                    If Not TastieraViewFixInit Then
                                        If Not oTemp.Button Is Nothing Then
                                            If oTemp.Button.Size.Width > TrackBarFix.Minimum Then
                                                TrackBarFix.Value = oTemp.Button.Size.Width
                                                TastieraViewFixInit = True
                                            End If
                                        End If
                                    End If
                                End If

                                ' A button with Right = 200 and 5 pixels of padding on each side
                                ' makes the panel 200 + 10 + 4 = 214 wide.
                                If pnlFixTastiera.Width < oTemp.Button.Right Then
                                    pnlFixTastiera.Width = oTemp.Button.Right + pnlFixTastiera.Padding.Horizontal + 4
                                End If
                                pnlFixTastiera.Controls.Add(oTemp.Button)

                                oTemp.Button.Visible = True
                                oTemp.Button.BringToFront()
                                oTemp.Button.Enabled = True

                                ' Handlers are attached on every load, and AddHandler adds another
                                ' subscription each time it runs for the same button.
                                AddHandlerEventToNodeButton(oTemp.Button)
                                ' Location is aligned before size, both to pnlFixTastiera's grid
                                ' step.
                                AlignToGridButtonLOCATION(oTemp.Button, CInt(pnlFixTastiera.GridSize), pnlFixTastiera)
                                AlignToGridButtonSIZE(oTemp.Button, CInt(pnlFixTastiera.GridSize))
                            End If
                        Next
                        'faccio un giro per salvare la posizione massima per allineare i pulsanti in fondo
                        For Each oCurrentButton In pnlFixTastiera.Controls
                            If oCurrentButton.Location.Y > PointTemp.Y Then
                                PointTemp.Y = oCurrentButton.Location.Y
                            End If
                        Next

                        ' Each pass picks the unprocessed button with the smallest Y below the
                        ' maximum, brings it to front and records its IdNodo, so upper buttons
                        ' come to front first and lower ones end on top. With Y values 0, 40 and
                        ' 80, the passes pick 0, then 40, then find nothing, because 80 is not
                        ' below 80, and exit.
                        For Each oCurrentButton In pnlFixTastiera.Controls
                            FirstFixNodeToControl = PointTemp
                            oFirstButton = Nothing
                            For Each oButton In pnlFixTastiera.Controls
                                ' collNodeValued is keyed by IdNodo text; checking Contains first
                                ' keeps Collection.Add from throwing on a duplicate key.
                                If Not collNodeValued.Contains(CStr(oButton.Node.IdNodo)) Then
                                    If oButton.Location.Y < FirstFixNodeToControl.Y Then
                                        FirstFixNodeToControl.Y = oButton.Location.Y
                                        oFirstButton = oButton
                                    End If
                                End If
                            Next

                            If Not oFirstButton Is Nothing Then
                                oFirstButton.BringToFront()
                                collNodeValued.Add(CStr(oFirstButton.Node.IdNodo), CStr(oFirstButton.Node.IdNodo))
                            Else
                                Exit For
                            End If
                        Next
                    End If

                    'costruzione tastiera BOTTONI NODI SCORREVOLI
                    Dim MinWidthTa As Single = -1
                    ' Both sorted lists start with edge 0, so the gap measurement below begins
                    ' from the panel origin and a button at 0 adds no duplicate key.
                    Dim colTop As New SortedList
                    Dim colLeft As New SortedList
                    colTop.Add(0, 0)
                    colLeft.Add(0, 0)
                    ' The parent's children count when they are Articolo or Funzione, or for any
                    ' type when ViewFix is off. Their distinct top, bottom, left and right edges
                    ' are stored in sorted order.
                    For Each oTemp In oParentNode.NodeChilds
                        If oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                        Or oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione _
                        Or Not oTastiera.ViewFix _
                        Then
                            'recupero la minima larghezza o altezza per ricavare la grandezza minima consentita
                            If Not colTop.Contains(oTemp.Button.Top) Then
                                colTop.Add(oTemp.Button.Top, oTemp.Button.Top)
                            End If
                            If Not colTop.Contains(oTemp.Button.Bottom) Then
                                colTop.Add(oTemp.Button.Bottom, oTemp.Button.Bottom)
                            End If

                            If Not colLeft.Contains(oTemp.Button.Left) Then
                                colLeft.Add(oTemp.Button.Left, oTemp.Button.Left)
                            End If
                            If Not colLeft.Contains(oTemp.Button.Right) Then
                                colLeft.Add(oTemp.Button.Right, oTemp.Button.Right)
                            End If
                        End If
                    Next
                    ' More than one entry means at least one child added an edge besides 0.
                    If colTop.Count > 1 Or colLeft.Count > 1 Then
                        Dim diff, DiffPrev As Single
                        DiffPrev = 0
                        ' MinWidthTa becomes the smallest gap between consecutive sorted edges
                        ' across both lists. Tops at 0 and 100 with height 80 give edges 0, 80,
                        ' 100 and 180, so the gaps are 80, 20 and 80 and the result is 20. An
                        ' entry of 0 restarts DiffPrev for each list.
                        For Each item As DictionaryEntry In colTop
                            If item.Value = 0 Then
                                DiffPrev = item.Value
                            Else
                                If MinWidthTa = -1 Then
                                    MinWidthTa = item.Value - DiffPrev
                                Else
                                    MinWidthTa = Math.Min(MinWidthTa, item.Value - DiffPrev)
                                End If
                                DiffPrev = item.Value
                            End If
                        Next
                        For Each item As DictionaryEntry In colLeft
                            If item.Value = 0 Then
                                DiffPrev = item.Value
                            Else
                                If MinWidthTa = -1 Then
                                    MinWidthTa = item.Value - DiffPrev
                                Else
                                    MinWidthTa = Math.Min(MinWidthTa, item.Value - DiffPrev)
                                End If
                                DiffPrev = item.Value
                            End If
                        Next

                        If MinWidthTa <> -1 Then
                            Dim AllPositionInvalid As Boolean
                            AllPositionInvalid = False
                            ' The value is lowered by 1 until every edge and every gap is an exact
                            ' multiple of it, or until it reaches TrackBarTas.Minimum.
                            ' AllPositionInvalid ends True only when every check passes. Edges 0,
                            ' 30 and 50 start at 20; 30/20 is not whole, so it steps down to 10,
                            ' where 30, 50, 30 and 20 all divide evenly.
                            Do Until AllPositionInvalid Or MinWidthTa <= TrackBarTas.Minimum
                                AllPositionInvalid = True
                                For Each item As DictionaryEntry In colTop
                                    If item.Value = 0 Then
                                        DiffPrev = item.Value
                                    Else
                                        ' Both the absolute edge and its distance from the
                                        ' previous edge must divide evenly. The first failure
                                        ' leaves the list early and keeps the loop going.
                                        If Math.Ceiling(item.Value / MinWidthTa) <> item.Value / MinWidthTa Then
                                            AllPositionInvalid = False
                                            Exit For
                                        End If
                                        If Math.Ceiling((item.Value - DiffPrev) / MinWidthTa) <> (item.Value - DiffPrev) / MinWidthTa Then
                                            AllPositionInvalid = False
                                            Exit For
                                        End If
                                        DiffPrev = item.Value
                                    End If
                                Next
                                For Each item As DictionaryEntry In colLeft
                                    If item.Value = 0 Then
                                        DiffPrev = item.Value
                                    Else
                                        If Math.Ceiling(item.Value / MinWidthTa) <> item.Value / MinWidthTa Then
                                            AllPositionInvalid = False
                                            Exit For
                                        End If
                                        If Math.Ceiling((item.Value - DiffPrev) / MinWidthTa) <> (item.Value - DiffPrev) / MinWidthTa Then
                                            AllPositionInvalid = False
                                            Exit For
                                        End If
                                        DiffPrev = item.Value
                                    End If
                                Next
                                ' Lowering happens only after both lists were checked against the
                                ' same candidate value.
                                If Not AllPositionInvalid Then
                                    MinWidthTa -= 1
                                End If
                            Loop
                        End If

                        ' The grid step is then capped by the smallest side of the qualifying root
                        ' children's buttons. A grid of 10 with a smallest side of 60 stays 10.
                        For Each oTemp In oTastiera.Root.NodeChilds
                            If oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                            Or oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione _
                            Or Not oTastiera.ViewFix _
                            Then
                                If MinWidthTa = -1 Then
                                    MinWidthTa = Math.Min(oTemp.Button.Width, oTemp.Button.Height)
                                Else
                                    MinWidthTa = Math.Min(MinWidthTa, Math.Min(oTemp.Button.Width, oTemp.Button.Height))
                                End If
                            End If
                        Next
                    Else
                        ' With no edges collected, only the root children's smallest button side
                        ' supplies MinWidthTa.
                        For Each oTemp In oTastiera.Root.NodeChilds
                            If oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                            Or oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione _
                            Or Not oTastiera.ViewFix _
                            Then
                                If MinWidthTa = -1 Then
                                    MinWidthTa = Math.Min(oTemp.Button.Width, oTemp.Button.Height)
                                Else
                                    MinWidthTa = Math.Min(MinWidthTa, Math.Min(oTemp.Button.Width, oTemp.Button.Height))
                                End If
                            End If
                        Next
                    End If

                    ' The parent's stored grid width has priority. Otherwise the derived size is
                    ' raised to TrackBarTas.Minimum if needed. With neither, the trackbar waits
                    ' for the first button added below.
                    If MinWidthTa <> -1 Then
                        If TrackBarTasValue > 0 Then
                            TrackBarTas.Value = CInt(TrackBarTasValue)
                            TastieraViewTaInit = True
                        Else
                            If MinWidthTa < TrackBarTas.Minimum Then
                                MinWidthTa = TrackBarTas.Minimum
                            End If
                            TrackBarTas.Value = CInt(MinWidthTa)
                            TastieraViewTaInit = True
                        End If
                    Else
                        If TrackBarTasValue > 0 Then
                            TrackBarTas.Value = CInt(TrackBarTasValue)
                            TastieraViewTaInit = True
                        End If
                    End If

                    ' Only the Articolo and Funzione cases add the button to pnlTastiera. Other
                    ' types that qualify because ViewFix is off are made visible and wired, but
                    ' this Select adds them to no panel.
                    For Each oTemp In oParentNode.NodeChilds
                        If oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                        Or oTemp.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione _
                        Or Not oTastiera.ViewFix _
                        Then
                            Select Case oTemp.TypeOfNode
                                Case clsNodeTastiera.DefTypeOfNodeTastiera.Articolo, clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
                                    pnlTastiera.Controls.Add(oTemp.Button)
                                Case clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
                                    pnlTastiera.Controls.Add(oTemp.Button)
                                Case clsNodeTastiera.DefTypeOfNodeTastiera.Funzione
                                    pnlTastiera.Controls.Add(oTemp.Button)
                                Case clsNodeTastiera.DefTypeOfNodeTastiera.Categoria
                            End Select
                            ' The fallback takes the width of the first qualifying child's button
                            ' when no earlier step set TrackBarTas.
                            If Not TastieraViewTaInit Then
                                TrackBarTas.Value = oTemp.Button.Size.Width
                                TastieraViewTaInit = True
                            End If

                            oTemp.Button.Visible = True
                            oTemp.Button.Enabled = True
                            oTemp.Button.BringToFront()

                            AddHandlerEventToNodeButton(oTemp.Button)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any exception shows its full text and stops the rest of the load, so buttons added
            ' before the failure stay in the panels.
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the multi-selected buttons of one panel in control order; an empty collection means
    ''' none are selected.
    ''' </summary>
    Private Function GetListButtonsMultiSelected(ByVal oPanelTastiera As clsPanelTastiera) As Collection
        Dim oControl As clsButtonNode
        Dim oListButtonsMultiSel As New Collection
        For Each oControl In oPanelTastiera.Controls
            If oControl.MultiSelected Then
                oListButtonsMultiSel.Add(oControl)
            End If
        Next
        GetListButtonsMultiSelected = oListButtonsMultiSel
    End Function
    ''' <summary>
    ''' Clears multi-selection in both the scrolling and the fixed panel.
    ''' </summary>
    Private Sub ResetListButtonsMultiSelected()
        Dim oButton As clsButtonNode
        For Each oButton In pnlTastiera.Controls
            If oButton.MultiSelected Then
                oButton.MultiSelected = False
            End If
        Next
        For Each oButton In pnlFixTastiera.Controls
            If oButton.MultiSelected Then
                oButton.MultiSelected = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Wires the button to the control's mouse and drag handlers. Each call adds a full set of
    ''' subscriptions.
    ''' </summary>
    Private Sub AddHandlerEventToNodeButton(ByVal oButton As clsButtonNode)
        AddHandler oButton.MouseDown, AddressOf clsButtonMouseDown
        AddHandler oButton.MouseMove, AddressOf clsButtonMouseMove
        AddHandler oButton.MouseUp, AddressOf clsButtonMouseUp
        AddHandler oButton.MouseClick, AddressOf clsButtonMouseClick
        AddHandler oButton.MouseLeave, AddressOf clsButtonMouseLeave
        AddHandler oButton.DragEnter, AddressOf CaptureButtonNodeDragEnter
        AddHandler oButton.DragDrop, AddressOf CaptureButtonNodeDragDrop
    End Sub
    ''' <summary>
    ''' Detaches one set of the subscriptions added by AddHandlerEventToNodeButton.
    ''' </summary>
    Private Sub RemoveHandlerEventToNodeButton(ByVal oButton As clsButtonNode)
        RemoveHandler oButton.MouseDown, AddressOf clsButtonMouseDown
        RemoveHandler oButton.MouseMove, AddressOf clsButtonMouseMove
        RemoveHandler oButton.MouseUp, AddressOf clsButtonMouseUp
        RemoveHandler oButton.MouseClick, AddressOf clsButtonMouseClick
        RemoveHandler oButton.MouseLeave, AddressOf clsButtonMouseLeave
        RemoveHandler oButton.DragEnter, AddressOf CaptureButtonNodeDragEnter
        RemoveHandler oButton.DragDrop, AddressOf CaptureButtonNodeDragDrop
    End Sub
    ''' <summary>
    ''' The sender must convert to Button, or CType throws.
    ''' </summary>
    Private Sub clsButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim oButton As Button
        oButton = CType(sender, Button)
        If e.Button = MouseButtons.Right Then
            ' A right click on the already selected button whose node has children opens its
            ' properties and marks the keyboard as needing to be saved. In every other case, the
            ' right click starts a drag or a resize.
            If Not SelectedButton Is Nothing AndAlso Not oButton Is Nothing AndAlso SelectedButton.Equals(oButton) AndAlso Not SelectedButton.Node Is Nothing AndAlso SelectedButton.Node.NodeChilds.Count > 0 Then
                Try
                    If Not SelectedButton Is Nothing Then
                        If SelectedButton.MultiSelected Then
                            Dim oListMultiSel As Collection
                            ' A multi-selected button passes its whole panel's selection, so the
                            ' properties dialog receives every selected button of that panel.
                            oListMultiSel = GetListButtonsMultiSelected(SelectedButton.Parent)
                            OpenButtonProperties(SelectedButton, oListMultiSel)
                        Else
                            OpenButtonProperties(SelectedButton)
                        End If
                        Tastiera.NeedToSave = True
                    End If
                Catch ex As Exception
                    ' An error while opening properties leaves the handler silently, before
                    ' NeedToSave is set.
                    Exit Sub
                End Try
            Else
                ' Dragging starts only when no resize is possible or running. When resizing is
                ' possible, the click starts a resize instead. Both record the click point in
                ' button coordinates.
                If Not myButtonCanResize And Not myButtonResizing Then
                    If Not myButtonDragging Then
                        myButtonDragging = True
                        myPointClicked = New Point(e.X, e.Y)
                    End If
                ElseIf myButtonCanResize And Not myButtonResizing Then
                    myButtonResizing = True
                    myPointClicked = New Point(e.X, e.Y)
                End If
            End If
        ElseIf e.Button = MouseButtons.Left Then
            ' A left click on the already selected button whose node has children moves NodeParent
            ' into that node when it is an Articolo and clears all multi-selection. Any other left
            ' click just makes this button the selected one.
            If Not SelectedButton Is Nothing AndAlso Not oButton Is Nothing AndAlso SelectedButton.Equals(oButton) AndAlso Not SelectedButton.Node Is Nothing AndAlso SelectedButton.Node.NodeChilds.Count > 0 Then
                SelectedButton = oButton
                If Not SelectedButton Is Nothing AndAlso (SelectedButton.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
                Or SelectedButton.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo) Then
                    NodeParent = SelectedButton.Node
                    ResetListButtonsMultiSelected()
                    Exit Sub
                End If
            Else
                SelectedButton = oButton
            End If
        End If
    End Sub
    ''' <summary>
    ''' Drops are accepted only when the fixed keyboard is off. A copy effect is offered for
    ''' Articolo nodes; for other buttons, the effect is left unchanged.
    ''' </summary>
    Private Sub CaptureButtonNodeDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If Not Tastiera.ViewFix Then
            Dim oButton As clsButtonNode
            oButton = sender
            If Not oButton.Node Is Nothing AndAlso (oButton.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo _
            Or oButton.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo) _
            Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub
End Class
