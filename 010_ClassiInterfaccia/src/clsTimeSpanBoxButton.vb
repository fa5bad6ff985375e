' A button built on clsBoxButton that paints a countdown indicator over itself: a bar, a ring or a
' pie showing how much of TotalTime milliseconds is left since LastTime. A 100 ms
' System.Timers.Timer only invalidates the control, moving to the UI thread when needed, so each
' OnPaint recomputes the remaining time from the clock. The layout properties and OnResize clear
' the cached rectangle oRectAnimation, and OnPaint rebuilds it from the alignment and size on the
' next paint. Callers set LastTime as the start point and TotalTime above zero to start the
' ticking.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Timers

Public Class clsTimeSpanBoxButton
    Inherits clsBoxButton

    ''' <summary>
    ''' Reference instant for the countdown; the remaining time is nTotalTime minus the milliseconds
    ''' elapsed since this moment.
    ''' </summary>
    Private dLastTime As DateTime = DateTime.Now
    Private nTotalTime As Double = 0
    ''' <summary>
    ''' The timer carries no state and only triggers a repaint every 100 ms while TotalTime is
    ''' positive.
    ''' </summary>
    Private oTimer As New System.Timers.Timer(100)
    Private oBarColor As Color = Color.Green
    Private oBarSolidBrush As New SolidBrush(Color.Green)
    ''' <summary>
    ''' Cached placement of the indicator; resetting it to Nothing makes OnPaint recompute it,
    ''' because the comparison with Nothing at paint time detects the default rectangle.
    ''' </summary>
    Private oRectAnimation As Rectangle = Nothing
    Private oTypeAnimationSize As New System.Drawing.Size(0, 0)
    ''' <summary>
    ''' Ring thickness in pixels, used only by the Circle style to shrink the inner ellipse.
    ''' </summary>
    Private nTypeAnimationBorderSize As Single = 3
    Private oTypeAnimation As DefTypeAnimation = DefTypeAnimation.None
    Private oTypeAnimationAlign As ContentAlignment = ContentAlignment.MiddleCenter

    Public Enum DefTypeAnimation
        None = 0
        Bar = 1
        Circle = 2
        Pie = 3
    End Enum

    Public Property TypeAnimation() As DefTypeAnimation
        Get
            Return oTypeAnimation
        End Get
        Set(ByVal value As DefTypeAnimation)
            oTypeAnimation = value
            ' Clearing the cache forces the next paint to recompute the position for the new
            ' style.
            oRectAnimation = Nothing
            Invalidate()
        End Set
    End Property

    Public Property TypeAnimationAlign() As ContentAlignment
        Get
            Return oTypeAnimationAlign
        End Get
        Set(ByVal value As ContentAlignment)
            oTypeAnimationAlign = value
            oRectAnimation = Nothing
            Invalidate()
        End Set
    End Property

    Public Property TypeAnimationSize() As System.Drawing.Size
        Get
            Return oTypeAnimationSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            oTypeAnimationSize = value
            oRectAnimation = Nothing
            Invalidate()
        End Set
    End Property

    Public Property TypeAnimationBorderSize() As Single
        Get
            Return nTypeAnimationBorderSize
        End Get
        Set(ByVal value As Single)
            nTypeAnimationBorderSize = value
            oRectAnimation = Nothing
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' The client size drives the aligned position, so the cached rectangle must be rebuilt
        ' after a resize.
        oRectAnimation = Nothing
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)

        ' Nothing is drawn unless a style is chosen and both dimensions are positive.
        If oTypeAnimation <> DefTypeAnimation.None AndAlso _
                oTypeAnimationSize.Width > 0 AndAlso _
                oTypeAnimationSize.Height > 0 Then

            pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias

            If oRectAnimation = Nothing Then
                Dim oPoint As New Point(0, 0)

                ' Edges keep a 3 pixel margin and centred axes split the free space; for example a
                ' client width of 100 with an indicator width of 40 gives X = 30.
                Select Case oTypeAnimationAlign
                    Case ContentAlignment.TopLeft
                        oPoint = New Point(3, 3)
                    Case ContentAlignment.TopCenter
                        oPoint = New Point((ClientRectangle.Width - oTypeAnimationSize.Width) / 2, 3)
                    Case ContentAlignment.TopRight
                        oPoint = New Point((ClientRectangle.Width - oTypeAnimationSize.Width - 3), 3)
                    Case ContentAlignment.BottomLeft
                        oPoint = New Point(3, ClientRectangle.Height - oTypeAnimationSize.Height - 3)
                    Case ContentAlignment.BottomCenter
                        oPoint = New Point((ClientRectangle.Width - oTypeAnimationSize.Width) / 2, ClientRectangle.Height - oTypeAnimationSize.Height - 3)
                    Case ContentAlignment.BottomRight
                        oPoint = New Point((ClientRectangle.Width - oTypeAnimationSize.Width - 3), ClientRectangle.Height - oTypeAnimationSize.Height - 3)
                    Case ContentAlignment.MiddleLeft
                        oPoint = New Point(3, (ClientRectangle.Height - oTypeAnimationSize.Height) / 2)
                    Case ContentAlignment.MiddleCenter
                        oPoint = New Point((ClientRectangle.Width - oTypeAnimationSize.Width) / 2, (ClientRectangle.Height - oTypeAnimationSize.Height) / 2)
                    Case ContentAlignment.MiddleRight
                        oPoint = New Point((ClientRectangle.Width - oTypeAnimationSize.Width - 3), (ClientRectangle.Height - oTypeAnimationSize.Height) / 2)
                End Select

                oRectAnimation = New Rectangle(oPoint, TypeAnimationSize)
            End If

            ' Remaining time: with TotalTime 5000 and 2000 ms elapsed since LastTime,
            ' nActualTimeTimer is 3000.
            Dim nTotalTimeTimer As Double = nTotalTime
            Dim nLastTimerCount As TimeSpan = DateTime.Now - dLastTime
            Dim nActualTimeTimer As Double = (nTotalTimeTimer - nLastTimerCount.TotalMilliseconds)

            ' In the designer a fixed three-quarters fill is shown so the indicator is visible
            ' without a running timer.
            If DesignMode Then
                nTotalTimeTimer = 100
                nActualTimeTimer = 75
            End If

            If oTypeAnimation = DefTypeAnimation.Bar Then
                If nTotalTimeTimer > 0 Then
                    Try
                        Dim oInRect As Rectangle = oRectAnimation

                        ' An expired countdown goes negative; clamping to zero makes the bar
                        ' disappear instead of drawing a negative width.
                        If nActualTimeTimer < 0 Then nActualTimeTimer = 0
                        If nActualTimeTimer > 0 Then
                            oInRect.Inflate(-2, -2)
                            ' The bar keeps a 2 pixel inset and its width scales with the
                            ' remaining fraction; a 40 wide box gives an inner width of 36, and
                            ' 3000 of 5000 left gives about 22.
                            oInRect.Width = (nActualTimeTimer * oInRect.Width) / nTotalTimeTimer

                            pevent.Graphics.SetClip(oInRect)

                            pevent.Graphics.FillRectangle(oBarSolidBrush, oInRect)
                            pevent.Graphics.ResetClip()
                        End If
                    Catch ex As Exception
                    End Try
                End If
            ElseIf oTypeAnimation = DefTypeAnimation.Circle OrElse oTypeAnimation = DefTypeAnimation.Pie Then
                If nTotalTimeTimer > 0 Then
                    Try
                        Dim oInRect As Rectangle = oRectAnimation

                        If nActualTimeTimer < 0 Then nActualTimeTimer = 0
                        If nActualTimeTimer > 0 Then
                            Dim oPath As New System.Drawing.Drawing2D.GraphicsPath
                            Dim oPathBorder As New System.Drawing.Drawing2D.GraphicsPath

                            ' When the remaining time is at least the total, a whole ellipse is
                            ' filled; Circle cuts out an inner ellipse shrunk by the border size
                            ' to leave a ring, while Pie keeps the full disc.
                            If nActualTimeTimer >= nTotalTimeTimer Then
                                oPath.AddEllipse(oInRect)

                                oInRect.X += nTypeAnimationBorderSize
                                oInRect.Y += nTypeAnimationBorderSize
                                oInRect.Width -= (2 * nTypeAnimationBorderSize)
                                oInRect.Height -= (2 * nTypeAnimationBorderSize)

                                oPathBorder.AddEllipse(oInRect)

                                Dim oRegion As New Region(oPath)

                                If oTypeAnimation = DefTypeAnimation.Circle Then
                                    oRegion.Exclude(oPathBorder)
                                End If
                                pevent.Graphics.FillRegion(oBarSolidBrush, oRegion)
                                oRegion.Dispose()
                            Else
                                ' The sweep angle is proportional to the remaining fraction; 3000
                                ' of 5000 gives 216 degrees, measured clockwise from the 3 o'clock
                                ' position.
                                Dim nAngleCircle As Single = nActualTimeTimer * 360 / nTotalTimeTimer

                                If oTypeAnimation = DefTypeAnimation.Circle Then
                                    ' The band is formed by the outer arc swept forward and the
                                    ' inner arc swept back over the same angle, then closed into
                                    ' one filled shape.
                                    oPath.StartFigure()
                                    oPath.AddArc(oInRect, 0, nAngleCircle)

                                    oInRect.X += nTypeAnimationBorderSize
                                    oInRect.Y += nTypeAnimationBorderSize
                                    oInRect.Width -= (2 * nTypeAnimationBorderSize)
                                    oInRect.Height -= (2 * nTypeAnimationBorderSize)

                                    oPath.AddArc(oInRect, nAngleCircle, -nAngleCircle)

                                    oPath.CloseAllFigures()

                                    pevent.Graphics.FillPath(oBarSolidBrush, oPath)
                                ElseIf oTypeAnimation = DefTypeAnimation.Pie Then
                                    ' Pie fills a solid wedge of the same angle over the whole
                                    ' rectangle.
                                    pevent.Graphics.FillPie(oBarSolidBrush, oInRect, 0, nAngleCircle)
                                End If
                            End If
                            ' Both paths are created on every paint, so they are disposed here to
                            ' release their GDI+ resources.
                            oPath.Dispose()
                            oPathBorder.Dispose()
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        ' The translation debug overlay is drawn last, on top of any indicator.
        clsCulturMessages.DrawTranslateDebug(pevent.Graphics, Text, TranslateObject)
    End Sub

    ''' <summary>
    ''' Untyped property; setting it moves the countdown's start point and repaints immediately.
    ''' </summary>
    Public Property LastTime()
        Get
            Return dLastTime
        End Get
        Set(ByVal value)
            dLastTime = value
            Invalidate()
        End Set
    End Property

    Public Property TotalTime() As Double
        Get
            Return nTotalTime
        End Get
        Set(ByVal value As Double)
            nTotalTime = value

            ' The handler is removed before it may be added again, so repeated assignments never
            ' attach it twice; zero or a negative total stops the timer.
            RemoveHandler oTimer.Elapsed, AddressOf CaptureTimerElapsed
            If nTotalTime > 0 Then
                AddHandler oTimer.Elapsed, AddressOf CaptureTimerElapsed
                oTimer.Start()
            Else
                oTimer.Stop()
            End If

            Invalidate()
        End Set
    End Property

    Public Property BarColor() As Color
        Get
            Return oBarColor
        End Get
        Set(ByVal value As Color)
            oBarColor = value
            ' The previous brush is released before a new one is created in the chosen colour.
            oBarSolidBrush.Dispose()
            oBarSolidBrush = New SolidBrush(oBarColor)
            Invalidate()
        End Set
    End Property

    Private Sub CaptureTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Elapsed is raised off the UI thread, so Invoke runs SetBar on the control's thread and
        ' waits for it.
        If InvokeRequired Then
            Dim oAccept As New MethodInvoker(AddressOf SetBar)
            Invoke(oAccept)
        Else
            SetBar()
        End If

    End Sub

    Private Sub SetBar()
        Invalidate()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The timer is stopped and detached before disposal so no further tick tries to
            ' invalidate a disposed control.
            oTimer.Stop()
            RemoveHandler oTimer.Elapsed, AddressOf CaptureTimerElapsed
            oTimer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
