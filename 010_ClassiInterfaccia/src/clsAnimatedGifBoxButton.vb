''' <summary>
''' Draws a Windows Forms button entirely by hand: a two-band vertical gradient background, an
''' optional rectangular or rounded border whose colour follows hover and press, a scaled and
''' aligned image, and a caption with its mnemonic letter underlined. Mouse events and
''' OnEnabledChanged update a private push-button state, and OnPaint reads that state to choose the
''' border colour and to swap the gradient bands. Each appearance property stores its value and
''' usually calls Invalidate, so OnPaint is the single place that renders. Multi-frame images are
''' animated by a timer that only invalidates the button; each paint then draws the active frame and
''' selects the next one. Assigning Image clears the evaluation flag, so the next runtime paint
''' recounts frames and restarts or stops the timer.
''' </summary>
<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class clsAnimatedGifBoxButton
    Inherits Button

    ''' <summary>
    ''' Cleared whenever Image is assigned and set by OnPaint once it has read the frame dimension
    ''' and count at runtime. This keeps that work, and the timer restart, to once per image rather
    ''' than once per paint.
    ''' </summary>
    Private lAnimationEvaluated As Boolean = False
    ''' <summary>
    ''' First frame dimension reported by the current image; SelectActiveFrame reuses it to step
    ''' through the frames.
    ''' </summary>
    Private oFrameDimension As System.Drawing.Imaging.FrameDimension
    ''' <summary>
    ''' Frame count along oFrameDimension; a value above 1 marks the image as animated and starts
    ''' the timer. It stays 0 until OnPaint first evaluates an image at runtime.
    ''' </summary>
    Private nAnimatedFrames As Integer = 0
    ''' <summary>
    ''' Index of the frame that OnPaint selects after drawing, so the next paint shows it.
    ''' </summary>
    Private nAnimatedIndex As Integer = 0
    ''' <summary>
    ''' Only one timer exists at a time, because StartTimerAnimation disposes any previous one
    ''' before creating a new one. WithEvents lets TimerRedraw handle Elapsed.
    ''' </summary>
    Private WithEvents oTimers As System.Timers.Timer
    ''' <summary>
    ''' Timer period in milliseconds, passed to System.Timers.Timer; the default of 100 gives about
    ''' ten frame steps per second.
    ''' </summary>
    Private nInterval As Long = 100
    ''' <summary>
    ''' Visual state read by OnPaint. It is written only through MyPushButtonState, so a disabled
    ''' button keeps the Disabled state.
    ''' </summary>
    Private oMyPushButtonState As System.Windows.Forms.VisualStyles.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Normal
    ''' <summary>
    ''' When True, OnPaint draws the selected border colour even without hover or press.
    ''' </summary>
    Private lLastPressed As Boolean = False
    Private lHotWhenPressed As Boolean = True

    ''' <summary>
    ''' Stops and disposes the current timer, then drops the reference. With no timer it does
    ''' nothing, so it can safely run before every restart.
    ''' </summary>
    Private Sub StopTimerAnimation()
        If Not oTimers Is Nothing Then
            oTimers.Stop()
            oTimers.Enabled = False
            oTimers.Dispose()
            oTimers = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Always replaces any running timer with a fresh one built from nInterval, so a changed
    ''' interval takes effect. At design time no timer is created, so the designer surface does not
    ''' animate.
    ''' </summary>
    Private Sub StartTimerAnimation()
        StopTimerAnimation()
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Runtime Then
            oTimers = New System.Timers.Timer(nInterval)
            ' Elapsed is raised through the control's own thread via ISynchronizeInvoke, so
            ' TimerRedraw can call Invalidate without crossing threads.
            oTimers.SynchronizingObject = Me
            oTimers.Enabled = True
            oTimers.Start()
        End If
    End Sub

    ''' <summary>
    ''' Changing the interval assigns Image to itself. The Image setter clears lAnimationEvaluated,
    ''' so the next paint re-evaluates the image and starts a new timer with the new period.
    ''' </summary>
    Public Property AnimationInerval() As Long
        Get
            AnimationInerval = nInterval
        End Get
        Set(ByVal value As Long)
            nInterval = value
            Image = Image
        End Set
    End Property

    ''' <summary>
    ''' Each tick only requests a repaint; OnPaint is what advances the frame.
    ''' </summary>
    Private Sub TimerRedraw(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles oTimers.Elapsed
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Border defaults: no border at rest, corner arcs 10 pixels across, dim grey at rest and
    ''' BorderColorSelected when highlighted.
    ''' </summary>
    Private nBorderType As clsBoxButton.DefBorderStyle = clsBoxButton.DefBorderStyle.None
    Private nBorderRoundRect As Single = 10
    Private oBorderColor As Color = Color.DimGray
    Private oBorderColorSelected As Color = Color.FromArgb(255, 248, 180, 48)
    ''' <summary>
    ''' Default band colours: the One pair are mid greys and the Two pair are near-black, giving a
    ''' light upper band and a dark lower band at rest.
    ''' </summary>
    Private oBackFillColorOneBegin As Color = Color.FromArgb(255, 136, 136, 136)
    Private oBackFillColorOneEnd As Color = Color.FromArgb(255, 100, 100, 100)
    Private oBackFillColorTwoBegin As Color = Color.FromArgb(255, 2, 2, 2)
    Private oBackFillColorTwoEnd As Color = Color.FromArgb(255, 10, 10, 10)
    Private lTranslateObject As Boolean = False

    ''' <summary>
    ''' Hidden from the property grid and not serialized by the designer, so it can only be set from
    ''' code. Turning it on at runtime immediately passes the current non-blank caption through
    ''' clsCulturMessages.Translate.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
         System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TranslateObject() As Boolean
        Get
            TranslateObject = lTranslateObject
        End Get
        Set(ByVal value As Boolean)
            lTranslateObject = value
            If lTranslateObject AndAlso Text.Trim <> "" AndAlso Not (Me.DesignMode) Then MyBase.Text = clsCulturMessages.Translate(Me.Text)
        End Set
    End Property

    ''' <summary>
    ''' While TranslateObject is on outside design mode, each assigned caption goes through
    ''' clsCulturMessages.Translate before it reaches the base Button. Otherwise it is stored as
    ''' given.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If TranslateObject AndAlso Not (Me.DesignMode) Then
                MyBase.Text = clsCulturMessages.Translate(value)
            Else
                MyBase.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' OnPaint uses these caption colours instead of ForeColor and picks one by Enabled, so the
    ''' white ForeColor set in the constructor is not the colour that gets drawn.
    ''' </summary>
    Private oForeColorEnabled As Color = Color.Orange
    Private oForeColorDisabled As Color = Color.OrangeRed
    Private lDebug As Boolean = False

    Public Property Debug() As Boolean
        Get
            Debug = lDebug
        End Get
        Set(ByVal value As Boolean)
            lDebug = value
        End Set
    End Property

    ''' <summary>
    ''' Sunken makes OnPaint use the pressed look, with the gradient bands swapped, whether or not
    ''' the mouse is down.
    ''' </summary>
    Private nVisualInternalStyle As clsBoxButton.DefVisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Raised

    ''' <summary>
    ''' Overloads hides the base Image, so every assignment also clears lAnimationEvaluated and
    ''' repaints. OnPaint then recounts the frames and starts or stops the animation timer for the
    ''' new image.
    ''' </summary>
    Public Overloads Property Image() As System.Drawing.Image
        Set(ByVal value As System.Drawing.Image)
            MyBase.Image = value
            lAnimationEvaluated = False
            MyBase.Invalidate()
        End Set
        Get
            Return MyBase.Image
        End Get
    End Property

    Public Sub New()
        Me.UseCompatibleTextRendering = True
        Me.UseVisualStyleBackColor = True
        Me.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' None draws no border at rest but a plain rectangle when highlighted. Rectangle always draws
    ''' one. RoundRectangle also clips the whole paint to a rounded path.
    ''' </summary>
    Public Property BorderStyle() As clsBoxButton.DefBorderStyle
        Get
            BorderStyle = nBorderType
        End Get
        Set(ByVal value As clsBoxButton.DefBorderStyle)
            nBorderType = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Diameter of each corner arc in pixels for the RoundRectangle style; the straight edges start
    ''' and end half of this value away from each corner.
    ''' </summary>
    Public Property BorderRoundRect() As Single
        Get
            BorderRoundRect = nBorderRoundRect
        End Get
        Set(ByVal value As Single)
            nBorderRoundRect = value
            Invalidate()
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            BorderColor = oBorderColor
        End Get
        Set(ByVal value As Color)
            oBorderColor = value
            Invalidate()
        End Set
    End Property

    Public Property BorderColorSelected() As Color
        Get
            BorderColorSelected = oBorderColorSelected
        End Get
        Set(ByVal value As Color)
            oBorderColorSelected = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' While the control is disabled, any requested state is replaced by Disabled, so neither the
    ''' mouse handlers nor callers can make a disabled button look hot or pressed.
    ''' </summary>
    Private Property MyPushButtonState() As System.Windows.Forms.VisualStyles.PushButtonState
        Get
            MyPushButtonState = oMyPushButtonState
        End Get
        Set(ByVal value As System.Windows.Forms.VisualStyles.PushButtonState)
            If Me.Enabled() Then
                oMyPushButtonState = value
            Else
                oMyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Disabled
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any move over the button marks it Hot. This also replaces Pressed when the mouse moves while
    ''' held down.
    ''' </summary>
    Private Sub MyMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Hot
    End Sub

    ''' <summary>
    ''' Leaving resets the state to Normal; LastPressed can still keep the highlight border.
    ''' </summary>
    Private Sub MyMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Normal
    End Sub

    ''' <summary>
    ''' Pressed makes OnPaint swap the gradient bands and use the selected border colour.
    ''' </summary>
    Private Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed
    End Sub

    ''' <summary>
    ''' Lets callers force a state. Unlike the mouse handlers, this setter also invalidates, so the
    ''' change shows at once.
    ''' </summary>
    Public Property PushButtonState() As System.Windows.Forms.VisualStyles.PushButtonState
        Get
            PushButtonState = MyPushButtonState
        End Get
        Set(ByVal value As System.Windows.Forms.VisualStyles.PushButtonState)
            MyPushButtonState = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Re-enabling does not restore a state here; the stored Disabled value stays until the next
    ''' mouse move, leave or down.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        If Not Me.Enabled Then
            MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Disabled
        End If
    End Sub

    ''' <summary>
    ''' The One pair paints the upper band of a resting button and, reversed, the lower band of a
    ''' pressed one.
    ''' </summary>
    Public Property BackColorFillOneBegin() As Color
        Get
            BackColorFillOneBegin = oBackFillColorOneBegin
        End Get
        Set(ByVal value As Color)
            oBackFillColorOneBegin = value
            Invalidate()
        End Set
    End Property

    Public Property BackColorFillOneEnd() As Color
        Get
            BackColorFillOneEnd = oBackFillColorOneEnd
        End Get
        Set(ByVal value As Color)
            oBackFillColorOneEnd = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The Two pair paints the lower band of a resting button, drawn from end to begin, and the
    ''' upper band of a pressed one.
    ''' </summary>
    Public Property BackColorFillTwoBegin() As Color
        Get
            BackColorFillTwoBegin = oBackFillColorTwoBegin
        End Get
        Set(ByVal value As Color)
            oBackFillColorTwoBegin = value
            Invalidate()
        End Set
    End Property

    Public Property BackColorFillTwoEnd() As Color
        Get
            BackColorFillTwoEnd = oBackFillColorTwoEnd
        End Get
        Set(ByVal value As Color)
            oBackFillColorTwoEnd = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Paints in layers: black base, optional rounded clip, two gradient bands, border, image, then
    ''' caption. It also drives the animation by selecting the next frame of a multi-frame image on
    ''' each paint, so any repaint advances the animation, including one triggered by a property
    ''' change.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle)
        ' The working rectangle is one pixel smaller than the client, so right and bottom edges
        ' drawn with a one-pixel pen stay inside. Example: a 100x30 client gives 0,0,99,29.
        Dim oRectClient As New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)


        Dim nBorderRoundRect As Single = BorderRoundRect
        Select Case BorderStyle
            Case clsBoxButton.DefBorderStyle.RoundRectangle
                ' The rounded path is four straight edges and four quarter arcs of diameter
                ' BorderRoundRect, offset by one pixel. Example: with a client 100 wide and a
                ' radius of 10, the top edge runs from x 6 to x 94 at y 1.
                Dim myRect As New Rectangle(1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
                Dim fW As Single = Me.ClientRectangle.Width - 1
                Dim fH As Single = Me.ClientRectangle.Height - 1

                Dim FigureArc As New System.Drawing.Drawing2D.GraphicsPath
                FigureArc.AddLine(myRect.X + nBorderRoundRect / 2, myRect.Y, myRect.Width - nBorderRoundRect / 2 - 1, myRect.Y)
                FigureArc.AddArc(myRect.Width - nBorderRoundRect - 1, myRect.Y, nBorderRoundRect, nBorderRoundRect, 0, -90)
                FigureArc.AddLine(myRect.Width - 1, myRect.Y + nBorderRoundRect / 2, myRect.Width - 1, myRect.Height - nBorderRoundRect / 2)
                FigureArc.AddArc(myRect.Width - nBorderRoundRect - 1, myRect.Height - nBorderRoundRect - 1, nBorderRoundRect, nBorderRoundRect, 0, 90)
                FigureArc.AddLine(myRect.Width - nBorderRoundRect / 2 - 1, myRect.Height - 1, myRect.X + nBorderRoundRect / 2, myRect.Height - 1)
                FigureArc.AddArc(CType(myRect.X, Single), myRect.Height - nBorderRoundRect - 1, nBorderRoundRect, nBorderRoundRect, 90, 90)
                FigureArc.AddLine(CType(myRect.X, Single), myRect.Height - nBorderRoundRect / 2 - 1, CType(myRect.X, Single), myRect.Y + nBorderRoundRect / 2)
                FigureArc.AddArc(CType(myRect.X, Single), CType(myRect.Y, Single), nBorderRoundRect, nBorderRoundRect, 180, 90)
                FigureArc.CloseFigure()
                ' Everything painted afterwards is clipped to the rounded figure. oRectClient is
                ' rebuilt from the clip bounds, so the bands, border, image and text all use the
                ' figure's box.
                pevent.Graphics.SetClip(FigureArc)
                oRectClient = New Rectangle(pevent.Graphics.ClipBounds.X, pevent.Graphics.ClipBounds.Y, pevent.Graphics.ClipBounds.Width + 1, pevent.Graphics.ClipBounds.Height + 1)
            Case clsBoxButton.DefBorderStyle.None
            Case clsBoxButton.DefBorderStyle.Rectangle
        End Select

        Dim oDrawPen As Pen = Pens.White
        Dim oRectButton As New Rectangle(oRectClient.Left + 1, oRectClient.Top + 1, oRectClient.Width - 1, oRectClient.Height - 1)
        Dim oRectAdjusted As New Rectangle(0, 0, 0, 0)

        'draw the back color gradient
        Dim StartColor As Color
        Dim EndColor As Color
        Dim oLGBrush As Drawing2D.LinearGradientBrush

        ' True when the style is Sunken or the mouse is down; it decides which colour pair fills
        ' each half.
        Dim ButtonStateTemp As Boolean = (nVisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Sunken) Or MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed

        If Not ButtonStateTemp Then
            'draw top
            StartColor = Color.FromArgb(255, 136, 136, 136)
            EndColor = Color.FromArgb(255, 100, 100, 100)
            StartColor = oBackFillColorOneBegin
            EndColor = oBackFillColorOneEnd

            ' The top band covers the upper half, rounded down. Example: a client 30 high makes
            ' oRectButton 28 high from y 1, so this band is 14 rows from y 1.
            oRectAdjusted = New Rectangle(oRectButton.Left, oRectButton.Top, oRectButton.Width, Int(oRectButton.Height / 2))
        Else
            'draw top
            StartColor = Color.FromArgb(255, 2, 2, 2)
            EndColor = Color.FromArgb(255, 10, 10, 10)
            StartColor = oBackFillColorTwoBegin
            EndColor = oBackFillColorTwoEnd

            oRectAdjusted = New Rectangle(oRectButton.Left, oRectButton.Top, oRectButton.Width, Int(oRectButton.Height / 2))
        End If
        ' LinearGradientBrush rejects a rectangle with zero width or height, so on tiny buttons
        ' both sizes are clamped to 1.
        If oRectAdjusted.Width <= 0 Then oRectAdjusted.Width = 1
        If oRectAdjusted.Height <= 0 Then oRectAdjusted.Height = 1
        oLGBrush = New Drawing2D.LinearGradientBrush(oRectAdjusted, StartColor, EndColor, Drawing2D.LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(oLGBrush, oRectAdjusted)
        oLGBrush.Dispose()

        ' The lower band starts where the top band ends and is one row taller to cover the
        ' rounding. Example: with oRectButton 28 high from y 1, it is 15 rows from y 15, reaching
        ' y 30. Its colours run in the reverse order of their pair.
        If Not ButtonStateTemp Then
            StartColor = Color.FromArgb(255, 10, 10, 10)
            EndColor = Color.FromArgb(255, 2, 2, 2)
            StartColor = oBackFillColorTwoEnd
            EndColor = oBackFillColorTwoBegin
            oRectAdjusted = New Rectangle(oRectButton.Left, oRectButton.Top + Int(oRectButton.Height / 2), oRectButton.Width, Int(oRectButton.Height / 2) + 1)
        Else
            StartColor = Color.FromArgb(255, 100, 100, 100)
            EndColor = Color.FromArgb(255, 136, 136, 136)
            StartColor = oBackFillColorOneEnd
            EndColor = oBackFillColorOneBegin
            oRectAdjusted = New Rectangle(oRectButton.Left, oRectButton.Top + Int(oRectButton.Height / 2), oRectButton.Width, Int(oRectButton.Height / 2) + 1)
        End If
        If oRectAdjusted.Width <= 0 Then oRectAdjusted.Width = 1
        If oRectAdjusted.Height <= 0 Then oRectAdjusted.Height = 1
        oLGBrush = New Drawing2D.LinearGradientBrush(oRectAdjusted, StartColor, EndColor, Drawing2D.LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(oLGBrush, oRectAdjusted)
        oLGBrush.Dispose()

        'external highligt
        pevent.Graphics.DrawRectangle(Pens.Black, 0, 0, oRectClient.Width, oRectClient.Height)

        ' Hover, press or LastPressed selects BorderColorSelected; otherwise BorderColor is used.
        ' oBorderPen is assigned in both branches, so disposing it afterwards never meets Nothing.
        Dim oBorderColorTemp As Color = New Color()
        Dim oBorderPen As Pen = Nothing
        If MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Hot Or lLastPressed = True Or MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed Then
            oBorderColorTemp = oBorderColorSelected
            oBorderPen = New Pen(oBorderColorTemp)
            If BorderStyle = clsBoxButton.DefBorderStyle.None Or BorderStyle = clsBoxButton.DefBorderStyle.Rectangle Then
                pevent.Graphics.DrawRectangle(oBorderPen, oRectClient)
            ElseIf BorderStyle = clsBoxButton.DefBorderStyle.RoundRectangle Then
                ' The rounded border is traced piece by piece with the same radius as the clip
                ' path, using oRectClient's width and height as the far edges.
                pevent.Graphics.DrawArc(oBorderPen, CSng(oRectClient.X), CSng(oRectClient.Y), nBorderRoundRect, nBorderRoundRect, 180, 90)
                pevent.Graphics.DrawArc(oBorderPen, CSng(oRectClient.X), CSng(oRectClient.Y), nBorderRoundRect, nBorderRoundRect, 180, 90)
                pevent.Graphics.DrawLine(oBorderPen, oRectClient.X + nBorderRoundRect / 2, CSng(oRectClient.Y), oRectClient.Width - nBorderRoundRect / 2 - 1, CSng(oRectClient.Y))
                pevent.Graphics.DrawArc(oBorderPen, oRectClient.Width - nBorderRoundRect - 1, CSng(oRectClient.Y), nBorderRoundRect, nBorderRoundRect, 0, -90)
                pevent.Graphics.DrawLine(oBorderPen, CSng(oRectClient.Width - 1), oRectClient.Y + nBorderRoundRect / 2, oRectClient.Width - 1, CSng(oRectClient.Height - nBorderRoundRect / 2))
                pevent.Graphics.DrawArc(oBorderPen, CSng(oRectClient.X), oRectClient.Height - nBorderRoundRect - 1, nBorderRoundRect, nBorderRoundRect, 90, 90)
                pevent.Graphics.DrawLine(oBorderPen, oRectClient.X + nBorderRoundRect / 2, CSng(oRectClient.Height - 1), oRectClient.Width - nBorderRoundRect / 2 - 1, CSng(oRectClient.Height - 1))
                pevent.Graphics.DrawArc(oBorderPen, oRectClient.Width - nBorderRoundRect - 1, oRectClient.Height - nBorderRoundRect - 1, nBorderRoundRect, nBorderRoundRect, 0, 90)
                pevent.Graphics.DrawLine(oBorderPen, CSng(oRectClient.X), oRectClient.Y + nBorderRoundRect / 2, CSng(oRectClient.X), CSng(oRectClient.Height - nBorderRoundRect / 2 - 1))
            End If
        Else
            oBorderColorTemp = oBorderColor
            oBorderPen = New Pen(oBorderColorTemp)
            If BorderStyle = clsBoxButton.DefBorderStyle.Rectangle Then
                pevent.Graphics.DrawRectangle(oBorderPen, oRectClient)
            ElseIf BorderStyle = clsBoxButton.DefBorderStyle.RoundRectangle Then
                pevent.Graphics.DrawArc(oBorderPen, CSng(oRectClient.X), CSng(oRectClient.Y), nBorderRoundRect, nBorderRoundRect, 180, 90)
                pevent.Graphics.DrawArc(oBorderPen, CSng(oRectClient.X), CSng(oRectClient.Y), nBorderRoundRect, nBorderRoundRect, 180, 90)
                pevent.Graphics.DrawLine(oBorderPen, oRectClient.X + nBorderRoundRect / 2, CSng(oRectClient.Y), oRectClient.Width - nBorderRoundRect / 2 - 1, CSng(oRectClient.Y))
                pevent.Graphics.DrawArc(oBorderPen, oRectClient.Width - nBorderRoundRect - 1, CSng(oRectClient.Y), nBorderRoundRect, nBorderRoundRect, 0, -90)
                pevent.Graphics.DrawLine(oBorderPen, CSng(oRectClient.Width - 1), oRectClient.Y + nBorderRoundRect / 2, oRectClient.Width - 1, CSng(oRectClient.Height - nBorderRoundRect / 2))
                pevent.Graphics.DrawArc(oBorderPen, CSng(oRectClient.X), oRectClient.Height - nBorderRoundRect - 1, nBorderRoundRect, nBorderRoundRect, 90, 90)
                pevent.Graphics.DrawLine(oBorderPen, oRectClient.X + nBorderRoundRect / 2, CSng(oRectClient.Height - 1), oRectClient.Width - nBorderRoundRect / 2 - 1, CSng(oRectClient.Height - 1))
                pevent.Graphics.DrawArc(oBorderPen, oRectClient.Width - nBorderRoundRect - 1, oRectClient.Height - nBorderRoundRect - 1, nBorderRoundRect, nBorderRoundRect, 0, 90)
                pevent.Graphics.DrawLine(oBorderPen, CSng(oRectClient.X), oRectClient.Y + nBorderRoundRect / 2, CSng(oRectClient.X), CSng(oRectClient.Height - nBorderRoundRect / 2 - 1))
            End If
        End If
        oBorderPen.Dispose()

        'draw button image
        Dim BorderMove As Long = 3

        ' Scales the image, insets it by BorderMove and places it by ImageAlign, then draws it and
        ' handles the animation.
        If Not (Me.Image Is Nothing) Then
            Dim myImageWidth As Single = Me.Image.Width
            Dim myImageHeight As Single = Me.Image.Height
            ' Pictures are only scaled down, never up. A square picture takes the shorter client
            ' side. Otherwise the side that overflows by the larger factor is pinned and the other
            ' keeps the aspect ratio. Example: 200x100 in an 80x40 client is 2.5 times too big both
            ' ways, so it becomes 80x40, then 77x37 after the inset.
            If Me.Image.Width > oRectClient.Width Or Me.Image.Height > oRectClient.Height Then
                If Me.Image.Width = Me.Image.Height Then
                    If Me.Image.Width > oRectClient.Width And Me.Image.Height > oRectClient.Height Then
                        myImageWidth = Math.Min(oRectClient.Height, oRectClient.Width)
                        myImageHeight = myImageWidth
                    ElseIf Me.Image.Width > oRectClient.Width And Me.Image.Height <= oRectClient.Height Then
                        myImageWidth = oRectClient.Width
                        myImageHeight = myImageWidth
                    ElseIf Me.Image.Width <= oRectClient.Width And Me.Image.Height > oRectClient.Height Then
                        myImageHeight = oRectClient.Height
                        myImageWidth = myImageHeight
                    End If
                Else
                    If Me.Image.Width > oRectClient.Width And Me.Image.Height > oRectClient.Height Then
                        If Me.Image.Width / oRectClient.Width > Me.Image.Height / oRectClient.Height Then
                            myImageWidth = CType(oRectClient.Width, Single)
                            myImageHeight = myImageWidth * Me.Image.Height / Me.Image.Width
                        Else
                            myImageHeight = CType(oRectClient.Height, Single)
                            myImageWidth = myImageHeight * Me.Image.Width / Me.Image.Height
                        End If
                    ElseIf Me.Image.Width > oRectClient.Width And Me.Image.Height <= oRectClient.Height Then
                        myImageWidth = CType(oRectClient.Width, Single)
                        myImageHeight = myImageWidth * Me.Image.Height / Me.Image.Width
                    ElseIf Me.Image.Width <= oRectClient.Width And Me.Image.Height > oRectClient.Height Then
                        myImageHeight = CType(oRectClient.Height, Single)
                        myImageWidth = myImageHeight * Me.Image.Width / Me.Image.Height
                    End If
                End If
                myImageHeight = myImageHeight - BorderMove
                myImageWidth = myImageWidth - BorderMove
            Else
                ' An image that already fits keeps its size, shrunk only by BorderMove. Example: a
                ' 24x24 image in a 99x29 client is drawn at 21x21.
                myImageHeight = myImageHeight - BorderMove
                myImageWidth = myImageWidth - BorderMove
            End If

            Dim rectImage As New Rectangle(0, 0, CType(myImageWidth, Integer), CType(myImageHeight, Integer))
            ' The default position centres the image one pixel to the right of centre; ImageAlign
            ' cases below replace it, and edge alignments sit BorderMove pixels in. Example: a
            ' 21x21 image in a 99x29 client goes to 40,4. ImagePoint is declared Object, so its x
            ' and y are resolved late-bound at draw time.
            Dim ImagePoint As Object = New Point((oRectClient.Width - myImageWidth) / 2 + 1, (oRectClient.Height - myImageHeight) / 2)
            Select Case Me.ImageAlign
                Case ContentAlignment.BottomCenter
                    ImagePoint = New Point((oRectClient.Width - myImageWidth) / 2, oRectClient.Height - myImageHeight - BorderMove)
                Case ContentAlignment.BottomLeft
                    ImagePoint = New Point(CType(BorderMove, Integer), CType(oRectClient.Height - myImageHeight - BorderMove, Integer))
                Case ContentAlignment.BottomRight
                    ImagePoint = New Point(CType(oRectClient.Width - myImageWidth - BorderMove, Integer), oRectClient.Height - myImageHeight - BorderMove)
                Case ContentAlignment.MiddleCenter
                    ImagePoint = New Point((oRectClient.Width - myImageWidth) / 2 + BorderMove, (oRectClient.Height - myImageHeight) / 2 + BorderMove)
                    ImagePoint = New Point((oRectClient.Width - myImageWidth) / 2, (oRectClient.Height - myImageHeight) / 2)
                Case ContentAlignment.MiddleLeft
                    ImagePoint = New Point(CType(BorderMove, Integer), (oRectClient.Height - myImageHeight) / 2)
                Case ContentAlignment.MiddleRight
                    ImagePoint = New Point(CType(oRectClient.Width - myImageWidth - BorderMove, Integer), (oRectClient.Height - myImageHeight) / 2)
                Case ContentAlignment.TopCenter
                    ImagePoint = New Point((oRectClient.Width - myImageWidth) / 2, CType(BorderMove, Integer))
                Case ContentAlignment.TopLeft
                    ImagePoint = New Point(CType(BorderMove, Integer), CType(BorderMove, Integer))
                Case ContentAlignment.TopRight
                    ImagePoint = New Point(oRectClient.Width - myImageWidth - BorderMove, CType(BorderMove, Integer))
                Case Else
            End Select
            Try
                ' On the first paint after an image is set, at runtime only, it reads the first
                ' frame dimension and its frame count, stops any old timer and draws. A timer
                ' starts only for a multi-frame image, so a static image ends up with no timer.
                If Not lAnimationEvaluated AndAlso System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Runtime Then
                    For Each oFrameId As Object In Me.Image.FrameDimensionsList
                        oFrameDimension = New System.Drawing.Imaging.FrameDimension(CType(oFrameId, System.Guid))
                        nAnimatedFrames = Me.Image.GetFrameCount(oFrameDimension)
                        nAnimatedIndex = 0
                        lAnimationEvaluated = True
                        Exit For
                    Next
                    StopTimerAnimation()

                    pevent.Graphics.DrawImage(Me.Image, CSng(ImagePoint.x), CSng(ImagePoint.y), myImageWidth, myImageHeight)
                    If nAnimatedFrames > 1 Then StartTimerAnimation()
                Else
                    ' Later paints of an animated image draw the active frame, then advance the
                    ' index and select the next frame for the following tick.
                    If nAnimatedFrames > 1 Then
                        pevent.Graphics.DrawImage(Me.Image, CSng(ImagePoint.x), CSng(ImagePoint.y), myImageWidth, myImageHeight)
                        nAnimatedIndex += 1
                        ' An index past the last frame wraps to 0; with 3 frames the selected
                        ' sequence is 1, 2, 0, 1 and so on.
                        If nAnimatedIndex > nAnimatedFrames - 1 Then nAnimatedIndex = 0
                        Me.Image.SelectActiveFrame(oFrameDimension, nAnimatedIndex)
                    Else
                        pevent.Graphics.DrawImage(Me.Image, CSng(ImagePoint.x), CSng(ImagePoint.y), myImageWidth, myImageHeight)
                    End If
                End If
            Catch ex As Exception
                ' If the frame handling throws, the image is still drawn at its computed place and
                ' size.
                pevent.Graphics.DrawImage(Me.Image, CSng(ImagePoint.x), CSng(ImagePoint.y), myImageWidth, myImageHeight)
            End Try
        End If

        'internal highligt
        oRectButton.Inflate(2, 2)

        'Draw text
        Dim stringwithoutmem As String = Me.Text
        Dim stringmem As String = ""
        Dim stringbefore As String = ""
        Dim indexmem As Integer = 0
        ' Only the first ampersand picks the key letter; every ampersand is then removed from the
        ' drawn caption. Example: 'Sa&ve' gives stringbefore 'Sa', stringmem 'v' and caption
        ' 'Save'. An ampersand in last place leaves stringmem empty, so no key letter is
        ' underlined.
        If UseMnemonic AndAlso Me.Text.Contains("&") Then
            stringmem = ""
            indexmem = Me.Text.IndexOf("&")
            If indexmem < Me.Text.Length - 1 Then
                If indexmem > 0 Then
                    stringbefore = Me.Text.Substring(0, indexmem).Replace("&", "")

                End If
                stringmem = Me.Text.Substring(indexmem + 1, 1)
                indexmem -= 1
            End If
            stringwithoutmem = Me.Text.Replace("&", "")
        End If

        'Centering Text
        Dim oSize As System.Drawing.Size = TextRenderer.MeasureText(stringwithoutmem, Me.Font)
        ' The measured width is reduced by a third of the width of a '0', which moves centred text
        ' slightly to the right.
        oSize.Width = oSize.Width - TextRenderer.MeasureText("0", Me.Font).Width / 3
        ' With AutoEllipsis, it drops one character at a time and re-measures the text plus '...'
        ' until the result fits the client width, then appends '...'. If nothing fits, the caption
        ' becomes just '...'.
        If oSize.Width > oRectClient.Width AndAlso Me.AutoEllipsis Then
            While oSize.Width > oRectClient.Width AndAlso stringwithoutmem.Length > 0
                stringwithoutmem = stringwithoutmem.Substring(0, stringwithoutmem.Length - 1)
                oSize = TextRenderer.MeasureText(stringwithoutmem & "...", Me.Font)
            End While
            stringwithoutmem &= "..."
        End If

        ' The default point centres the text on oRectButton after it was inflated by 2 on each
        ' side. It is kept only when TextAlign matches none of the nine cases.
        Dim pStringText As New Point(((oRectButton.Width - oSize.Width) / 2) + 2, ((oRectButton.Height - oSize.Height) / 2) - 1)

        ' Edge alignments keep BorderMove pixels from the client edge; centred cases split the
        ' spare space in two.
        Select Case Me.TextAlign
            Case ContentAlignment.BottomCenter
                pStringText = New Point(CType((oRectClient.Width - oSize.Width) / 2, Integer), CType(oRectClient.Height - oSize.Height - BorderMove, Integer))
            Case ContentAlignment.BottomLeft
                pStringText = New Point(CType(BorderMove, Integer), CType(oRectClient.Height - oSize.Height - BorderMove, Integer))
            Case ContentAlignment.BottomRight
                pStringText = New Point(CType(oRectClient.Width - oSize.Width - BorderMove, Integer), CType(oRectClient.Height - oSize.Height - BorderMove, Integer))
            Case ContentAlignment.MiddleCenter
                pStringText = New Point(CType((oRectClient.Width - oSize.Width) / 2 + 1, Integer), CType((oRectClient.Height - oSize.Height) / 2, Integer))
            Case ContentAlignment.MiddleLeft
                pStringText = New Point(CType(BorderMove, Integer), CType((oRectClient.Height - oSize.Height) / 2, Integer))
            Case ContentAlignment.MiddleRight
                pStringText = New Point(CType((oRectClient.Width - oSize.Width - BorderMove), Integer), CType((oRectClient.Height - oSize.Height) / 2, Integer))
            Case ContentAlignment.TopCenter
                pStringText = New Point(CType((oRectClient.Width - oSize.Width) / 2, Integer), CType(BorderMove, Integer))
            Case ContentAlignment.TopLeft
                pStringText = New Point(CType(BorderMove, Integer), CType(BorderMove, Integer))
            Case ContentAlignment.TopRight
                pStringText = New Point(CType(oRectClient.Width - oSize.Width - BorderMove, Integer), CType(BorderMove, Integer))
            Case Else
        End Select

        ' The caption is drawn without ampersands. The key letter is then drawn again on top,
        ' underlined, at the width of the text before it, in the caption's colour.
        If MyBase.Enabled Then
            Dim oTextBrush As New SolidBrush(oForeColorEnabled)
            pevent.Graphics.DrawString(stringwithoutmem, Me.Font, oTextBrush, pStringText)
            If stringmem.Trim() <> "" Then
                Dim myFont As Font = Me.Font
                ' The key letter takes the opposite underline to the font, so an underlined font
                ' draws it plain. Bold is kept, but other styles such as italic are not carried
                ' into the new font, which is disposed after use.
                If myFont.Underline Then
                    If myFont.Bold Then
                        myFont = New Font(myFont, FontStyle.Bold)
                    Else
                        myFont = New Font(myFont, FontStyle.Regular)
                    End If
                Else
                    If myFont.Bold Then
                        myFont = New Font(myFont, FontStyle.Bold Or FontStyle.Underline)
                    Else
                        myFont = New Font(myFont, FontStyle.Underline)
                    End If
                End If
                If stringbefore = "" Then
                    pevent.Graphics.DrawString(stringmem, myFont, oTextBrush, pStringText)
                Else
                    ' The key letter's offset is the truncated GDI+ width of the text before it,
                    ' measured in the key font; for 'Sa&ve' that is the width of 'Sa'.
                    Dim nBeforeLen As Single = CType(System.Math.Truncate(pevent.Graphics.MeasureString(stringbefore, myFont).Width), Single)
                    pevent.Graphics.DrawString(stringmem, myFont, oTextBrush, New Point(pStringText.X + nBeforeLen, pStringText.Y))
                End If
                myFont.Dispose()
            End If
            oTextBrush.Dispose()
        Else
            ' When disabled, the same prepared caption is drawn, without the underlined key.
            Using oTextBrush As New SolidBrush(oForeColorDisabled)
                pevent.Graphics.DrawString(stringwithoutmem, Me.Font, oTextBrush, pStringText)
            End Using
        End If
    End Sub

    Public Property ForeColorEnabled() As Color
        Get
            ForeColorEnabled = oForeColorEnabled
        End Get
        Set(ByVal value As Color)
            oForeColorEnabled = value
            Invalidate()
        End Set
    End Property

    Public Property ForeColorDisable() As Color
        Get
            ForeColorDisable = oForeColorDisabled
        End Get
        Set(ByVal value As Color)
            oForeColorDisabled = value
            Invalidate()
        End Set
    End Property

    Public Property VisualInternalStyle() As clsBoxButton.DefVisualInternalStyle
        Get
            VisualInternalStyle = nVisualInternalStyle
        End Get
        Set(ByVal value As clsBoxButton.DefVisualInternalStyle)
            nVisualInternalStyle = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Setting it repaints, so the selected border appears or clears at once.
    ''' </summary>
    Public Property LastPressed() As Boolean
        Get
            LastPressed = lLastPressed
        End Get
        Set(ByVal value As Boolean)
            lLastPressed = value
            Me.Invalidate()
        End Set
    End Property

    Public Property HotWhenPressed() As Boolean
        Get
            HotWhenPressed = lHotWhenPressed
        End Get
        Set(ByVal value As Boolean)
            lHotWhenPressed = value
        End Set
    End Property

End Class
