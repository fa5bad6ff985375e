' Windows Forms controls for placing named locations on panels. clsButtonUbicazione is a button
' bound to a clsUbicazione: the location's type supplies its image, font, colour and size, and the
' button both reads the location's stored Top/Left and writes them back when it moves.
' clsPanelContainerUbicazioni hosts these buttons and sizes itself to cover its children and
' background image. It picks a clsScroller direction from its flow settings, and supports
' left-drag rubber-band selection, an optional grid and a right-click menu that changes or removes
' the background image. clsPanelContainerVenditaUbicazioni repeats the sizing and flow logic
' without selection, grid or image editing, and clsPanelMainContainerUbicazioni pins its container
' panels at the origin whenever it is resized.
Imports System.Windows.Forms

''' <summary>
''' A button that shows one location and paints itself through clsUbicazioneRenderer, using its own
''' push-button state rather than the base button's drawing.
''' </summary>
Public Class clsButtonUbicazione : Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' Raised from MouseDown when the click count is above one, and it carries the mouse arguments
    ''' of that press.
    ''' </summary>
    Public Event DoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' The visual state handed to the renderer. It is kept here because OnPaint never calls the
    ''' base painting.
    ''' </summary>
    Private oMyPushButtonState As System.Windows.Forms.VisualStyles.PushButtonState = VisualStyles.PushButtonState.Normal
    Private lLastPressed As Boolean = False
    Private lHotWhenPressed As Boolean = True
    Private oUbicazione As clsUbicazione
    Private nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised
    ''' <summary>
    ''' True only while the Ubicazione setter runs. OnLocationChanged reads it to tell a move that
    ''' comes from the model apart from one made by the user or the layout.
    ''' </summary>
    Private lAssegnazioneUbicazione As Boolean
    Public Enum DefVisualInternalStyle
        Raised = 1
        Sunken = 2
    End Enum


    ''' <summary>
    ''' The font, colours and margin are set before the location is assigned. While Ubicazione is
    ''' Nothing, the Font and ForeColor getters fall back to these base values.
    ''' </summary>
    Public Sub New(ByRef Ubicazione As clsUbicazione)

        Me.Margin = New Padding(5, 5, 5, 5)

        Me.UseCompatibleTextRendering = True
        Me.UseVisualStyleBackColor = True

        Me.ForeColor = Drawing.Color.Black
        Me.BackColor = Drawing.Color.Black

        Me.Font = New Drawing.Font(Me.Font, Drawing.FontStyle.Bold)

        Me.Ubicazione = Ubicazione

    End Sub

    Public Property Ubicazione() As clsUbicazione
        Get
            Return oUbicazione
        End Get
        Set(ByVal NewValue As clsUbicazione)
            ' Setting Top fires LocationChanged before Left is copied. Without this flag, that
            ' handler would overwrite the location's Left with the button's old Left.
            lAssegnazioneUbicazione = True

            oUbicazione = NewValue

            ' A Nothing value only clears the reference. The button keeps its previous image,
            ' text, size and position.
            If oUbicazione IsNot Nothing Then
                MyBase.Image = oUbicazione.TipoUbicazione.ImmagineEsterna
                MyBase.Text = oUbicazione.Nome
                Me.Font = oUbicazione.TipoUbicazione.Font
                Me.TextAlign = System.Drawing.ContentAlignment.BottomCenter
                Me.ForeColor = oUbicazione.TipoUbicazione.ForeColor
                Me.Size = oUbicazione.TipoUbicazione.Size

                Me.Top = oUbicazione.Top
                Me.Left = oUbicazione.Left
            End If

            lAssegnazioneUbicazione = False
        End Set
    End Property

    ''' <summary>
    ''' Every assignment schedules a repaint, so the renderer picks up the new state at once.
    ''' </summary>
    Public Property MyPushButtonState() As System.Windows.Forms.VisualStyles.PushButtonState
        Get
            Return oMyPushButtonState
        End Get
        Set(ByVal value As System.Windows.Forms.VisualStyles.PushButtonState)
            ' A disabled button stays Disabled whatever state is requested. Hover or selection
            ' code therefore cannot make it look active.
            If Me.Enabled Then
                oMyPushButtonState = value
            Else
                oMyPushButtonState = VisualStyles.PushButtonState.Disabled
            End If
            Me.Invalidate()
        End Set
    End Property

    Private Sub MyMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.MyPushButtonState = VisualStyles.PushButtonState.Normal
    End Sub

    Private Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Clicks is 2 on the second press of a double click. The event is raised before the state
        ' turns to Pressed.
        If (e.Clicks > 1) Then
            RaiseEvent DoubleClick(Me, e)
        End If
        Me.MyPushButtonState = VisualStyles.PushButtonState.Pressed
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' The base handler runs first. The state is then reset from the new Enabled value, and
        ' leaving a disabled state always lands on Normal.
        MyBase.OnEnabledChanged(e)
        If Not Me.Enabled Then
            Me.MyPushButtonState = VisualStyles.PushButtonState.Disabled
        Else
            Me.MyPushButtonState = VisualStyles.PushButtonState.Normal
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' All drawing, including image and text, comes from the renderer. It receives the bound
        ' location, which may be Nothing, together with the current state.
        clsUbicazioneRenderer.RenderTipoUbicazione(Me.Ubicazione, pevent.Graphics, Me.ClientRectangle, Me.MyPushButtonState)
    End Sub

    Public Property VisualInternalStyle() As DefVisualInternalStyle
        Get
            Return nVisualInternalStyle
        End Get
        Set(ByVal value As DefVisualInternalStyle)
            nVisualInternalStyle = value
            Me.Invalidate()
        End Set
    End Property

    Public Property LastPressed() As Boolean
        Get
            Return lLastPressed
        End Get
        Set(ByVal value As Boolean)
            ' Setting the flag forces a repaint. OnMouseUp of the container sets it on each
            ' control it selects.
            lLastPressed = value
            Me.Invalidate()
        End Set
    End Property


    Public Property HotWhenPressed() As Boolean
        Get
            Return lHotWhenPressed
        End Get
        Set(ByVal value As Boolean)
            lHotWhenPressed = value
        End Set
    End Property

    ''' <summary>
    ''' Reads return the location's name whenever a location is bound, so a value written through
    ''' the setter is visible only while no location is assigned.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            If Me.Ubicazione IsNot Nothing Then
                Return Me.Ubicazione.Nome
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the base Image so callers see the type's external image, or Nothing when no location
    ''' is bound.
    ''' </summary>
    Public Shadows ReadOnly Property Image() As Image
        Get
            If Me.Ubicazione IsNot Nothing Then
                Return Me.Ubicazione.TipoUbicazione.ImmagineEsterna
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Hides the base size calculation with a fixed 128 by 128, whatever the text or image.
    ''' </summary>
    Public Shadows ReadOnly Property PreferredSize() As Size
        Get
            Return New Size(128, 128)
        End Get
    End Property

    ''' <summary>
    ''' Assignments are discarded. The font in use follows the location's type while one is bound,
    ''' and the base font otherwise.
    ''' </summary>
    Public Overrides Property Font() As Font
        Get
            If Me.Ubicazione IsNot Nothing Then
                Return Me.Ubicazione.TipoUbicazione.Font
            Else
                Return MyBase.Font
            End If
        End Get
        Set(ByVal value As Font)
        End Set
    End Property

    ''' <summary>
    ''' As with Font, assignments are discarded and the colour comes from the location's type when
    ''' one is bound.
    ''' </summary>
    Public Overrides Property ForeColor() As Color
        Get
            If Me.Ubicazione IsNot Nothing Then
                Return Me.Ubicazione.TipoUbicazione.ForeColor
            Else
                Return MyBase.ForeColor
            End If
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Protected Overrides Sub OnLocationChanged(ByVal e As System.EventArgs)
        ' Moves made by the Ubicazione setter are ignored entirely, so neither the base
        ' LocationChanged event nor the write-back runs for them.
        If Not lAssegnazioneUbicazione Then
            MyBase.OnLocationChanged(e)
            ' Writes the new position back into the location, so its stored Top and Left always
            ' follow the button on screen.
            Me.Ubicazione.Top = Me.Top
            Me.Ubicazione.Left = Me.Left
            If Me.Parent IsNot Nothing Then
                ' The parent grows to keep the whole button inside it, with a 1-pixel margin.
                ' Example: Top 200, type height 64, parent height 250 gives a new parent height of
                ' 265. The parent never shrinks here.
                If (((Me.Ubicazione.Top + Me.Ubicazione.TipoUbicazione.Size.Height) > Me.Parent.Height)) Then
                    Me.Parent.Height = Me.Ubicazione.Top + Me.Ubicazione.TipoUbicazione.Size.Height + 1
                End If
                If (((Me.Ubicazione.Left + Me.Ubicazione.TipoUbicazione.Size.Width) > Me.Parent.Width)) Then
                    Me.Parent.Width = Me.Ubicazione.Left + Me.Ubicazione.TipoUbicazione.Size.Width + 1
                End If
            End If
        End If
    End Sub

End Class


<Serializable()> Public Class clsPanelMainContainerUbicazioni : Inherits System.Windows.Forms.Panel

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Each child that is a clsPanelContainerUbicazioni is moved back to (0,0). For any other
    ''' control type the cast throws, and the empty Catch skips it. Every child is laid out again
    ''' either way.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        Dim Control As Windows.Forms.Control
        Dim ControlContainerUbicazioni As clsPanelContainerUbicazioni
        MyBase.OnSizeChanged(e)
        For Each Control In Me.Controls
            Try
                ControlContainerUbicazioni = CType(Control, clsPanelContainerUbicazioni)
                ControlContainerUbicazioni.Location = New Point(0, 0)
            Catch ex As Exception

            End Try
            Control.PerformLayout()
        Next
    End Sub

End Class


<Serializable()> Public Class clsPanelContainerUbicazioni : Inherits System.Windows.Forms.Panel : Implements IPanelContainerUbicazioni

    Public Event SelectedControlsChanged(ByVal oPanel As clsPanelContainerUbicazioni)

    Private nFlowDirection As System.Windows.Forms.FlowDirection = Windows.Forms.FlowDirection.LeftToRight
    Private lIsFlow As Boolean = True

    ''' <summary>
    ''' The buttons chosen by the last rubber-band drag. OnMouseMove clears it when a new drag
    ''' starts, and OnMouseUp clears and refills it.
    ''' </summary>
    Private oSelectedControls As New Collection
    ''' <summary>
    ''' An empty Rectangle means no drag is in progress. Mouse move, mouse up and paint all test
    ''' against New Rectangle.
    ''' </summary>
    Private oSelectedArea As Rectangle = New Rectangle
    ''' <summary>
    ''' The fixed corner of the current drag. The moving pointer defines the opposite corner.
    ''' </summary>
    Private oDragStart As Point

    Private lBlocked As Boolean = False

    ''' <summary>
    ''' A grid step in pixels. Zero or less means no grid is painted.
    ''' </summary>
    Private nGridSize As Single = 0
    Public Event InternalImageChanged(ByVal oImage As System.Drawing.Image) Implements IPanelContainerUbicazioni.InternalImageChanged
    Private oLayoutEngine As clsLayoutEngineUbicazioni = Nothing

    ''' <summary>
    ''' The scroller is bound to this panel in the constructor. AdjustScroller only changes its
    ''' scroll direction.
    ''' </summary>
    Private oScroller As New ClassiInterfaccia.clsScroller


    Public Sub New()
        MyBase.New()
        MyBase.MinimumSize = New System.Drawing.Size(100, 100)
        oScroller.ContainerToScroll = Me
        Me.BackgroundImageLayout = Windows.Forms.ImageLayout.None
    End Sub


    ''' <summary>
    ''' FlowDirection, IsFlow and Blocked all re-run AdjustScroller and then PerformLayout, so the
    ''' layout engine sees the new setting and the new panel size together.
    ''' </summary>
    Public Property FlowDirection() As System.Windows.Forms.FlowDirection Implements IPanelContainerUbicazioni.FlowDirection
        Get
            Return nFlowDirection
        End Get
        Set(ByVal value As System.Windows.Forms.FlowDirection)
            nFlowDirection = value
            AdjustScroller()
            Me.PerformLayout()
        End Set
    End Property


    Public Property IsFlow() As Boolean Implements IPanelContainerUbicazioni.IsFlow
        Get
            Return lIsFlow
        End Get
        Set(ByVal value As Boolean)
            lIsFlow = value
            AdjustScroller()
            Me.PerformLayout()
        End Set
    End Property

    Public Property Blocked() As Boolean Implements IPanelContainerUbicazioni.Blocked
        Get
            Return lBlocked
        End Get
        Set(ByVal value As Boolean)
            lBlocked = value
            AdjustScroller()
            Me.PerformLayout()
        End Set
    End Property

    ''' <summary>
    ''' Lets callers resize and relayout the panel after they add or move children, since nothing
    ''' here reacts to the child list changing.
    ''' </summary>
    Public Sub AdjustScrollerFromExtern()
        AdjustScroller()
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Sizes the panel to the furthest right and bottom edge among its children and the background
    ''' image, plus 1. Example: children reaching right 300 and bottom 180 with a 400x150 image give
    ''' a panel of 401 by 181.
    ''' </summary>
    Private Sub AdjustScroller()
        Dim lMaxX As Single = 0
        Dim lMaxY As Single = 0
        For Each oControl As System.Windows.Forms.Control In Me.Controls
            lMaxX = Math.Max(lMaxX, oControl.Right)
            lMaxY = Math.Max(lMaxY, oControl.Bottom)
        Next

        If Me.BackgroundImage IsNot Nothing Then
            lMaxX = Math.Max(lMaxX, Me.BackgroundImage.Width)
            lMaxY = Math.Max(lMaxY, Me.BackgroundImage.Height)
        End If

        ' Flowing left or right scrolls horizontally, and flowing up or down scrolls
        ' vertically. Without flow, Blocked scrolls both ways, otherwise None.
        If (lIsFlow) Then
            If (oScroller IsNot Nothing) Then
                Select Case nFlowDirection
                    Case Windows.Forms.FlowDirection.LeftToRight, Windows.Forms.FlowDirection.RightToLeft
                        oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Horizontal
                    Case Windows.Forms.FlowDirection.TopDown, Windows.Forms.FlowDirection.BottomUp
                        oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
                End Select
            End If
            Me.Width = lMaxX + 1
            Me.Height = lMaxY + 1
        Else
            If (oScroller IsNot Nothing) Then
                If lBlocked Then
                    oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Both
                Else
                    oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.None
                End If
            End If
            Me.Width = lMaxX + 1
            Me.Height = lMaxY + 1
        End If
    End Sub

    Public Property SelectedControls() As Collection
        Get
            Return oSelectedControls
        End Get
        Set(ByVal value As Collection)
            oSelectedControls = value
        End Set
    End Property

    Public Property GridSize() As Single
        Get
            Return nGridSize
        End Get
        Set(ByVal value As Single)
            nGridSize = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            ' The first move of a left drag starts a new selection. It clears the previous
            ' selection and anchors a zero-size area at the pointer.
            If oSelectedArea = New Rectangle Then
                oSelectedControls.Clear()
                oSelectedArea = New Rectangle(e.Location, New Size(0, 0))
                oDragStart = e.Location
                Me.Invalidate(oSelectedArea)
            Else
                ' The old area is invalidated before it is replaced and the new one after, so both
                ' the stale overlay and the new overlay are repainted.
                Me.Invalidate(oSelectedArea)
                ' The area is kept with non-negative width and height. Example: start point at
                ' (50,40) with the pointer at (20,70) gives (20,40) with size 30x30.
                Dim lDeltaX As Single = IIf((oDragStart.X < e.X), e.X - oDragStart.X, oDragStart.X - e.X)
                Dim lDeltaY As Single = IIf((oDragStart.Y < e.Y), e.Y - oDragStart.Y, oDragStart.Y - e.Y)
                Dim lX As Single = Math.Min(oDragStart.X, e.X)
                Dim lY As Single = Math.Min(oDragStart.Y, e.Y)
                oSelectedArea = New Rectangle(lX, lY, lDeltaX, lDeltaY)
                Me.Invalidate(oSelectedArea)
            End If
        End If

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' A non-empty area means a drag just ended. Every child whose bounds touch the area is
        ' selected, marked LastPressed and shown as Hot.
        If Not (oSelectedArea = New Rectangle) Then
            oSelectedControls.Clear()
            Dim oArea As Rectangle
            If Me.Controls.Count > 0 Then
                For Each oControl As clsButtonUbicazione In Me.Controls
                    oArea = oControl.Bounds
                    If oArea.IntersectsWith(oSelectedArea) Then
                        oSelectedControls.Add(oControl)
                        oControl.LastPressed = True
                        oControl.MyPushButtonState = VisualStyles.PushButtonState.Hot
                        ' The event is raised once for each control that is added, inside the
                        ' loop, so listeners may see the selection while it is still growing.
                        RaiseEvent SelectedControlsChanged(Me)
                    End If
                Next
            End If
            Me.Invalidate(oSelectedArea)
            ' Resetting to empty ends the drag, so the next left-button move starts a fresh
            ' selection.
            oSelectedArea = New Rectangle
        ElseIf (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            Dim lOpen As Boolean = False
            If Me.BackgroundImage Is Nothing Then
                lOpen = True
            Else
                Dim oResultButton As Collection
                Dim sResult As String
                oResultButton = New Collection
                oResultButton.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Cambia Immagine di sfondo", "OPEN"))
                oResultButton.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Elimina Immagine di sfondo", "DELETE"))
                oResultButton.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))
                sResult = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult _
                    ("Immagine di sfondo", "", oResultButton, True, _
                     New Drawing.Font("Tahoma", 12, Drawing.FontStyle.Bold))
                ' Only the OPEN result leads to the file dialog. EXIT, or any other result, leaves
                ' the image unchanged.
                lOpen = (sResult = "OPEN")
                ' After deleting, the panel is resized because the image may have been its largest
                ' extent.
                If sResult = "DELETE" Then
                    Me.BackgroundImage = Nothing
                    RaiseEvent InternalImageChanged(Me.BackgroundImage)
                    AdjustScroller()
                End If
            End If

            If lOpen Then
                Dim oOpen As New System.Windows.Forms.OpenFileDialog
                oOpen.Multiselect = False
                oOpen.Title = "Selezione Immagine di sfondo"
                oOpen.CheckFileExists = True
                If oOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The file name must not be blank and must exist before it is loaded with
                    ' Image.FromFile. The panel is then resized to the new image and listeners are
                    ' told about it.
                    If Not (oOpen.FileName.Trim = "") AndAlso IO.File.Exists(oOpen.FileName) Then
                        Me.BackgroundImage = Drawing.Image.FromFile(oOpen.FileName)
                        AdjustScroller()
                        RaiseEvent InternalImageChanged(Me.BackgroundImage)
                    End If
                End If
            End If


        End If

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim oGridColor As Drawing.Color
        Dim lGridSize As Single
        ' The grid is drawn over the background as semi-transparent yellow lines. The range is
        ' inclusive, so a step of 20 on a panel 100 high draws rows at 0, 20, 40, 60, 80 and 100.
        If nGridSize > 0 Then
            Me.SuspendLayout()
            oGridColor = Drawing.Color.FromArgb(125, Drawing.Color.Yellow.R, Drawing.Color.Yellow.G, Drawing.Color.Yellow.B)
            lGridSize = nGridSize
            Using oGridPen As New Drawing.Pen(oGridColor)
                For lY_Coord As Single = 0 To Me.Height Step lGridSize
                    e.Graphics.DrawLine(oGridPen, 0, lY_Coord, Me.ClientRectangle.Width, lY_Coord)
                Next
                For lX_Coord As Single = 0 To Me.Width Step lGridSize
                    e.Graphics.DrawLine(oGridPen, lX_Coord, 0, lX_Coord, Me.ClientRectangle.Height)
                Next
            End Using
            Me.ResumeLayout(False)
        End If

        ' The translucent black selection overlay is painted after the grid, so it stays on top of
        ' the grid lines.
        If oSelectedArea <> New Rectangle Then
            Using oBrush As New Drawing.SolidBrush(Drawing.Color.FromArgb(100, Drawing.Color.Black.R, Drawing.Color.Black.G, Drawing.Color.Black.B))
                e.Graphics.FillRectangle(oBrush, oSelectedArea)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Windows Forms asks this property for the engine during layout, so the children's positions
    ''' come from clsLayoutEngineUbicazioni. One instance is created on first use and kept for this
    ''' panel.
    ''' </summary>
    Public Overrides ReadOnly Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
        Get
            If oLayoutEngine Is Nothing Then
                oLayoutEngine = New clsLayoutEngineUbicazioni
            End If
            Return oLayoutEngine
        End Get
    End Property

End Class


''' <summary>
''' A variant of the location container with the same self-sizing, flow-based scrolling and custom
''' layout engine, but without drag selection, grid drawing or background image editing.
''' </summary>
<Serializable()> Public Class clsPanelContainerVenditaUbicazioni : Inherits System.Windows.Forms.Panel : Implements IPanelContainerUbicazioni

    Public Event SelectedControlsChanged(ByVal oPanel As clsPanelContainerUbicazioni)

    Private nFlowDirection As System.Windows.Forms.FlowDirection = Windows.Forms.FlowDirection.LeftToRight
    Private lIsFlow As Boolean = True

    Private oSelectedControls As New Collection

    Private oLayoutEngine As clsLayoutEngineUbicazioni = Nothing
    Private oScroller As New ClassiInterfaccia.clsScroller


    Public Sub New()
        MyBase.New()
        MyBase.MinimumSize = New System.Drawing.Size(100, 100)
        oScroller.ContainerToScroll = Me

    End Sub


    Public Property FlowDirection() As System.Windows.Forms.FlowDirection Implements IPanelContainerUbicazioni.FlowDirection
        Get
            Return nFlowDirection
        End Get
        Set(ByVal value As System.Windows.Forms.FlowDirection)
            nFlowDirection = value
            AdjustScroller()
            Me.PerformLayout()
        End Set
    End Property


    Public Property IsFlow() As Boolean Implements IPanelContainerUbicazioni.IsFlow
        Get
            Return lIsFlow
        End Get
        Set(ByVal value As Boolean)
            lIsFlow = value
            AdjustScroller()
            Me.PerformLayout()
        End Set
    End Property

    ''' <summary>
    ''' Sizes the panel the same way as clsPanelContainerUbicazioni. When flow is off, it always
    ''' scrolls both ways, because this panel has no Blocked state.
    ''' </summary>
    Private Sub AdjustScroller()
        Dim lMaxX As Single = 0
        Dim lMaxY As Single = 0
        For Each oControl As System.Windows.Forms.Control In Me.Controls
            lMaxX = Math.Max(lMaxX, oControl.Right)
            lMaxY = Math.Max(lMaxY, oControl.Bottom)
        Next

        If Me.BackgroundImage IsNot Nothing Then
            lMaxX = Math.Max(lMaxX, Me.BackgroundImage.Width)
            lMaxY = Math.Max(lMaxY, Me.BackgroundImage.Height)
        End If

        If (lIsFlow) Then
            If (oScroller IsNot Nothing) Then
                Select Case nFlowDirection
                    Case Windows.Forms.FlowDirection.LeftToRight, Windows.Forms.FlowDirection.RightToLeft
                        oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Horizontal
                    Case Windows.Forms.FlowDirection.TopDown, Windows.Forms.FlowDirection.BottomUp
                        oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
                End Select
            End If
            Me.Width = lMaxX + 1
            Me.Height = lMaxY + 1
        Else
            If (oScroller IsNot Nothing) Then
                oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Both
            End If
            Me.Width = lMaxX + 1
            Me.Height = lMaxY + 1
        End If
    End Sub

    Public Property SelectedControls() As Collection
        Get
            Return oSelectedControls
        End Get
        Set(ByVal value As Collection)
            oSelectedControls = value
        End Set
    End Property

    Public Overrides ReadOnly Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
        Get
            If oLayoutEngine Is Nothing Then
                oLayoutEngine = New clsLayoutEngineUbicazioni
            End If
            Return oLayoutEngine
        End Get
    End Property

    Public Event InternalImageChanged(ByVal Image As System.Drawing.Image) Implements IPanelContainerUbicazioni.InternalImageChanged

    ''' <summary>
    ''' Always reports False, and values assigned are dropped. It exists only to meet the shared
    ''' interface.
    ''' </summary>
    Public Property Blocked() As Boolean Implements IPanelContainerUbicazioni.Blocked
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

End Class
