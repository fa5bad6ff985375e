' A Button that paints itself completely in OnPaint and never calls the base painting. OnPaint
' fills the control black, optionally clips it to a rounded outline, and paints two vertical
' gradient bands whose colors swap when the button is pressed or sunken. It then draws a border
' whose color follows the hover and press state, the image shrunk to fit and placed by ImageAlign,
' and the caption with its mnemonic underline, ellipsis and rescaled font. The mouse handlers and
' OnEnabledChanged feed the push state that OnPaint reads, and ScaleControl records the factor
' that OnPaint later applies to the font and image size. The property setters repaint through
' Invalidate, and Text can be routed through translation when TranslateObject is set.
Imports System.Drawing.Drawing2D

''' <summary>
''' The two Debugger attributes make the debugger step over every member of this class, so
''' breakpoints inside it are not stepped into.
''' </summary>
<Serializable(), System.Diagnostics.DebuggerNonUserCodeAttribute, System.Diagnostics.DebuggerStepThroughAttribute()> Public Class clsBoxButton
    Inherits Button
    ''' <summary>
    ''' Current visual state read by OnPaint: Pressed selects the mirrored gradient, and Hot or
    ''' Pressed selects BorderColorSelected. It starts as Normal.
    ''' </summary>
    Private oMyPushButtonState As VisualStyles.PushButtonState = VisualStyles.PushButtonState.Normal
    ''' <summary>
    ''' When True, OnPaint uses BorderColorSelected even while the pointer is elsewhere, so outside
    ''' code can keep the highlight after the mouse leaves.
    ''' </summary>
    Private lLastPressed As Boolean = False
    Private lHotWhenPressed As Boolean = True
    ''' <summary>
    ''' None draws no colored border in the normal state, but the hover and press state still draws
    ''' a plain rectangle for it.
    ''' </summary>
    Private nBorderType As DefBorderStyle = DefBorderStyle.None
    ''' <summary>
    ''' Corner diameter in pixels. Each arc uses it as width and height, and the straight edges are
    ''' inset by half of it: with 10, the rounded top edge runs from x=6 to x=94 on a 100-pixel-wide
    ''' control.
    ''' </summary>
    Private nBorderRoundRect As Single = 10
    Private oBorderColor As Color = Color.DimGray
    ''' <summary>
    ''' The default highlight color, used for the border while the button is Hot, Pressed or
    ''' LastPressed.
    ''' </summary>
    Private oBorderColorSelected As Color = Color.FromArgb(255, 248, 180, 48)
    ''' <summary>
    ''' The One pair paints the top band when the button is raised, from Begin to End. The Two pair
    ''' paints the bottom band, from End to Begin. When the button is sunken or pressed, the pairs
    ''' change places.
    ''' </summary>
    Private oBackFillColorOneBegin As Color = Color.FromArgb(255, 136, 136, 136)
    Private oBackFillColorOneEnd As Color = Color.FromArgb(255, 100, 100, 100)
    Private oBackFillColorTwoBegin As Color = Color.FromArgb(255, 2, 2, 2)
    Private oBackFillColorTwoEnd As Color = Color.FromArgb(255, 10, 10, 10)
    Private lTranslateObject As Boolean = False
    Private oForeColorEnabled As Color = Color.Orange
    Private oForeColorDisabled As Color = Color.OrangeRed
    ''' <summary>
    ''' Stays an empty SizeF (0,0) until ScaleControl runs. OnPaint compares it with New SizeF to
    ''' decide whether to rescale the font and image size.
    ''' </summary>
    Public ScaleFactor As SizeF = New SizeF()
    Private lDebug As Boolean = False
    ''' <summary>
    ''' Raised by default. Only the value Sunken changes painting, giving the pressed-look gradient
    ''' permanently.
    ''' </summary>
    Private nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised 'nuovo
    ''' <summary>
    ''' OnPaint draws the caption with ForeColorEnabled or the disabled color, not with the White
    ''' set here, so ForeColor does not affect the painted text.
    ''' </summary>
    Public Sub New()
        Me.UseCompatibleTextRendering = True
        Me.UseVisualStyleBackColor = True
        Me.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Only the numeric value is stored. OnPaint tests against None, Rectangle and RoundRectangle,
    ''' so every alias behaves exactly like the base member sharing its value; for example, Curved
    ''' paints as RoundRectangle and Sunken as Rectangle.
    ''' </summary>
    Public Enum DefBorderStyle
        None = 0
        Rectangle = 1
        RoundRectangle = 2
        ' Names used by the screens of the suite, each drawn as one of the three styles above.
        RoundRect = RoundRectangle
        BorderRounded = RoundRectangle
        SelectForButtonLikeBorderOneIfSelected = Rectangle
        Rounded = RoundRectangle
        Themed = Rectangle
        Gradient = Rectangle
        BorderFill = Rectangle
        BorderFocus = Rectangle
        RoundedRectangle = RoundRectangle
        All = Rectangle
        ThinRoundSquare = RoundRectangle
        BorderAllColor = Rectangle
        Squared = Rectangle
        Rounded_Rectangle_Filled = RoundRectangle
        SoloDestra = Rectangle
        ROUND_RECT = RoundRectangle
        SmoothingRectangle = RoundRectangle
        Round = RoundRectangle
        Hard = Rectangle
        BorderAroundRect = RoundRectangle
        Full = Rectangle
        StraightNoSelection = None
        Curved = RoundRectangle
        sbNone = None
        RoundedRect = RoundRectangle
        BothBorder = Rectangle
        Flat = None
        BorderRoundRect = RoundRectangle
        External = Rectangle
        Todos = Rectangle
        All_Roundeds = RoundRectangle
        Rect = Rectangle
        BorderNone = None
        ROUND_RECT_4 = RoundRectangle
        RoundPlusNoBorderTop = RoundRectangle
        RoundRect_FullIn = RoundRectangle
        Smooth = RoundRectangle
        FixedSingle = Rectangle
        Fixed3D = Rectangle
        CornerRounded = RoundRectangle
        CheckBox = Rectangle
        ActiveCorner = RoundRectangle
        BorderFull = Rectangle
        Rect_RoundRect = RoundRectangle
        BORDER_ON_OVER = Rectangle
        MetroButton = Rectangle
        SimpleBorder = Rectangle
        NoBorder = None
        RoundRect_width_border_color_selected = RoundRectangle
        Sunken = Rectangle
        Rounded_Rectangle_2 = RoundRectangle
        BorderLeft = Rectangle
        BorderTop = Rectangle
        rbDefault = Rectangle
        arrotondato = RoundRectangle
        RoundRect_3_Borders = RoundRectangle
        Tutta9 = Rectangle
        BorderRoundRectangle = RoundRectangle
        RoundRectangleBorder = RoundRectangle
        RectangBorder = Rectangle
        bsRoundRect = RoundRectangle
        Square = Rectangle
        [Sub] = Rectangle
        solid = Rectangle
        BorderUp = Rectangle
        RoundRectSimple = RoundRectangle
        ButtonStyleLikeVista2 = Rectangle
        FillImage_FillText = Rectangle
        AllRound = RoundRectangle
        AllRounded = RoundRectangle
        Box = Rectangle
        BORDO_SPESSO_STONDATO = RoundRectangle
        BoxNo = None
        DisableBorder = None
        BorderColor = Rectangle
        BorderDown = Rectangle
        WithBorder = Rectangle
        FillOneEnd = Rectangle
        eBorderRoundRect = RoundRectangle
        SoloBordoPulsanteON = Rectangle
        DefaultBorder = Rectangle
        RoundedFixed = RoundRectangle
        BORDO_SOTTILE_STONDATO = RoundRectangle
        Vertical_Gradient = Rectangle
        BoxClosed = Rectangle
        TOP = Rectangle
        FullRounded = RoundRectangle
        Fill = Rectangle
        Gradient3D = Rectangle
        gelBorderNone = None
        fullRoundRect = RoundRectangle
        ROUND_RECT_ALL_COLOR = RoundRectangle
        SingleBorder = Rectangle
        rndBottomRight = RoundRectangle
        Curvado = RoundRectangle
        BothLines = Rectangle
        OulookStyle = Rectangle
        Cornice = Rectangle
        Tutta = Rectangle
        Dotted = Rectangle
        Quadrato = Rectangle
        RoundedFill = RoundRectangle
        StraightLine = Rectangle
        BORDO_STONDATO = RoundRectangle
        TopBottomLeftRight = Rectangle
        SimpleRoundRect = RoundRectangle
        RoundRectBorder = RoundRectangle
        With2Colors = Rectangle
        BOTH = Rectangle
        Angle = Rectangle
        Plain = None
        MainPage = Rectangle
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so the default zero value is none of these names. OnPaint tests only
    ''' for Sunken, so 0 and every value except 2 paint raised.
    ''' </summary>
    Public Enum DefVisualInternalStyle
        Raised = 1
        Sunken = 2
        ' Names used by the screens of the suite, each drawn as Raised or Sunken.
        Standard = Raised
        Normal = Raised
        Gradient = Raised
        TL_BR_V3D = Raised
        RADIALE = Raised
        ZoomInzioFill = Raised
        FlatLike = Raised
        NOTIFICATION = Raised
        Cycle = Raised
        Style1 = Raised
        _3D = Raised
        VisualFullScreen = Raised
        TwoColorGradientFillAndBorder = Raised
        StyleStandard = Raised
        GradientVertical = Raised
        Fumo = Raised
        FadeHorizontal_3dDect = Raised
        Buttons = Raised
        Flat = Raised
        DoubleColor = Raised
        All = Raised
        VisualOne = Raised
        Linear = Raised
        TwoColorsVertical = Raised
        NewButton = Raised
        ColorFillRect = Raised
        ThreeColors = Raised
        WhiteArrow = Raised
        ColorGradient = Raised
        TRASPARENTE = Raised
        Grad = Raised
        ConColoresfumatoSuperiore = Raised
        GradientHorizontal = Raised
        BackColor = Raised
        ButtonRect = Raised
        RoundInt = Raised
        Internale = Raised
        Reflective = Raised
        GradientXYPipes = Raised
        BTN_NORMAL = Raised
        FillBicolor = Raised
        ByRoundRect = Raised
        BasicCustom = Raised
        BlueZune = Raised
        Rect3D = Raised
        RoundRectShape = Raised
        BARRA_VERTICALE = Raised
        Bottom_Standard = Raised
        verticale = Raised
        NORMAL_BUTTON = Raised
        Rectangle = Raised
        GreyDark = Raised
        SimpleClassic = Raised
        Grey = Raised
        TwoTone = Raised
        StyleSmoothedTwoColors = Raised
        FillTwoColorsBottomRight = Raised
        NeroArancio = Raised
        ROUND_RECT = Raised
        RoundRect = Raised
        VisualStyleElement_Button = Raised
        NoGradientTwoColor = Raised
        Plane = Raised
        Glass = Raised
        ShowStyleActive = Raised
        Tile = Raised
        StretchStyle = Raised
        LikeOutlook = Raised
        Big = Raised
        MouseOver = Raised
        visBackGroundLinearGradient = Raised
        Button_Rect_3D_Horizontal = Raised
        Glass2 = Raised
        ButtonsPressed = Sunken
        rbInclinato = Raised
        VisualDefault = Raised
        Futuristic = Raised
        ButtonWithTextNIbmage = Raised
        Liquid = Raised
        Circle = Raised
        StyleSynaptic = Raised
        PARABOLIC = Raised
        ButtonSoft = Raised
        Etched = Sunken
        GradientRounded = Raised
        NoPhase = Raised
        DarkStyle = Raised
        NOBUTTON = Raised
        BottomOnly = Raised
        Glassy = Raised
        OfficeBlue = Raised
        [Default] = Raised
        VISUAL_STYLE_DARK = Raised
        SlowColor = Raised
        ClearGrayWithFocus = Raised
        Balanced = Raised
        Bar = Raised
        Solid = Raised
        ButtonStandard = Raised
        NoImage = Raised
        ClickProtected = Raised
        Windows = Raised
        FullScreen = Raised
        HoverBlack = Raised
        Visual = Raised
        Bubble = Raised
        DOUBLE_COLOR = Raised
        NoColorSelected = Raised
        Vtw = Raised
        GradientFormatHDown = Raised
        Bezier = Raised
        WinFlatShape = Raised
        DEF_VISUAL_BLACK = Raised
        VisualStyleGradient1 = Raised
        OneLine = Raised
        RoundedRectangle = Raised
        Continuo = Raised
        TOP = Raised
        BackColorHtml = Raised
        gelVisualGlossy = Raised
        glassMorphism = Raised
        SMALL = Raised
        Pressed = Sunken
        Yes = Raised
        INVERSO = Sunken
        DoublePlain = Raised
        Medio = Raised
        Button_TopBotForeColor = Raised
        SmokeVeryDark = Raised
        RoundRectLayer = Raised
        BUTTON_3_PIXEL = Raised
        Branded = Raised
        VisualStyleOne = Raised
        RoundInternal = Raised
        Style_1 = Raised
        Office2007 = Raised
        GradientColorTwoByThree = Raised
        NetStyle2000 = Raised
        TwoColors_SimpleInternal = Raised
        FillVertical = Raised
        Silver = Raised
        BianchePiccole = Raised
        Color = Raised
        Stile1 = Raised
        Faceted = Raised
        OneAndTwo = Raised
        TwoColor = Raised
        TwoPoint = Raised
    End Enum

    ''' <summary>
    ''' Like the other appearance setters, this one calls Invalidate so the new value shows at the
    ''' next paint.
    ''' </summary>
    Public Property BorderStyle() As DefBorderStyle
        Get
            Return nBorderType
        End Get
        Set(ByVal value As DefBorderStyle)
            nBorderType = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' The value is not checked. A diameter larger than the control or a negative one is passed
    ''' straight to the arc and line calls in OnPaint.
    ''' </summary>
    Public Property BorderRoundRect() As Single
        Get
            Return nBorderRoundRect
        End Get
        Set(ByVal value As Single)
            nBorderRoundRect = value
            Me.Invalidate()
        End Set
    End Property
    Public Property BorderColor() As Color
        Get
            Return oBorderColor
        End Get
        Set(ByVal value As Color)
            oBorderColor = value
            Me.Invalidate()
        End Set
    End Property
    Public Property BorderColorSelected() As Color
        Get
            Return oBorderColorSelected
        End Get
        Set(ByVal value As Color)
            oBorderColorSelected = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' While the control is disabled, any assigned state is replaced by Disabled, so mouse events
    ''' cannot make a disabled button look Hot or Pressed. The setter itself does not repaint.
    ''' </summary>
    Public Property MyPushButtonState() As VisualStyles.PushButtonState
        Get
            Return oMyPushButtonState
        End Get
        Set(ByVal value As VisualStyles.PushButtonState)
            If Me.Enabled Then
                oMyPushButtonState = value
            Else
                oMyPushButtonState = VisualStyles.PushButtonState.Disabled
            End If
        End Set
    End Property
    ''' <summary>
    ''' Fires on every move, even with a mouse button held down, so the Pressed state set by
    ''' MouseDown turns back into Hot as soon as the pointer moves.
    ''' </summary>
    Private Sub MyMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MyPushButtonState = VisualStyles.PushButtonState.Hot
    End Sub

    ''' <summary>
    ''' Leaving the control clears Hot and Pressed back to Normal.
    ''' </summary>
    Private Sub MyMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        MyPushButtonState = VisualStyles.PushButtonState.Normal
    End Sub
    ''' <summary>
    ''' No MouseUp handler exists, so Pressed lasts until the next move or leave event.
    ''' </summary>
    Private Sub MyMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        MyPushButtonState = VisualStyles.PushButtonState.Pressed
    End Sub

    ''' <summary>
    ''' Routes through MyPushButtonState, so the disabled rule still applies, and adds the repaint
    ''' that the inner setter lacks.
    ''' </summary>
    Public Property PushButtonState() As VisualStyles.PushButtonState
        Get
            Return MyPushButtonState
        End Get
        Set(ByVal value As VisualStyles.PushButtonState)
            MyPushButtonState = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' The base handler runs first. Re-enabling does not reset the state: it stays Disabled until a
    ''' mouse event assigns another state. Disabled counts as neither Hot nor Pressed, so it paints
    ''' with the raised gradient and BorderColor.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        If Me.Enabled = False Then
            MyPushButtonState = VisualStyles.PushButtonState.Disabled
        End If
    End Sub

    ''' <summary>
    ''' The Begin and End colors of both pairs are read by OnPaint in a fixed order; see the band
    ''' logic there for which end of each band gets which color.
    ''' </summary>
    Public Property BackColorFillOneBegin() As Color
        Get
            Return oBackFillColorOneBegin
        End Get
        Set(ByVal value As Color)
            oBackFillColorOneBegin = value
            Me.Invalidate()
        End Set
    End Property

    Public Property BackColorFillOneEnd() As Color
        Get
            Return oBackFillColorOneEnd
        End Get
        Set(ByVal value As Color)
            oBackFillColorOneEnd = value
            Me.Invalidate()
        End Set
    End Property
    Public Property BackColorFillTwoBegin() As Color
        Get
            Return oBackFillColorTwoBegin
        End Get
        Set(ByVal value As Color)
            oBackFillColorTwoBegin = value
            Me.Invalidate()
        End Set
    End Property
    Public Property BackColorFillTwoEnd() As Color
        Get
            Return oBackFillColorTwoEnd
        End Get
        Set(ByVal value As Color)
            oBackFillColorTwoEnd = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' The base scales the bounds first. The factor is then stored, replacing rather than
    ''' multiplying any earlier factor, and OnPaint uses its Width for the font size and both
    ''' components for the image size.
    ''' </summary>
    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ScaleFactor = factor
    End Sub
    ''' <summary>
    ''' Painting order matters: black fill, optional clip, the two gradient bands, the black
    ''' outline, the state-colored border, the image, the caption, and finally the translation debug
    ''' overlay. Each step draws over the previous ones.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Anti-aliasing smooths the arcs of the rounded outline and border.
        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        ' This fill runs before the clip is set, so the corners outside a rounded outline remain
        ' black.
        pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle) 'riempi tutto di nero prima

        ' Using one less than the client size keeps DrawRectangle's outline inside the control,
        ' because it covers width+1 pixels: a 100x50 control gives r of 99x49, whose right edge
        ' falls on x=99.
        Dim r As New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        Dim nRoundRect As Single = BorderRoundRect

        ' Only RoundRectangle changes the clip and r. Rectangle and None keep the full client area
        ' and the r computed above.
        Select Case BorderStyle


            Case DefBorderStyle.RoundRectangle
                ' The rectangle starts at 1,1, but its Width and Height are used as far
                ' coordinates, so the path spans from 1 to Width-1 horizontally and from 1 to
                ' Height-1 vertically.
                Dim tRect As New Rectangle(1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
                Dim nImageSizeWidth As Single = Me.ClientRectangle.Width - 1
                Dim nImageSizeHeight As Single = Me.ClientRectangle.Height - 1

                Dim myPath As New Drawing2D.GraphicsPath

                ' The outline is traced as top edge, top-right arc, right edge, bottom-right arc,
                ' bottom edge, bottom-left arc, left edge and top-left arc. GraphicsPath joins
                ' each segment to the previous one. With a 100x50 control and diameter 10, the top
                ' edge runs from (6,1) to (94,1) and the top-right arc sits in the 10x10 box at
                ' (89,1).
                myPath.AddLine(tRect.X + nRoundRect / 2, tRect.Y, tRect.Width - 1 - nRoundRect / 2, tRect.Y)
                myPath.AddArc(tRect.Width - nRoundRect - 1, tRect.Y, nRoundRect, nRoundRect, 0, -90)


                myPath.AddLine(tRect.Width - 1, tRect.Y + nRoundRect / 2, tRect.Width - 1, tRect.Height - nRoundRect / 2)
                myPath.AddArc(tRect.Width - nRoundRect - 1, tRect.Height - nRoundRect - 1, nRoundRect, nRoundRect, 0, 90)

                myPath.AddLine(tRect.Width - nRoundRect / 2 - 1, tRect.Height - 1, tRect.X + nRoundRect / 2, tRect.Height - 1)
                myPath.AddArc(tRect.X, tRect.Height - nRoundRect - 1, nRoundRect, nRoundRect, 90, 90)

                myPath.AddLine(tRect.X, tRect.Height - nRoundRect / 2 - 1, tRect.X, tRect.Y + nRoundRect / 2)
                myPath.AddArc(tRect.X, tRect.Y, nRoundRect, nRoundRect, 180, 90)

                myPath.CloseFigure()

                ' The clip is never reset in this method, so the bands, the border, the image and
                ' the text are all cut to the rounded shape.
                pevent.Graphics.SetClip(myPath)
                ' From here on, r is the path's bounding box, one pixel larger, so later border
                ' and alignment math uses the rounded area rather than the client rectangle.
                r = New Rectangle(pevent.Graphics.ClipBounds.X, pevent.Graphics.ClipBounds.Y, pevent.Graphics.ClipBounds.Width + 1, pevent.Graphics.ClipBounds.Height + 1)

        End Select


        Dim oColor1 As Color = Drawing.Pens.White.Color

        ' The fill area sits one pixel inside r: r of (0,0,99,49) gives rFill of (1,1,98,48).
        Dim rFill As New Rectangle(r.Left + 1, r.Top + 1, r.Width - 1, r.Height - 1)
        Dim oBrushRect As New Rectangle(0, 0, 0, 0)
        ' True when the style is Sunken or the button is Pressed. This switches both bands to the
        ' mirrored color order.
        Dim lInternalTest As Boolean = (Me.VisualInternalStyle = DefVisualInternalStyle.Sunken) Or (MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed)
        Dim oTwoColorL As Color
        Dim oTwoColorK As Color

        ' The top band covers the upper half of rFill, truncated by Int: a height of 48 gives 24
        ' rows starting at y=1.
        If lInternalTest = False Then
            oTwoColorL = Color.FromArgb(255, 136, 136, 136)
            oTwoColorK = Color.FromArgb(255, 100, 100, 100)

            ' These properties decide the colors. In the raised state the top band runs from
            ' OneBegin at its top to OneEnd at its bottom.
            oTwoColorL = Me.BackColorFillOneBegin
            oTwoColorK = Me.BackColorFillOneEnd

            oBrushRect = New Rectangle(rFill.Left, rFill.Top, rFill.Width, Int(rFill.Height / 2))
        Else
            oTwoColorL = Color.FromArgb(255, 2, 2, 2)
            oTwoColorK = Color.FromArgb(255, 10, 10, 10)

            ' In the sunken or pressed state the top band uses the Two pair in Begin-to-End order.
            oTwoColorL = Me.BackColorFillTwoBegin
            oTwoColorK = Me.BackColorFillTwoEnd

            oBrushRect = New Rectangle(rFill.Left, rFill.Top, rFill.Width, Int(rFill.Height / 2))
        End If
        ' LinearGradientBrush rejects a zero-sized rectangle. Clamping to 1 keeps tiny controls
        ' painting: a 2-pixel-high control yields a half-height of 0, which becomes 1.
        If oBrushRect.Width <= 0 Then oBrushRect.Width = 1
        If oBrushRect.Height <= 0 Then oBrushRect.Height = 1
        Dim oIMGFillTr As New Drawing2D.LinearGradientBrush(oBrushRect, oTwoColorL, oTwoColorK, LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(oIMGFillTr, oBrushRect)
        oIMGFillTr.Dispose()

        ' The bottom band starts where the top band ends and is one row taller, which covers the
        ' leftover row of odd heights. For a height of 49, the top band fills rows 1 to 24 and the
        ' bottom band fills rows 25 to 49.
        If lInternalTest = False Then
            oTwoColorL = Color.FromArgb(255, 10, 10, 10)
            oTwoColorK = Color.FromArgb(255, 2, 2, 2)

            ' The raised bottom band runs from TwoEnd down to TwoBegin, the reverse order of the
            ' sunken top band.
            oTwoColorL = Me.BackColorFillTwoEnd
            oTwoColorK = Me.BackColorFillTwoBegin


            oBrushRect = New Rectangle(rFill.Left, rFill.Top + Int(rFill.Height / 2), rFill.Width, CInt(Int(rFill.Height / 2) + 1))
        Else
            oTwoColorL = Color.FromArgb(255, 100, 100, 100)
            oTwoColorK = Color.FromArgb(255, 136, 136, 136)
            ' The sunken or pressed bottom band uses the One pair reversed, mirroring the raised
            ' top band.
            oTwoColorL = Me.BackColorFillOneEnd
            oTwoColorK = Me.BackColorFillOneBegin


            oBrushRect = New Rectangle(rFill.Left, rFill.Top + Int(rFill.Height / 2), rFill.Width, CInt(Int(rFill.Height / 2) + 1))
        End If

        If oBrushRect.Width <= 0 Then oBrushRect.Width = 1
        If oBrushRect.Height <= 0 Then oBrushRect.Height = 1

        oIMGFillTr = New Drawing2D.LinearGradientBrush(oBrushRect, oTwoColorL, oTwoColorK, LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(oIMGFillTr, oBrushRect)
        oIMGFillTr.Dispose()

        ' This black outline spans r's full width and height, reaching the last pixel column and
        ' row. The colored border below is drawn over it.
        pevent.Graphics.DrawRectangle(Pens.Black, 0, 0, r.Width, r.Height)

        Dim oSelected As Color
        oSelected = New Color()

        ' Hot, Pressed or LastPressed selects the highlight color. Any one of the three is enough.
        If MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Hot Or lLastPressed = True Or MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed Then
            oSelected = Me.BorderColorSelected
            Dim oBorderPen As New Pen(oSelected)
            ' In this highlighted branch, None is outlined like Rectangle. The normal branch below
            ' draws nothing for None.
            If BorderStyle = DefBorderStyle.None Or BorderStyle = DefBorderStyle.Rectangle Then
                pevent.Graphics.DrawRectangle(oBorderPen, r)
            Else
                If BorderStyle = DefBorderStyle.RoundRectangle Then
                    ' The rounded border is stroked piece by piece with the same geometry as the
                    ' clip path, but it uses r (now taken from the clip bounds) for its far edges.
                    pevent.Graphics.DrawArc(oBorderPen, CSng(r.X), CSng(r.Y), nRoundRect, nRoundRect, 180, 90)
                    pevent.Graphics.DrawArc(oBorderPen, CSng(r.X), CSng(r.Y), nRoundRect, nRoundRect, 180, 90)
                    pevent.Graphics.DrawLine(oBorderPen, r.X + (nRoundRect / 2), CSng(r.Y), CSng(r.Width - 1 - nRoundRect / 2), r.Y)
                    pevent.Graphics.DrawArc(oBorderPen, r.Width - nRoundRect - 1, CSng(r.Y), nRoundRect, nRoundRect, 0, -90)
                    pevent.Graphics.DrawLine(oBorderPen, CSng(r.Width - 1), r.Y + (nRoundRect / 2), CSng(r.Width - 1), CSng(r.Height - nRoundRect / 2))
                    ' The bottom-left arc is drawn before the bottom edge, and the bottom-right
                    ' arc after it. The order differs from the path, but the shape is the same.
                    pevent.Graphics.DrawArc(oBorderPen, r.X, r.Height - nRoundRect - 1, nRoundRect, nRoundRect, 90, 90)
                    pevent.Graphics.DrawLine(oBorderPen, r.X + (nRoundRect / 2), CSng(r.Height - 1), CSng(r.Width - (nRoundRect / 2) - 1), CSng(r.Height - 1))
                    pevent.Graphics.DrawArc(oBorderPen, CSng(r.Width - nRoundRect - 1), CSng(r.Height - nRoundRect - 1), nRoundRect, nRoundRect, 0, 90)
                    pevent.Graphics.DrawLine(oBorderPen, CSng(r.X), CSng(r.Y + (nRoundRect / 2)), r.X, CSng(r.Height - (nRoundRect / 2) - 1))
                End If
            End If
            oBorderPen.Dispose()

        Else
            ' In the normal state only Rectangle and RoundRectangle get a border, in BorderColor.
            oSelected = Me.BorderColor
            Dim oBorderPen As New Pen(oSelected)
            If BorderStyle = DefBorderStyle.Rectangle Then
                pevent.Graphics.DrawRectangle(oBorderPen, r)
            Else
                If BorderStyle = DefBorderStyle.RoundRectangle Then
                    pevent.Graphics.DrawArc(oBorderPen, CSng(r.X), CSng(r.Y), nRoundRect, nRoundRect, 180, 90)
                    pevent.Graphics.DrawArc(oBorderPen, CSng(r.X), CSng(r.Y), nRoundRect, nRoundRect, 180, 90)
                    pevent.Graphics.DrawLine(oBorderPen, r.X + (nRoundRect / 2), CSng(r.Y), CSng(r.Width - 1 - nRoundRect / 2), r.Y)
                    pevent.Graphics.DrawArc(oBorderPen, r.Width - nRoundRect - 1, CSng(r.Y), nRoundRect, nRoundRect, 0, -90)
                    pevent.Graphics.DrawLine(oBorderPen, CSng(r.Width - 1), r.Y + (nRoundRect / 2), CSng(r.Width - 1), CSng(r.Height - nRoundRect / 2))
                    pevent.Graphics.DrawArc(oBorderPen, r.X, r.Height - nRoundRect - 1, nRoundRect, nRoundRect, 90, 90)
                    pevent.Graphics.DrawLine(oBorderPen, r.X + nRoundRect / 2, CSng(r.Height - 1), CSng(r.Width - nRoundRect / 2 - 1), CSng(r.Height - 1))
                    pevent.Graphics.DrawArc(oBorderPen, CSng(r.Width - nRoundRect - 1), CSng(r.Height - nRoundRect - 1), nRoundRect, nRoundRect, 0, 90)
                    pevent.Graphics.DrawLine(oBorderPen, CSng(r.X), CSng(r.Y + nRoundRect / 2), CSng(r.X), CSng(r.Height - nRoundRect / 2 - 1))
                End If
            End If
            oBorderPen.Dispose()
        End If


        ' A 3-pixel margin used to shrink the image and to inset the image and text from r's edges
        ' in the alignment cases.
        Dim nStdOffset As Long = 3
        If Me.Image IsNot Nothing Then
            Dim iImage As Image = Me.Image

            ' When a scale factor is recorded, an empty bitmap of the scaled size is created only
            ' to supply scaled dimensions. A 32x32 image with factor 1.5 gives 48x48. Drawing
            ' still uses Me.Image, stretched to the computed size.
            If Me.ScaleFactor <> New SizeF Then
                iImage = New Bitmap(CInt(Me.Image.Width * Me.ScaleFactor.Width), CInt(Me.Image.Height * Me.ScaleFactor.Height), pevent.Graphics)
            End If
            Dim fWidth As Single = iImage.Width
            Dim fHeight As Single = iImage.Height

            ' Square images stay square. Other images keep their aspect ratio, scaled on the axis
            ' that overflows by the larger factor. Example: 200x100 into r of 99x49 gives nx=2.02
            ' and ny=2.04, so height 49 and width 98, then 95 by 46 after the offset.
            If iImage.Width > r.Width Or iImage.Height > r.Height Then
                ' A square image that overflows both axes takes the smaller side of r: a 64x64
                ' image in r of 99x49 becomes 49x49, then 46x46 after the margin.
                If iImage.Width = iImage.Height Then
                    If iImage.Width > r.Width And iImage.Height > r.Height Then
                        fWidth = Math.Min(r.Height, r.Width)
                        fHeight = fWidth
                    ElseIf iImage.Width > r.Width And iImage.Height <= r.Height Then
                        fWidth = r.Width
                        fHeight = fWidth
                    ElseIf iImage.Width <= r.Width And iImage.Height > r.Height Then
                        fHeight = r.Height
                        fWidth = fHeight
                    End If
                Else
                    If iImage.Width > r.Width And iImage.Height > r.Height Then
                        Dim nx As Single = iImage.Width / r.Width
                        Dim ny As Single = iImage.Height / r.Height
                        If nx > ny Then
                            fWidth = r.Width
                            fHeight = fWidth * iImage.Height / iImage.Width
                        Else
                            fHeight = r.Height
                            fWidth = fHeight * iImage.Width / iImage.Height
                        End If
                    ElseIf iImage.Width > r.Width And iImage.Height <= r.Height Then
                        fWidth = r.Width
                        fHeight = fWidth * iImage.Height / iImage.Width
                    ElseIf iImage.Width <= r.Width And iImage.Height > r.Height Then
                        fHeight = r.Height
                        fWidth = fHeight * iImage.Width / iImage.Height
                    End If
                End If
                fHeight -= nStdOffset
                fWidth -= nStdOffset
            Else
                ' Images that already fit also lose the margin, so a 32x32 image is drawn at
                ' 29x29.
                fHeight -= nStdOffset
                fWidth -= nStdOffset
            End If

            ' Only the scaled dimensions are needed, so the temporary bitmap is released here. The
            ' original Image is never disposed.
            If iImage IsNot Me.Image Then iImage.Dispose()
            Dim rImage As New Rectangle(0, 0, fWidth, fHeight)
            ' This centered point applies only if ImageAlign matches none of the cases below.
            Dim ptPointImage As Object = New Point((r.Width - fWidth) / 2 + 1, (r.Height - fHeight) / 2)

            ' Positions are computed from r's width and height, not its origin, with the margin
            ' kept from the chosen edges. For example, BottomRight with r of 99x49 and a 29x29
            ' image gives (67,17).
            Select Case Me.ImageAlign
                Case ContentAlignment.BottomCenter
                    ptPointImage = New Point((r.Width - fWidth) / 2, r.Height - fHeight - nStdOffset)
                Case ContentAlignment.BottomLeft
                    ptPointImage = New Point(nStdOffset, r.Height - fHeight - nStdOffset)
                Case ContentAlignment.BottomRight
                    ptPointImage = New Point(r.Width - fWidth - nStdOffset, r.Height - fHeight - nStdOffset)
                Case ContentAlignment.MiddleCenter
                    ptPointImage = New Point((r.Width - fWidth) / 2 + nStdOffset, (r.Height - fHeight) / 2 + nStdOffset)
                    ptPointImage = New Point((r.Width - fWidth) / 2, (r.Height - fHeight) / 2)
                Case ContentAlignment.MiddleLeft
                    ptPointImage = New Point(nStdOffset, (r.Height - fHeight) / 2)
                Case ContentAlignment.MiddleRight
                    ptPointImage = New Point(r.Width - fWidth - nStdOffset, (r.Height - fHeight) / 2)
                Case ContentAlignment.TopCenter
                    ptPointImage = New Point((r.Width - fWidth) / 2, nStdOffset)
                Case ContentAlignment.TopLeft
                    ptPointImage = New Point(nStdOffset, nStdOffset)
                Case ContentAlignment.TopRight
                    ptPointImage = New Point(r.Width - fWidth - nStdOffset, nStdOffset)
            End Select
            pevent.Graphics.DrawImage(Me.Image, ptPointImage.x, ptPointImage.y, fWidth, fHeight)
        End If

        ' rFill grows by 2 on each side, so 98x48 becomes 102x52. It is used only for the fallback
        ' text position below.
        rFill.Inflate(2, 2)


        Dim s As String = Me.Text
        Dim sSupport As String = ""
        Dim sFirstPart As String = ""
        Dim iIndex As Integer = 0
        Dim oFont As Font = Me.Font

        ' The first & marks the access key: sSupport takes the character after it, sFirstPart
        ' takes the text before it with any & removed, and s is the caption with every & removed.
        ' For "Sa&ve" this gives "Sa", "v" and "Save". A trailing & leaves sSupport empty, so no
        ' key is underlined.
        If Me.UseMnemonic Then
            If Me.Text.Contains("&") Then
                sSupport = ""
                iIndex = Me.Text.IndexOf("&")
                If iIndex < Me.Text.Length - 1 Then
                    If iIndex > 0 Then
                        sFirstPart = Me.Text.Substring(0, iIndex).Replace("&", "")
                    End If
                    sSupport = Me.Text.Substring(iIndex + 1, 1)
                    iIndex -= 1
                End If
                s = Me.Text.Replace("&", "")
            End If
        End If


        ' Only the horizontal factor is applied to the font: a 9-point font with factor 1.25
        ' becomes 11.25 points. A new Font is created only when the size actually changes, and it
        ' is disposed at the end of the method.
        If ScaleFactor <> New SizeF Then
            Dim oSize As Single = oFont.Size
            Dim oReScaleFont As Single = oSize * Me.ScaleFactor.Width

            If oReScaleFont <> oSize Then
                oFont = New Font(Me.Font.FontFamily, oReScaleFont, Me.Font.Style)
            End If
        End If

        ' The caption is measured with TextRenderer, then trimmed by a third of the width of "0":
        ' if "0" measures 9 pixels, 3 pixels are removed.
        Dim SZ As Size = TextRenderer.MeasureText(s, oFont)
        SZ.Width -= TextRenderer.MeasureText("0", oFont).Width / 3

        If SZ.Width > r.Width Then
            ' remove letter 1 per 1 until the value fits the button
            If Me.AutoEllipsis Then
                ' Characters are removed one at a time and the text is re-measured with "..."
                ' appended until it fits or is empty. Without AutoEllipsis, an over-long caption
                ' is drawn in full and cut off by the control's edges.
                While SZ.Width > r.Width AndAlso s.Length > 0
                    s = s.Substring(0, s.Length - 1)
                    SZ = TextRenderer.MeasureText(s & "...", oFont)
                End While

                ' The ellipsis is appended even when every character was removed, leaving just
                ' "...".
                s &= "..."
            End If
        End If

        Dim ptPoint As New Point((rFill.Width - SZ.Width) / 2 + 2, (rFill.Height - SZ.Height) / 2 - 1)

        ' Text uses the same margin scheme as the image, measured from r. For MiddleCenter, r of
        ' 99x49 and text of 41x15 gives (30,17).
        Select Case Me.TextAlign
            Case ContentAlignment.BottomCenter
                ptPoint = New Point((r.Width - SZ.Width) / 2, (r.Height - SZ.Height - nStdOffset))
            Case ContentAlignment.BottomLeft
                ptPoint = New Point(nStdOffset, r.Height - SZ.Height - nStdOffset)
            Case ContentAlignment.BottomRight
                ptPoint = New Point(r.Width - SZ.Width - nStdOffset, r.Height - SZ.Height - nStdOffset)
            Case ContentAlignment.MiddleCenter
                ptPoint = New Point((r.Width - SZ.Width) / 2 + 1, (r.Height - SZ.Height) / 2)
            Case ContentAlignment.MiddleLeft
                ptPoint = New Point(nStdOffset, (r.Height - SZ.Height) / 2)
            Case ContentAlignment.MiddleRight
                ptPoint = New Point(r.Width - SZ.Width - nStdOffset, (r.Height - SZ.Height) / 2)
            Case ContentAlignment.TopCenter
                ptPoint = New Point((r.Width - SZ.Width) / 2, nStdOffset)
            Case ContentAlignment.TopLeft
                ptPoint = New Point(nStdOffset, nStdOffset)
            Case ContentAlignment.TopRight
                ptPoint = New Point(r.Width - SZ.Width - nStdOffset, nStdOffset)
        End Select

        ' The caption is drawn first. The access key character is then drawn again on top of it in
        ' an underlined font, at the same position.
        If Me.Enabled Then
            Dim oTextBrush As New SolidBrush(Me.ForeColorEnabled)
            pevent.Graphics.DrawString(s, oFont, oTextBrush, ptPoint)
            If sSupport.Trim <> "" Then
                Dim oSafe As Font = oFont
                ' The overlay font keeps only Bold and swaps Underline: if the caption font is
                ' already underlined, the key is redrawn without an underline. Italic and
                ' Strikeout are dropped from the overlay.
                If oSafe.Underline Then
                    If oSafe.Bold Then oSafe = New Font(oSafe, FontStyle.Bold) Else oSafe = New Font(oSafe, FontStyle.Regular)
                Else
                    If oSafe.Bold Then oSafe = New Font(oSafe, FontStyle.Bold Or FontStyle.Underline) Else oSafe = New Font(oSafe, FontStyle.Underline)
                End If

                If sFirstPart = "" Then
                    pevent.Graphics.DrawString(sSupport, oSafe, oTextBrush, ptPoint)
                Else
                    ' The overlay's x offset is the width of the text before the key, measured
                    ' with GDI+ in the overlay font and truncated to whole pixels.
                    Dim iSizeString As SizeF = pevent.Graphics.MeasureString(sFirstPart, oSafe)
                    Dim iNumber As Single = Fix(iSizeString.Width)
                    pevent.Graphics.DrawString(sSupport, oSafe, oTextBrush, New Point(ptPoint.X + iNumber, ptPoint.Y))
                End If
                oSafe.Dispose()
            End If
            oTextBrush.Dispose()
            'UNDERLINE
        Else
            ' The disabled path draws the same prepared caption, without the underlined key.
            Dim oDisabledBrush As New SolidBrush(oForeColorDisabled)
            pevent.Graphics.DrawString(s, oFont, oDisabledBrush, ptPoint)
            oDisabledBrush.Dispose()
        End If
        ' Only the rescaled font created above is disposed; the control's own Font is left alone.
        If oFont IsNot Me.Font Then oFont.Dispose()
        ' Runs after all other drawing, receiving the untransformed Text and the TranslateObject
        ' flag.
        clsCulturMessages.DrawTranslateDebug(pevent.Graphics, Me.Text, Me.TranslateObject)
    End Sub
    ''' <summary>
    ''' This color, not ForeColor, paints the caption while the control is enabled.
    ''' </summary>
    Public Property ForeColorEnabled() As Color
        Get
            Return oForeColorEnabled
        End Get
        Set(ByVal value As Color)
            oForeColorEnabled = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Sets the color OnPaint uses for the caption while the control is disabled.
    ''' </summary>
    Public Property ForeColorDisable() As Color
        Get
            Return oForeColorDisabled
        End Get
        Set(ByVal value As Color)
            oForeColorDisabled = value
            Me.Invalidate()
        End Set
    End Property
    Public Property VisualInternalStyle() As DefVisualInternalStyle
        Get
            Return nVisualInternalStyle
        End Get
        Set(ByVal value As DefVisualInternalStyle)
            nVisualInternalStyle = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' The setter repaints, so toggling it from outside code updates the border highlight at once.
    ''' </summary>
    Public Property LastPressed() As Boolean
        Get
            Return lLastPressed
        End Get
        Set(ByVal value As Boolean)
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
    ''' Turning this on at run time immediately replaces non-blank text with Translate's result
    ''' through MyBase.Text, bypassing the Text override so the text is not translated twice in one
    ''' step. Each True assignment translates the current text again, and turning it off does not
    ''' restore the earlier text.
    ''' </summary>
    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal Value As Boolean)
            lTranslateObject = Value
            If lTranslateObject Then
                If Text.Trim <> "" Then
                    If Not (Me.DesignMode) Then
                        MyBase.Text = clsCulturMessages.Translate(Text)
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' With TranslateObject on outside the designer, only the translated value is stored. In design
    ''' mode the raw value is kept, so the designer holds the untranslated text.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            If TranslateObject Then
                If Not (Me.DesignMode) Then
                    MyBase.Text = clsCulturMessages.Translate(Value)
                    Exit Property
                End If
            End If
            MyBase.Text = Value
        End Set
    End Property
    Public Property Debug() As Boolean
        Get
            Return lDebug
        End Get
        Set(ByVal value As Boolean)
            lDebug = value
        End Set
    End Property
End Class
