' Draws a vertical scrollbar by hand: square arrow buttons at both ends and a proportional thumb
' in the track between them. Sizes come either from a linked container or from SizeView and
' SizeCtrl set while Manual is true. In the container case the content height is the sum of the
' child heights and the view height is the container's client height. RefreshBar must run before
' painting, either through the Contaniner setter or by an explicit call, because it decides
' CanScroll and builds the track and thumb rectangles. Mouse input changes Value, which is the
' thumb offset in track pixels. The Value setter converts it into a content offset, shifts the
' snapshotted child controls, and raises ValueChanged.
Imports System.ComponentModel

<DebuggerStepThrough()>
Public Class clsEvoVScrollbar

    ''' <summary>
    ''' nSizeView is the visible height and nSizeCtrl the total content height. Their ratio sizes
    ''' the thumb.
    ''' </summary>
    Private nSizeView As Single = 0
    Private nSizeCtrl As Single = 0
    Private oContainer As Control = Nothing
    Private lCanScroll As Boolean = False
    Private lMouseDown As Boolean = False
    ''' <summary>
    ''' Last mouse position seen while the button is held; it is the anchor for drag steps.
    ''' </summary>
    Private oMousePoint As New Point(0, 0)
    Private nLargeChange As Single = 0
    Private nSmallChange As Single = 10
    Private nValue As Single = 0
    Private nMaxHeight As Single = 0
    Private nHeightBtn As Single = 0
    Private nWidthBtn As Single = 0
    Private oRectBackBar As Rectangle = Nothing
    Private oRectBar As Rectangle = Nothing
    ''' <summary>
    ''' Set by the Value setter so that the next OnPaint skips redrawing the border and the buttons.
    ''' It is cleared after every paint and on mouse up or leave.
    ''' </summary>
    Private lChangeOnlyValue As Boolean = False
    Private oRectBtnUp As Rectangle = Nothing
    Private oRectBtnDn As Rectangle = Nothing
    ''' <summary>
    ''' Pairs a child control with its location at RefreshBar time. Scrolling always offsets from
    ''' this stored location, so repeated value changes do not accumulate.
    ''' </summary>
    Private Class clsControlToMove
        Public Control As Control = Nothing
        Public Location As Point = New Point(0, 0)
        Sub New(Control As Control)
            Me.Control = Control
            Location = Control.Location
        End Sub
    End Class
    Public Event ValueChanged(Value As Single)
    Public Event MouseClicked(Value As Single)
    Private lActiveMoveControl As Boolean = False
    ''' <summary>
    ''' Rebuilt on each RefreshBar. In Manual mode it stays empty, so no controls are moved.
    ''' </summary>
    Private oControlsToMove As New Collection

    Private lManualValue As Boolean = False
    Public Property Manual As Boolean
        Get
            Return lManualValue
        End Get
        Set(value As Boolean)
            lManualValue = value
            Me.Invalidate()
        End Set
    End Property
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        nHeightBtn = Me.Width
        ' Buttons are square, with their side equal to the control width.
        nWidthBtn = Me.Width
        oRectBtnUp = New Rectangle(1, 1, nWidthBtn, nHeightBtn)
        oRectBtnDn = New Rectangle(1, Me.Height - nHeightBtn, nWidthBtn, nHeightBtn)
    End Sub
    Public Property Value As Single
        Get
            Return nValue
        End Get
        Set(value As Single)
            ' Setting the same value does nothing and raises no event.
            If nValue <> value Then
                nValue = value
                lChangeOnlyValue = True
                Me.Invalidate(oRectBackBar)
                ' Converts the thumb offset to a content offset. With nSizeCtrl 600 and nMaxHeight
                ' 200, a value of 50 gives nTop 150. The zero check covers the case where no track
                ' has been measured yet.
                Dim nTop As Single = If(nMaxHeight = 0, 0, nValue * nSizeCtrl / nMaxHeight)
                If ActiveMoveControl = True Then
                    For Each oMw As clsControlToMove In oControlsToMove
                        ' Subtracting from the stored Y moves the contents up as the thumb moves
                        ' down.
                        oMw.Control.Location = New Point(oMw.Location.X, oMw.Location.Y - nTop)
                    Next
                End If
                ' ValueChanged carries the content offset, while MouseClicked carries the thumb
                ' value.
                RaiseEvent ValueChanged(nTop)
            End If
        End Set
    End Property
    Public Sub SetValue(nTop As Object)
    End Sub
    Public Property ActiveMoveControl As Boolean
        Get
            Return lActiveMoveControl
        End Get
        Set(value As Boolean)
            lActiveMoveControl = value
        End Set
    End Property
    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            lMouseDown = True
            oMousePoint = e.Location
            ' A click in the track outside the thumb jumps the thumb so that it centers on the
            ' click, clamped to 0..MaxValue. With a click at Y = 100, thumb height 40 and button
            ' height 20, the value becomes 100 - 20 - 20 = 60.
            If oRectBackBar.Contains(oMousePoint) Then
                If Not oRectBar.Contains(oMousePoint) Then
                    Value = Math.Max(Math.Min(oMousePoint.Y - (oRectBar.Height / 2) - nHeightBtn, oRectBackBar.Height - oRectBar.Height), 0)
                End If
            ElseIf oRectBtnUp.Contains(oMousePoint) Then
                ' Arrow buttons step by nSmallChange, clamped at 0 and at MaxValue.
                Value = Math.Max(Value - nSmallChange, 0)
            ElseIf oRectBtnDn.Contains(oMousePoint) Then
                Value = Math.Min(Value + nSmallChange, oRectBackBar.Height - oRectBar.Height)
            End If
            RaiseEvent MouseClicked(Value)
        End If
    End Sub
    Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Any movement while the button is held moves Value by the vertical pixel difference,
        ' including a press that started on an arrow button. Going from Y = 100 to Y = 94 lowers
        ' it by 6. The anchor is then moved to the new position.
        If lMouseDown And oMousePoint.Y <> e.Y Then
            If oMousePoint.Y > e.Y Then
                Value = Math.Max(Value - Math.Round(Math.Abs(oMousePoint.Y - e.Y) / 1, 0), 0)
            Else
                Value = Math.Min(Value + Math.Round(Math.Abs(oMousePoint.Y - e.Y) / 1, 0), oRectBackBar.Height - oRectBar.Height)
            End If
            oMousePoint = e.Location
            RaiseEvent MouseClicked(Value)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Ends the drag and forces a full repaint so that the buttons and border are redrawn.
        lChangeOnlyValue = False
        lMouseDown = False
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        lChangeOnlyValue = False
        lMouseDown = False
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        nWidthBtn = Me.Width
        nHeightBtn = Me.Width
        ' Only a value-only invalidation skips the chrome. That invalidation covers just the track
        ' rectangle anyway.
        If lChangeOnlyValue = False Then
            e.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.Width - 1, Me.Height - 1)
            Using oBmpUp As Bitmap = My.Resources.allwhiteminifrecciaup.ToBitmap, oBmpDn As Bitmap = My.Resources.allwhiteminifrecciadown.ToBitmap
                clsArrowButtonRenderer.DrawArrowButton(e.Graphics, 1, 1, nWidthBtn, nHeightBtn, oBmpUp)
                clsArrowButtonRenderer.DrawArrowButton(e.Graphics, 1, Me.Height - nHeightBtn, nWidthBtn, nHeightBtn, oBmpDn)
            End Using
            oRectBtnUp = New Rectangle(1, 1, nWidthBtn, nHeightBtn)
            oRectBtnDn = New Rectangle(1, Me.Height - nHeightBtn, nWidthBtn, nHeightBtn)
        End If
        lChangeOnlyValue = False
        ' The thumb is drawn only once sizes are known and the content is taller than the view.
        If nSizeView > 0 And nSizeCtrl > 0 And lCanScroll = True Then
            nMaxHeight = Me.Height - nHeightBtn * 2 - 3
            oRectBackBar = New Rectangle(1, nHeightBtn + 2, Me.Width - 3, nMaxHeight)
            ' The height reduces to nSizeView * nMaxHeight / nSizeCtrl. For a control 243 high and
            ' 20 wide the track is 243 - 40 - 3 = 200, so a view of 300 over content of 600 gives
            ' a thumb of 100.
            oRectBar = New Rectangle(1, nHeightBtn + 2, Me.Width - 3, nMaxHeight - (nMaxHeight - (nSizeView * nMaxHeight / nSizeCtrl)))
            nLargeChange = oRectBar.Height
            ' Vertical center of the thumb after it is moved down by nValue. The four grip lines
            ' sit at -6, -2, +2 and +6 around it.
            Dim nTop As Single = Math.Round(oRectBar.Top + oRectBar.Height / 2, 0) + nValue
            oRectBar.Offset(0, nValue)
            clsRoundeRect.Draw(e.Graphics, oRectBar.Left, oRectBar.Top, oRectBar.Width, oRectBar.Height, 2, 2, Color.Empty)
            e.Graphics.DrawLine(Pens.Black, 10, nTop - 6, Me.Width - 11, nTop - 6)
            e.Graphics.DrawLine(Pens.Black, 10, nTop - 2, Me.Width - 11, nTop - 2)
            e.Graphics.DrawLine(Pens.Black, 10, nTop + 2, Me.Width - 11, nTop + 2)
            e.Graphics.DrawLine(Pens.Black, 10, nTop + 6, Me.Width - 11, nTop + 6)
        End If
        clsCulturMessages.DrawTranslateDebug(e.Graphics, Me.Text, False)
    End Sub


    Public Property Contaniner As Control
        Get
            Return oContainer
        End Get
        Set(value As Control)
            ' Detaching comes before the field is replaced, so the handlers are removed from the
            ' old container rather than from the new one.
            RemoveHandlerContainer()
            oContainer = value
            AddHandlerContainer()
            RefreshBar()
        End Set
    End Property


    ''' <summary>
    ''' Subscribes to the container's resize and add/remove events and to SizeChanged of each child
    ''' present now. Children added later get no SizeChanged handler of their own, though adding
    ''' them triggers RefreshBar.
    ''' </summary>
    Private Sub AddHandlerContainer()
        If oContainer Is Nothing = False Then
            AddHandler oContainer.SizeChanged, AddressOf CaptureContainerResized
            AddHandler oContainer.ControlAdded, AddressOf CaptureContainerControlAddRemove
            AddHandler oContainer.ControlRemoved, AddressOf CaptureContainerControlAddRemove
            For Each oCtrl As Control In oContainer.Controls
                AddHandler oCtrl.SizeChanged, AddressOf CaptureContainerResized
            Next
        End If
    End Sub

    Private Sub RemoveHandlerContainer()
        If oContainer Is Nothing = False Then
            RemoveHandler oContainer.SizeChanged, AddressOf CaptureContainerResized
            RemoveHandler oContainer.ControlAdded, AddressOf CaptureContainerControlAddRemove
            RemoveHandler oContainer.ControlRemoved, AddressOf CaptureContainerControlAddRemove
            For Each oCtrl As Control In oContainer.Controls
                RemoveHandler oCtrl.SizeChanged, AddressOf CaptureContainerResized
            Next
        End If
    End Sub
    Private Sub CaptureContainerResized(sender As Object, e As EventArgs)
        RefreshBar()
    End Sub


    Private Sub CaptureContainerControlAddRemove(sender As Object, e As ControlEventArgs)
        RefreshBar()
    End Sub
    Public Sub RefreshBar()
        ' In Manual mode this runs even without a container and keeps the sizes already set.
        If oContainer Is Nothing = False Or lManualValue Then
            nHeightBtn = Me.Width
            nWidthBtn = Me.Width
            oControlsToMove.Clear()
            Dim oMinTop As Single = 0
            ' Automatic mode ignores child positions and gaps and sums heights only. The value is
            ' reset to 0 directly, without moving controls or raising events.
            If lManualValue = False Then
                nSizeView = oContainer.ClientRectangle.Height
                nSizeCtrl = 0
                For Each oCtrl As Control In oContainer.Controls
                    oControlsToMove.Add(New clsControlToMove(oCtrl))
                    nSizeCtrl += oCtrl.Height
                    If oMinTop = 0 Then
                        oMinTop = oCtrl.Top
                    ElseIf oCtrl.Top < oMinTop Then
                        oMinTop = oCtrl.Top
                    End If
                    nValue = 0
                Next
            End If
            ' Scrolling needs content strictly taller than the view. Otherwise Value is forced to
            ' 0 and the control is disabled.
            lCanScroll = nSizeCtrl > nSizeView
            If lCanScroll = True Then
                nMaxHeight = Me.Height - nHeightBtn * 2 - 3
                oRectBackBar = New Rectangle(1, nHeightBtn + 2, Me.Width - 3, nMaxHeight)
                oRectBar = New Rectangle(1, nHeightBtn + 2, Me.Width - 3, nMaxHeight - (nMaxHeight - (nSizeView * nMaxHeight / nSizeCtrl)))
                nLargeChange = oRectBar.Height
                If Not lManualValue AndAlso oContainer.Controls.Count > 0 Then
                    ' Small step is a tenth of the track, for example 20 for a 200-pixel track.
                    nSmallChange = Math.Round(oRectBackBar.Height / 10, 0)
                End If
                oRectBtnUp = New Rectangle(1, 1, nWidthBtn, nHeightBtn)
                oRectBtnDn = New Rectangle(1, Me.Height - nHeightBtn, nWidthBtn, nHeightBtn)
                Me.Enabled = True
            Else
                Value = 0
                Me.Enabled = False
            End If
            Me.Invalidate()
        End If
    End Sub
    Public Property SizeView As Single
        Get
            Return nSizeView
        End Get
        Set(value As Single)
            ' Ignored unless Manual is true. It only repaints, so RefreshBar is needed to update
            ' CanScroll, the rectangles and the enabled state.
            If lManualValue Then
                nSizeView = value
                Me.Invalidate()
            End If
        End Set
    End Property
    Public Property SizeCtrl As Single
        Get
            Return nSizeCtrl
        End Get
        Set(value As Single)
            If lManualValue Then
                nSizeCtrl = value
                Me.Invalidate()
            End If
        End Set
    End Property
    Public ReadOnly Property CanScroll As Boolean
        Get
            Return lCanScroll
        End Get
    End Property
    Public ReadOnly Property MaxValue As Single
        Get
            ' Upper bound that the mouse handlers clamp Value to: track height minus thumb height.
            Return oRectBackBar.Height - oRectBar.Height
        End Get
    End Property
End Class
