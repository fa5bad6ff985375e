' Edits a keyboard layout of node buttons shown on two panels, a main panel and a fixed panel,
' with drag, resize, grid and palette support. Setting Tastiera resets both panels, copies the
' layout's ViewFix mode and sets NodeParent to the root. Setting NodeParent clears the selection,
' loads that node's items and updates the path label. Setting SelectedButton may navigate into a
' category or submenu, then calls EnableEditButton to set which edit buttons are enabled.
' ResetTastiera clears the selection, unhooks and removes all buttons, then sets Tastiera to
' Nothing.
Imports System.Windows.Forms
Imports System.Drawing
Imports ClassiArticolo.clsNodeTastiera
Imports ClassiArticolo.clsTastiera
Imports ClassiArticolo

Partial Public Class usrTastiera
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Id of the current parent node. The NodeParent setter sets it to the node's IdNodo, or to 0
    ''' for Nothing, and IdParent writes it directly without changing NodeParent.
    ''' </summary>
    Private nIdParentNode As Long = 0

    ''' <summary>
    ''' Drag and resize state for buttons; ResetTastieraInside sets all four back to idle.
    ''' </summary>
    Private myButtonDragging As Boolean = False
    Private myButtonResizing As Boolean = False
    Private myButtonCanResize As Boolean = False
    Private myButtonResizeType As TypeOfResize = TypeOfResize.NoResize

    ''' <summary>
    ''' Backing value for ViewFix; it starts True, but the constructor does not call the ViewFix
    ''' setter, so the panel layout only follows it once ViewFix is set.
    ''' </summary>
    Private lViewFix As Boolean = True

    Private lDragInFidex As Boolean = False
    Private nCounterPalette As Long = 0
    Private nLenghtPalette As Long = 0
    Private oPassedNodePalette As New Collection

    Private lResizeGridFix As Boolean = False
    Private lResizeGrid As Boolean = False


    ''' <summary>
    ''' Handlers are attached after InitializeComponent because the panels and buttons exist only
    ''' from then on. InitPalette runs last, after grids and handlers are set.
    ''' </summary>
    Public Sub New()

        ' La chiamata è richiesta da Progettazione componenti.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AddHandler pnlTastiera.PositionChanged, AddressOf Me.PositionMouseChanged

        AddHandler pnlTastiera.MouseMove, AddressOf Me.CaptureButtonMenuMouseMove
        AddHandler pnlTastiera.MouseLeave, AddressOf Me.CaptureButtonMenuMouseLeave

        Dim myButton As Control
        ' Covers only the controls directly inside pnlMenuEditTastiera at construction time; they
        ' share the mouse move and leave handlers with pnlTastiera.
        For Each myButton In pnlMenuEditTastiera.Controls
            AddHandler myButton.MouseMove, AddressOf Me.CaptureButtonMenuMouseMove
            AddHandler myButton.MouseLeave, AddressOf Me.CaptureButtonMenuMouseLeave
        Next
        pnlFixTastiera.PanelFix = True

        ' Inizializzazioni relative alla dimensione della comanda o del display.
        pnlFixTastiera.SizeScreen = New Size(0, 0)
        pnlTastiera.SizeScreen = New Size(0, 0)

        ' Visualizza ed Allinea alla reticola
        pnlFixTastiera.GridVisible = True
        pnlTastiera.GridVisible = True

        ' Colleghiamo gli eventi Drag e Drop
        AddHandler pnlTastiera.DragDrop, AddressOf Me.CaptureDragDrop
        ' Both panels share the same drop and enter handlers.
        AddHandler pnlFixTastiera.DragDrop, AddressOf Me.CaptureDragDrop
        AddHandler pnlTastiera.DragEnter, AddressOf Me.CaptureDragEnter
        AddHandler pnlFixTastiera.DragEnter, AddressOf Me.CaptureDragEnter


        ' Grid sizes take the trackbars' initial values.
        pnlTastiera.GridSize = TrackBarTas.Value
        pnlFixTastiera.GridSize = TrackBarFix.Value


        InitPalette()
    End Sub


    ''' <summary>
    ''' Builds the path of ancestor descriptions, leaving out the node itself and the topmost node
    ''' (the one without a parent). For Root &gt; A &gt; B &gt; C, called on C: B is added, then A,
    ''' giving "A\B"; the loop stops at A because Root has no parent, and the trailing backslash
    ''' gives "A\B\". A node directly under the root, or Nothing, gives "". An exception ends the
    ''' walk and returns the path built so far.
    ''' </summary>
    Public ReadOnly Property GetParentsDesc(ByVal oNode As clsNodeTastiera) As String
        Get
            Dim cDes As String = ""
            Try
                Dim oPar As clsNodeTastiera
                oPar = oNode
                While Not oPar Is Nothing
                    If oPar.NodoPadre Is Nothing OrElse oPar.NodoPadre.NodoPadre Is Nothing Then
                        Exit While
                    Else
                        ' Prepends the parent's description, adding a backslash only when the path
                        ' already has non-blank content.
                        cDes = oPar.NodoPadre.Descr + IIf(cDes.Trim = "", "", "\") & cDes
                        oPar = oPar.NodoPadre
                    End If
                End While
                If cDes.Trim <> "" Then
                    cDes = cDes & "\"
                End If
            Catch ex As Exception

            End Try
            GetParentsDesc = cDes

        End Get

    End Property


    ''' <summary>
    ''' Setting a button brings it to the front and shows its full path in the label. Setting
    ''' Nothing disables the edit buttons, which also hides the palette.
    ''' </summary>
    Public Property SelectedButton() As clsButtonNode
        Get
            SelectedButton = oSelectedButton
        End Get
        Set(ByVal oButtonSel As clsButtonNode)
            oSelectedButton = oButtonSel
            'Abilita/ Disabilita Bottoni
            If Not oSelectedButton Is Nothing Then
                EnableEditButton = True
                Select Case oSelectedButton.Node.TypeOfNode
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Funzione
                        CType(oSelectedButton, Control).BringToFront()
                        Try
                            EnableEditButton = True
                        Catch ex As Exception
                        End Try
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
                        CType(oSelectedButton, Control).BringToFront()
                        lblNomeArticolo.Text = GetParentsDesc(oSelectedButton.Node) + oSelectedButton.Node.Descr
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Categoria
                        CType(oSelectedButton, Control).BringToFront()
                        ' In fix view a category is opened rather than selected: the NodeParent
                        ' setter clears the selection and reloads items, so the EnableEditButton
                        ' call below finds no button and disables everything. The "..." text is
                        ' overwritten by the NodeParent setter.
                        If ViewFix Then
                            lblNomeArticolo.Text = "..."
                            NodeParent = oSelectedButton.Node
                        Else
                            lblNomeArticolo.Text = GetParentsDesc(oSelectedButton.Node) + oSelectedButton.Node.Descr
                        End If
                        Try
                            EnableEditButton = True
                        Catch ex As Exception
                        End Try
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu
                        CType(oSelectedButton, Control).BringToFront()
                        If ViewFix Then
                            lblNomeArticolo.Text = "..."
                            ' The submenu button is saved and written back to the field directly,
                            ' undoing the clear done by the NodeParent setter without running this
                            ' setter again, so it stays selected after the items reload.
                            Dim oSavedButton As clsButtonNode = oSelectedButton
                            NodeParent = oSelectedButton.Node
                            oSelectedButton = oSavedButton
                        Else
                            lblNomeArticolo.Text = GetParentsDesc(oSelectedButton.Node) + oSelectedButton.Node.Descr
                        End If
                        Try
                            EnableEditButton = True
                        Catch ex As Exception
                        End Try
                End Select

                ' The palette's sample is refreshed only while the palette is shown.
                If pnlPalette.Visible Then
                    'vado a cercare il buttonNode da mostrare
                    SetPaletteSampleNode()
                End If
            Else
                EnableEditButton = False
            End If

        End Set
    End Property

    ''' <summary>
    ''' Sets which edit buttons follow lEnabled, based on the selected node's type and the view
    ''' mode. Articolo and Funzione use delete and property. Other types use the fixed-menu buttons
    ''' in fix view, or delete, property and enter otherwise. The brush button is enabled whenever a
    ''' button is selected, whatever lEnabled is.
    ''' </summary>
    Public WriteOnly Property EnableEditButton() As Boolean
        Set(ByVal lEnabled As Boolean)
            If Not (SelectedButton Is Nothing) Then
                If SelectedButton.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo OrElse SelectedButton.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione Then
                    btnDelete.ImageKey = "erasure_cook.png"
                    btnProperty.ImageKey = "cookies_zoom_48_hot.png"
                    btnDelete.Enabled = lEnabled
                    btnProperty.Enabled = lEnabled
                    btnFixMenuDEL.Enabled = False
                    btnFixMenuEDT.Enabled = False
                    btnMenuEnter.Enabled = False
                Else
                    ' This reads the layout's ViewFix, not the control's; the two match after the
                    ' Tastiera setter copies it.
                    If [Tastiera].ViewFix Then
                        btnDelete.ImageKey = "erasure_cook.png"
                        btnProperty.ImageKey = "cookies_zoom_48_hot.png"
                        btnFixMenuDEL.Enabled = lEnabled
                        btnFixMenuEDT.Enabled = lEnabled
                        btnDelete.Enabled = False
                        btnProperty.Enabled = False
                        btnMenuEnter.Enabled = False
                    Else
                        btnDelete.ImageKey = "erasure_book.png"
                        btnProperty.ImageKey = "book_zoom_48_hot.png"
                        btnDelete.Enabled = lEnabled
                        btnProperty.Enabled = lEnabled
                        btnMenuEnter.Enabled = lEnabled
                    End If
                End If

                btnBrush.Enabled = True

            Else
                btnFixMenuDEL.Enabled = False
                btnFixMenuEDT.Enabled = False
                btnDelete.Enabled = False
                btnProperty.Enabled = False
                btnBrush.Enabled = False
                HidePalette()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Screen sizes and the background image are cleared first, so none of them carry over from the
    ''' previous layout. ViewFix is set before NodeParent, so items load with the panel layout
    ''' already switched.
    ''' </summary>
    Public Property Tastiera() As clsTastiera
        Get
            Tastiera = oTastiera
        End Get
        Set(ByVal oValTastiera As clsTastiera)
            oTastiera = oValTastiera

            pnlFixTastiera.SizeScreen = New Size(0, 0)
            pnlTastiera.SizeScreen = New Size(0, 0)

            'inizializzo le immagini di background dei pannelli
            pnlTastiera.BackgroundImage = Nothing
            pnlTastiera.BackgroundImageLayout = ImageLayout.None

            If Not oValTastiera Is Nothing Then
                ViewFix = oTastiera.ViewFix
                ' The root node is marked as being edited before its items are loaded.
                oTastiera.Root.EditingTastiera = True
                NodeParent = oTastiera.Root
                'metto l'immagine di default di root (home)
                If Not oTastiera.Root.Button Is Nothing AndAlso Not oTastiera.Root.Button.Image Is Nothing Then
                    pnlTastiera.BackgroundImage = oTastiera.Root.Button.Image
                End If
                If ((oTastiera.PreferredSizeScreen.Width > 0) And (oTastiera.PreferredSizeScreen.Height > 0)) Then
                    pnlFixTastiera.SizeScreen = frmDefVideoTastiera.CalcTastieraFromSizeScreen(oTastiera.PreferredSizeScreen, False)
                    pnlTastiera.SizeScreen = frmDefVideoTastiera.CalcTastieraFromSizeScreen(oTastiera.PreferredSizeScreen, False)
                    btnDefVideo.Text = frmDefVideoTastiera.GetDescrSize(oTastiera.PreferredSizeScreen)
                End If
            Else
                NodeParent = Nothing
                ' With no layout, the parent id is also zeroed.
                IdParent = 0
            End If

        End Set
    End Property

    Public Property IdParent() As Long
        Get
            IdParent = nIdParentNode
        End Get
        Set(ByVal nID As Long)
            nIdParentNode = nID
        End Set
    End Property

    ''' <summary>
    ''' The selection is cleared before loading items, so no button from the previous level remains
    ''' selected. When the node is not Nothing, Tastiera must be set, because the back button
    ''' compares against Tastiera.Root.IdNodo; the button is disabled at the root.
    ''' </summary>
    Public Property NodeParent() As clsNodeTastiera
        Get
            NodeParent = oNodeParent
        End Get
        Set(ByVal oValNodeParent As clsNodeTastiera)
            oNodeParent = oValNodeParent
            SelectedButton = Nothing

            If Not oValNodeParent Is Nothing Then
                lblNomeArticolo.Text = GetParentsDesc(oValNodeParent) + oValNodeParent.Descr
                nIdParentNode = oValNodeParent.IdNodo
                LoadItemsFromTastiera()
                'nascondo la txt background sotto il pannello
                pnlTastiera.TextBackGround = ""
                btnMenuBack.Enabled = Not (nIdParentNode = Tastiera.Root.IdNodo)
            Else
                nIdParentNode = 0
                lblNomeArticolo.Text = ""
                pnlTastiera.TextBackGround = ""
                btnMenuBack.Enabled = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' Fix mode shows the fixed-panel menu, its scroll container and both splitters, hides back and
    ''' enter, and links pnlFixTastiera to pnlTastiera. The other mode reverses this and unlinks the
    ''' panel. The new-button button is shown and enabled in both modes.
    ''' </summary>
    Public Property ViewFix() As Boolean
        Get
            ViewFix = lViewFix
        End Get
        Set(ByVal lValue As Boolean)
            lViewFix = lValue
            If lViewFix Then
                pnlMenuFIX.Visible = True
                pnlContainScrollTastieraFIX.Visible = True
                SplitterFrameTOP.Visible = True
                splitterTastiFissi.Visible = True
                btnMenuBack.Visible = False
                btnMenuEnter.Visible = False
                btnNewButton.Visible = True
                btnNewButton.Enabled = True
                pnlTastiera.LinkedfixedPanel = pnlFixTastiera
            Else
                pnlMenuFIX.Visible = False
                pnlContainScrollTastieraFIX.Visible = False
                SplitterFrameTOP.Visible = False
                splitterTastiFissi.Visible = False
                btnMenuBack.Visible = True
                btnMenuEnter.Visible = True
                btnNewButton.Visible = True
                btnNewButton.Enabled = True
                pnlTastiera.LinkedfixedPanel = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order matters: clearing the selection first disables the edit buttons and hides the palette.
    ''' Setting Tastiera to Nothing last sets NodeParent to Nothing and the parent id to 0.
    ''' </summary>
    Public Sub ResetTastiera()
        SelectedButton = Nothing
        ResetTastieraInside()
        Me.Tastiera = Nothing
    End Sub


    ''' <summary>
    ''' The loops assume every control in both panels is a clsButtonNode; any other control makes
    ''' the cast throw. Handlers are removed before Clear, so discarded buttons stay unwired.
    ''' </summary>
    Private Sub ResetTastieraInside()
        myButtonDragging = False
        myButtonResizing = False
        myButtonCanResize = False
        myButtonResizeType = TypeOfResize.NoResize
        Dim oButtonNode As clsButtonNode
        For Each oButtonNode In pnlFixTastiera.Controls
            RemoveHandlerEventToNodeButton(oButtonNode)
        Next

        For Each oButtonNode In pnlTastiera.Controls
            RemoveHandlerEventToNodeButton(oButtonNode)
        Next
        pnlTastiera.Controls.Clear()
        pnlFixTastiera.Controls.Clear()
        ' Both panels' current cell and its directions are reset as well.
        pnlTastiera.ResetCurrentCellDirections()
        pnlFixTastiera.ResetCurrentCellDirections()
        pnlTastiera.ResetCurrentCell()
        pnlFixTastiera.ResetCurrentCell()
        EnableEditButton = False
    End Sub

End Class
