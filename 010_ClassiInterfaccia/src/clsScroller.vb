' Scrolls a container control by dragging or wheeling over it, moving the container's Location
' inside its parent instead of using scrollbars. Assigning ContainerToScroll hooks mouse move,
' wheel and up on the container and its children. Children are hooked recursively when
' IsComplexControlInside is set, and controls added or removed later are followed. Each move
' shifts the container by the pointer's change since LastPoint and clamps it between 0 and the
' negative overhang beyond the parent. The LastPoint setter also tells taps from drags through
' Tollerance and MoveActive. On release an inertia target is computed into DestinationPoint, the
' gesture state is cleared, and ScrollMouseUp is raised for the caller to act on.
Imports System.Drawing
Imports System.ComponentModel

<Serializable()> Public Class clsScroller

    Public Enum ScrollTypeDef
        None
        Horizontal
        Vertical
        Both
    End Enum

    ''' <summary>
    ''' The scrolled control. Its Location is rewritten on every move, and its Parent defines the
    ''' clamping limits.
    ''' </summary>
    Private oContainer As Control = Nothing
    Private oLastPoint As New Point
    Private oCurrentPoint As New Point
    ''' <summary>
    ''' Screen point and time where the current left-button drag started. CalcInertMove reads them
    ''' to estimate speed.
    ''' </summary>
    Private oFirstPoint As New Point
    Private oFirstTime As DateTime = Nothing
    Private oDestinationPoint As New Point
    Private nScrollType As ScrollTypeDef = ScrollTypeDef.None
    ''' <summary>
    ''' Read when handlers are attached, so it must be set before ContainerToScroll for the
    ''' recursive hooking to apply.
    ''' </summary>
    Private lIsComplexControlInside As Boolean = False
    Private lMoveActive As Boolean = False
    Private lMoving As Boolean = False

    Public Event ScrollMouseUp(oScroller As clsScroller)
    Private nTollerance As Single = 10
    ''' <summary>
    ''' Start point for the tap-or-drag test; it is kept, not updated, for the rest of the gesture.
    ''' </summary>
    Private oPreviusLast As New Point

    Public Property ScrollType As ScrollTypeDef
        Get
            Return nScrollType
        End Get
        Set(value As ScrollTypeDef)
            nScrollType = value
        End Set
    End Property

    Public Property ContainerToScroll As Control
        Get
            Return oContainer
        End Get
        Set(value As Control)
            ' Detaching from the old container first keeps handlers from piling up when the
            ' property is reassigned.
            If oContainer IsNot Nothing Then
                RemoveHandlerContainer()
            End If
            oContainer = value
            If oContainer IsNot Nothing Then
                AddHandlerContainer()
            End If
        End Set
    End Property


    Public Property LastPoint As Point
        Get
            Return oLastPoint
        End Get
        Set(nValue As Point)
            oLastPoint = nValue
            ' A Point compared with Nothing means (0,0), so a real screen point at the origin also
            ' counts as no gesture. The first non-empty point becomes the reference, and later
            ' points set MoveActive once either axis drifts more than Tollerance from it. With the
            ' default 10, starting at (100,100), the point (105,112) gives |12| > 10, so
            ' MoveActive is True.
            If nValue = Nothing OrElse nValue.X = 0 And nValue.Y = 0 Then
                lMoveActive = False
                oPreviusLast = Nothing
            ElseIf oPreviusLast = Nothing OrElse oPreviusLast.X = 0 And oPreviusLast.Y = 0 Then
                oPreviusLast = oLastPoint
                lMoveActive = False
            Else
                If Math.Abs(oPreviusLast.X - nValue.X) > Tollerance Or Math.Abs(oPreviusLast.Y - nValue.Y) > Tollerance Then
                    lMoveActive = True
                Else
                    lMoveActive = False
                End If
            End If
        End Set
    End Property

    Public Property Tollerance As Single
        Get
            Return nTollerance
        End Get
        Set(value As Single)
            nTollerance = value
        End Set
    End Property

    Public ReadOnly Property MoveActive As Boolean
        Get
            Return lMoveActive
        End Get
    End Property


    Public Property CurrentPoint As Point
        Get
            Return oCurrentPoint
        End Get
        Set(value As Point)
            oCurrentPoint = value
        End Set
    End Property

    Public Property IsComplexControlInside As Boolean
        Get
            Return lIsComplexControlInside
        End Get
        Set(value As Boolean)
            lIsComplexControlInside = value
        End Set
    End Property

    Private Sub AddHandlerContainer()
        AddHandler oContainer.MouseMove, AddressOf CaptureMouseMove
        AddHandler oContainer.MouseWheel, AddressOf CaptureMouseWheel
        AddHandler oContainer.MouseUp, AddressOf CaptureMouseUp
        AddHandler oContainer.ControlAdded, AddressOf CaptureControlAdded
        AddHandler oContainer.ControlRemoved, AddressOf CaptureControlRemoved

        ' Existing children are hooked too, because mouse events over a child do not reach the
        ' container's own handlers.
        For Each oControl As Control In oContainer.Controls
            AddHandlerControl(oControl)
        Next

    End Sub


    Private Sub RemoveHandlerContainer()
        RemoveHandler oContainer.MouseMove, AddressOf CaptureMouseMove
        RemoveHandler oContainer.MouseWheel, AddressOf CaptureMouseWheel
        RemoveHandler oContainer.MouseUp, AddressOf CaptureMouseUp
        RemoveHandler oContainer.ControlAdded, AddressOf CaptureControlAdded
        RemoveHandler oContainer.ControlRemoved, AddressOf CaptureControlRemoved
        For Each oControl As Control In oContainer.Controls
            RemoveHandlerControl(oControl)
        Next
    End Sub

    Private Sub AddHandlerControl(oControl As Control)
        ' In complex mode the whole subtree under the child is hooked, stopping at clsPanelScroll
        ' controls. Otherwise only the child itself is hooked.
        If lIsComplexControlInside Then
            InitControlsMousePreview(oControl)
        Else
            AddHandler oControl.MouseMove, AddressOf CaptureMouseMove
            AddHandler oControl.MouseWheel, AddressOf CaptureMouseWheel
            AddHandler oControl.MouseUp, AddressOf CaptureMouseUp
        End If
    End Sub

    Private Sub RemoveHandlerControl(oControl As Control)
        ' Direct handlers are removed in every case. Removing a delegate that was never added does
        ' nothing.
        RemoveHandler oControl.MouseMove, AddressOf CaptureMouseMove
        RemoveHandler oControl.MouseWheel, AddressOf CaptureMouseWheel
        RemoveHandler oControl.MouseUp, AddressOf CaptureMouseUp

        If lIsComplexControlInside Then
            RemoveControlsMousePreview(oControl)
        End If

    End Sub

    Private Sub CaptureControlAdded(sender As Object, e As ControlEventArgs)

        AddHandlerControl(e.Control)
    End Sub

    Private Sub CaptureControlRemoved(sender As Object, e As ControlEventArgs)
        RemoveHandlerControl(e.Control)
    End Sub

    Private Sub CaptureMouseMove(sender As Object, e As MouseEventArgs)
        ' Starts from the container's current Location, so each call applies only the pointer's
        ' change since the previous event.
        Dim oNewPoint As Point = ContainerToScroll.Location

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Screen coordinates are used because the sender may be any nested child, and the
            ' container itself moves under the pointer.
            CurrentPoint = DirectCast(sender, Control).PointToScreen(e.Location)
            ' The first left-button event only records the start point and time; movement begins
            ' with the next event.
            If LastPoint = Nothing Then
                LastPoint = CurrentPoint
                oFirstPoint = LastPoint
                oFirstTime = Now
            Else
                lMoving = True
                If ScrollType = ScrollTypeDef.Horizontal Or ScrollType = ScrollTypeDef.Both Then
                    If LastPoint.X < CurrentPoint.X Then
                        ' Moving right drags the content right, but never past 0, so its left edge
                        ' cannot leave the parent's left edge.
                        oNewPoint.X = oNewPoint.X + (CurrentPoint.X - oLastPoint.X)
                        If oNewPoint.X > 0 Then
                            oNewPoint.X = 0
                        End If
                    Else
                        oNewPoint.X = oNewPoint.X - (LastPoint.X - CurrentPoint.X)
                        ' Moving left is clamped at the overhang. For a container 800 px wide in a
                        ' 500 px parent at X = -250, an 80 px drag gives -330, which is clamped to
                        ' -300. If the container is not wider than the parent it stays at 0, and
                        ' with no parent there is no lower limit.
                        If oNewPoint.X < 0 Then
                            If ContainerToScroll.Parent Is Nothing Then
                            Else
                                If ContainerToScroll.Width > ContainerToScroll.Parent.Width Then
                                    If Math.Abs(oNewPoint.X) > Math.Abs(ContainerToScroll.Width - ContainerToScroll.Parent.Width) Then
                                        oNewPoint.X = -1 * Math.Abs(ContainerToScroll.Width - ContainerToScroll.Parent.Width)
                                    End If
                                Else
                                    oNewPoint.X = 0
                                End If
                            End If
                        End If
                    End If
                End If

                If ScrollType = ScrollTypeDef.Vertical Or ScrollType = ScrollTypeDef.Both Then
                    If LastPoint.Y < CurrentPoint.Y Then
                        ' Same rule vertically: the top edge stays at or above 0, and the bottom
                        ' is clamped to the parent's height.
                        oNewPoint.Y = oNewPoint.Y + (CurrentPoint.Y - oLastPoint.Y)
                        If oNewPoint.Y > 0 Then
                            oNewPoint.Y = 0
                        End If
                    Else
                        oNewPoint.Y = oNewPoint.Y - (LastPoint.Y - CurrentPoint.Y)
                        If oNewPoint.Y < 0 Then
                            If ContainerToScroll.Parent Is Nothing Then
                            Else
                                If ContainerToScroll.Height > ContainerToScroll.Parent.Height Then
                                    If Math.Abs(oNewPoint.Y) > Math.Abs(ContainerToScroll.Height - ContainerToScroll.Parent.Height) Then
                                        oNewPoint.Y = -1 * Math.Abs(ContainerToScroll.Height - ContainerToScroll.Parent.Height)
                                    End If
                                Else
                                    oNewPoint.Y = 0
                                End If

                            End If
                        End If
                    End If
                End If

                ContainerToScroll.Location = oNewPoint
                ' Assigning through the property also updates MoveActive for this step.
                LastPoint = CurrentPoint

            End If

        Else
            ' Any move without the left button ends the gesture. The reset start point then leaves
            ' CalcInertMove with nothing to project.
            lMoving = False
            LastPoint = Nothing
            oFirstPoint = Nothing
            oFirstTime = Nothing
        End If

    End Sub


    Private Sub CaptureMouseWheel(sender As Object, e As MouseEventArgs)
        Dim oNewPoint As Point = ContainerToScroll.Location
        Dim nStep As Integer = 10
        ' A zero Delta converts to False, so the handler does nothing. Any non-zero value goes on.
        If e.Delta Then
            ' Without a gesture in progress the step is measured from the pointer itself.
            If LastPoint = Nothing Then
                CurrentPoint = DirectCast(sender, Control).PointToScreen(e.Location)
                LastPoint = CurrentPoint
            End If
            If ScrollType = ScrollTypeDef.Horizontal Or ScrollType = ScrollTypeDef.Both Then
                ' One notch scales to nStep pixels: a Delta of 120 with the usual
                ' MouseWheelScrollDelta of 120 gives 10 px. A negative Delta moves the content
                ' left or up, and a positive one moves it back toward 0, clamped by the same rules
                ' as dragging.
                CurrentPoint = New Point(CurrentPoint.X + ((nStep * e.Delta) / SystemInformation.MouseWheelScrollDelta()), CurrentPoint.Y)
                If LastPoint.X < CurrentPoint.X Then
                    oNewPoint.X = oNewPoint.X + (CurrentPoint.X - oLastPoint.X)
                    If oNewPoint.X > 0 Then
                        oNewPoint.X = 0
                    End If
                Else
                    oNewPoint.X = oNewPoint.X - (LastPoint.X - CurrentPoint.X)
                    If oNewPoint.X < 0 Then
                        If ContainerToScroll.Parent Is Nothing Then
                        Else
                            If ContainerToScroll.Width > ContainerToScroll.Parent.Width Then
                                If Math.Abs(oNewPoint.X) > Math.Abs(ContainerToScroll.Width - ContainerToScroll.Parent.Width) Then
                                    oNewPoint.X = -1 * Math.Abs(ContainerToScroll.Width - ContainerToScroll.Parent.Width)
                                End If
                            Else
                                oNewPoint.X = 0
                            End If
                        End If
                    End If
                End If
            End If

            If ScrollType = ScrollTypeDef.Vertical Or ScrollType = ScrollTypeDef.Both Then
                CurrentPoint = New Point(CurrentPoint.X, CurrentPoint.Y + ((nStep * e.Delta) / SystemInformation.MouseWheelScrollDelta()))
                If LastPoint.Y < CurrentPoint.Y Then
                    oNewPoint.Y = oNewPoint.Y + (CurrentPoint.Y - oLastPoint.Y)
                    If oNewPoint.Y > 0 Then
                        oNewPoint.Y = 0
                    End If
                Else
                    oNewPoint.Y = oNewPoint.Y - (LastPoint.Y - CurrentPoint.Y)
                    If oNewPoint.Y < 0 Then
                        If ContainerToScroll.Parent Is Nothing Then
                        Else
                            If ContainerToScroll.Height > ContainerToScroll.Parent.Height Then
                                If Math.Abs(oNewPoint.Y) > Math.Abs(ContainerToScroll.Height - ContainerToScroll.Parent.Height) Then
                                    oNewPoint.Y = -1 * Math.Abs(ContainerToScroll.Height - ContainerToScroll.Parent.Height)
                                End If
                            Else
                                oNewPoint.Y = 0
                            End If

                        End If
                    End If
                End If
            End If

            ContainerToScroll.Location = oNewPoint
            ' Keeping the shifted point as LastPoint lets the next notch continue from here. A
            ' wheel-only gesture leaves oFirstPoint empty, so release yields no inertia.
            LastPoint = CurrentPoint
        End If

    End Sub


    Private Sub CaptureMouseUp(sender As Object, e As MouseEventArgs)
        ' Must run before the reset below, since it reads oFirstPoint, oFirstTime and LastPoint.
        CalcInertMove()
        oFirstTime = Nothing
        oFirstPoint = Nothing
        LastPoint = Nothing
        lMoving = False
        ' Subscribers can read DestinationPoint and MoveActive here. This class computes the
        ' inertia target but never moves toward it.
        RaiseEvent ScrollMouseUp(Me)
    End Sub

    Public Property Moving As Boolean
        Get
            Return lMoving
        End Get
        Set(value As Boolean)
            lMoving = value
        End Set
    End Property

    Private Sub CalcInertMove()
        oDestinationPoint = Nothing
        ' Projection happens only when the drag start has both coordinates above zero. Otherwise
        ' DestinationPoint stays empty.
        If oFirstPoint <> Nothing AndAlso oFirstPoint.X > 0 And oFirstPoint.Y > 0 Then
            Dim oDt2 As DateTime = Now
            Dim nTickDif As Long = oDt2.Ticks - oFirstTime.Ticks
            Dim nXDi As Single = LastPoint.X - oFirstPoint.X
            Dim nYdi As Single = LastPoint.Y - oFirstPoint.Y
            Dim nBase As Long = 10000
            ' Ticks are 100 ns, so 10000 ticks make 1 ms and the force is the speed in pixels per
            ' millisecond. A 200 px drag over 0.1 s (1,000,000 ticks) gives 200*10000/1000000 = 2,
            ' so X = 202.
            Dim nForseUx As Single = Math.Round(nXDi * nBase / nTickDif, 0)
            Dim nForseUy As Single = Math.Round(nYdi * nBase / nTickDif, 0)
            Try
                ' With zero elapsed ticks the division gives a non-finite value that CInt cannot
                ' convert. The empty catch then leaves the destination empty.
                oDestinationPoint = New Point(CInt(nXDi + nForseUx), CInt(nYdi + nForseUy))
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Property DestinationPoint As Point
        Get
            Return oDestinationPoint
        End Get
        Set(value As Point)
            oDestinationPoint = value
        End Set
    End Property
    ''' <summary>
    ''' Ricorsione per cercare i controlli contenuti nello scroll container e ne blocca l'eventuale Mouse Move
    ''' </summary>
    ''' <param name="oControl">Se non specificato lo scroller aggiorna i controlli presenti nel container altrimenti il controllo specificato</param>
    Public Sub InitControlsMousePreview(Optional oControl As Control = Nothing)
        ' Hooks this control, then descends into its children. Controls of type clsPanelScroll are
        ' neither hooked nor descended into.
        If oControl IsNot Nothing Then
            AddHandler oControl.MouseMove, AddressOf CaptureMouseMove
            AddHandler oControl.MouseWheel, AddressOf CaptureMouseWheel
            AddHandler oControl.MouseUp, AddressOf CaptureMouseUp
            Try
                For Each oC As Control In oControl.Controls
                    Try
                        If Not MustStopStackControlMouseMove(oC) Then
                            InitControlsMousePreview(oC)
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Catch er As Exception

            End Try

        Else
            ' With no argument the walk starts from the container's children. The container itself
            ' is not hooked here.
            For Each oC As Control In ContainerToScroll.Controls
                Try
                    If Not MustStopStackControlMouseMove(oC) Then
                        InitControlsMousePreview(oC)
                    End If
                Catch ex As Exception

                End Try

            Next
        End If
    End Sub

    Public Sub InitControlsMousePreviewDirect()
        ' Hooks only the container's direct children, with no recursion and no clsPanelScroll
        ' exception.
        For Each oC As Control In ContainerToScroll.Controls
            Try
                AddHandler oC.MouseMove, AddressOf CaptureMouseMove
                AddHandler oC.MouseWheel, AddressOf CaptureMouseWheel
                AddHandler oC.MouseUp, AddressOf CaptureMouseUp
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Function MustStopStackControlMouseMove(c As Control) As Boolean
        Dim lRPWS As Boolean = False
        Try
            ' DirectCast throws for any control that is not a clsPanelScroll, so the result is
            ' True only for that type or types derived from it.
            Dim oPS As clsPanelScroll = DirectCast(c, clsPanelScroll)
            lRPWS = True
        Catch ex As Exception
            lRPWS = False
        End Try
        Return lRPWS
    End Function


    ''' <summary>
    ''' Ricorsione per cercare i controlli contenuti nello scroll container  e ne permette l'eventuale  Mouse Move
    ''' </summary>
    ''' <param name="oControl">Se non specificato lo scroller aggiorna i controlli presenti nel container altrimenti il controllo specificato</param>
    Private Sub RemoveControlsMousePreview(Optional oControl As Control = Nothing)
        ' Unhooks the whole subtree without stopping at clsPanelScroll controls. Removing handlers
        ' that were never attached there has no effect.
        If oControl IsNot Nothing Then
            RemoveHandler oControl.MouseMove, AddressOf CaptureMouseMove
            RemoveHandler oControl.MouseWheel, AddressOf CaptureMouseWheel
            RemoveHandler oControl.MouseUp, AddressOf CaptureMouseUp
            Try
                For Each oC As Control In oControl.Controls
                    Try
                        RemoveControlsMousePreview(oC)
                    Catch ex As Exception

                    End Try
                Next
            Catch er As Exception

            End Try

        Else
            For Each oC As Control In ContainerToScroll.Controls
                Try
                    RemoveControlsMousePreview(oC)
                Catch ex As Exception

                End Try

            Next
        End If
    End Sub

End Class
