' Draws and drives one on-screen keyboard key as a user control. A mouse press on the control or
' on any of its five child panels runs PressButton, which toggles Checked when AllowCheck is set
' and then raises Pressed. Most setters only store a value and call Invalidate, so all drawing
' happens in OnPaint. OnPaint first calls PaintAsBoxButton for the black background, the two-tone
' gradient body, the border and the control's Text. It then draws the image, the ValueText
' caption, the optional secondary caption and a hover outline over that. With UseBackgroundImage
' set, only the image is drawn.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles
Public Class usrTasto

  ''' <summary>
  ''' Raised on every mouse down, after any Checked toggle, so a handler already sees the new
  ''' Checked value.
  ''' </summary>
  Event Pressed(ByVal oTasto As usrTasto)
  ''' <summary>
  ''' Raised only when Checked really changes value, whether the change comes from a press or from
  ''' code.
  ''' </summary>
  Event CheckedChanged(ByVal oTasto As usrTasto)

  ''' <summary>
  ''' cValue backs ValueChar and cValueText backs ValueText. Only the text is drawn, while the char
  ''' decides in OnPaint whether the secondary caption appears.
  ''' </summary>
  Private cValue As String = ""
  Private cValueText As String = ""

  Public Sub New()
    MyBase.New()

    ' Chiamata richiesta da Progettazione Windows Form.
    InitializeComponent()
    ' Every coordinate in the drawing is computed from the current size, so the whole key must
    ' repaint on resize, not only the newly exposed strip.
    Me.ResizeRedraw = True
    ' Must run after InitializeComponent, which creates the panels whose events are wired here.
    InitHandlerControlsToUserControl()
  End Sub

  Private lTranslateObject As Boolean = False
  ''' <summary>
  ''' Setting True at run time passes the current caption through clsCulturMessages.Translate once.
  ''' A ValueText set afterwards is not passed through it, and setting True again passes the already
  ''' changed text a second time, so set ValueText first. The setter does not invalidate, so the
  ''' result shows at the next repaint.
  ''' </summary>
  Public Property TranslateObject() As Boolean
    Get
      Return lTranslateObject
    End Get
    Set(ByVal value As Boolean)
      lTranslateObject = value
      If lTranslateObject AndAlso Not DesignMode Then
        cValueText = clsCulturMessages.Translate(cValueText)
      End If
    End Set
  End Property

  Public Enum EnumTipoTasto
    Normal = 1
    Arrows = 2
    Special = 3
  End Enum
  Private nTipoTasto As EnumTipoTasto = EnumTipoTasto.Normal

  Public Property TipoTasto() As EnumTipoTasto
    Get
      Return nTipoTasto
    End Get
    Set(ByVal value As EnumTipoTasto)
      nTipoTasto = value
    End Set
  End Property

  ''' <summary>
  ''' Shared by every mouse-down handler. With AllowCheck False the key is momentary and only
  ''' Pressed is raised.
  ''' </summary>
  Private Sub PressButton()
    If AllowCheck Then
      Checked = Not Checked
    End If
    RaiseEvent Pressed(Me)
  End Sub

  Public Property ValueText() As String
    Get
      Return cValueText
    End Get
    Set(ByVal value As String)
      cValueText = value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' The setter does not invalidate even though OnPaint reads cValue, so a change here shows only
  ''' at the next repaint.
  ''' </summary>
  Public Property ValueChar() As String
    Get
      Return cValue
    End Get
    Set(ByVal value As String)
      cValue = value
    End Set
  End Property

  Private cValue2 As String = ""
  Private cValueText2 As String = ""

  ''' <summary>
  ''' Drawn in a smaller font at the top right of PanelButton, and only when the secondary char
  ''' differs from ValueChar or ValueChar is "SYMBOL".
  ''' </summary>
  Public Property ValueTextSecondary() As String
    Get
      Return cValueText2
    End Get
    Set(ByVal value As String)
      cValueText2 = value
      Me.Invalidate()
    End Set
  End Property

  Public Property ValueCharSecondary() As String
    Get
      Return cValue2
    End Get
    Set(ByVal value As String)
      cValue2 = value
    End Set
  End Property

  Private oImage As Image = Nothing
  ''' <summary>
  ''' Nothing means no image. Otherwise the image is scaled into PanelButton in normal mode, or
  ''' drawn at natural size at (1,1) when UseBackgroundImage is set.
  ''' </summary>
  Public Property ValueImage() As Image
    Get
      Return oImage
    End Get
    Set(ByVal value As Image)
      oImage = value
      Me.Invalidate()
    End Set
  End Property

  Private lAllowCheck As Boolean = False
  Public Property AllowCheck() As Boolean
    Get
      Return lAllowCheck
    End Get
    Set(ByVal value As Boolean)
      lAllowCheck = value
    End Set
  End Property

  Private lChecked As Boolean = False
  Public Property Checked() As Boolean
    Get
      Return lChecked
    End Get
    Set(ByVal value As Boolean)
      ' Assigning the current value does nothing: there is no repaint and no CheckedChanged. Both
      ' branches keep the caption WhiteSmoke, so only the Raised or Sunken style, which reverses
      ' the gradients in PaintAsBoxButton, marks the checked state.
      If lChecked <> value Then
        lChecked = value
        If lChecked Then
          oForeColorText = Color.WhiteSmoke
          nVisualInternalStyle = DefVisualInternalStyle.Sunken
        Else
          oForeColorText = Color.WhiteSmoke
          nVisualInternalStyle = DefVisualInternalStyle.Raised
        End If
        Me.Invalidate()
        RaiseEvent CheckedChanged(Me)
      End If
    End Set
  End Property

  Private lAllowUpperLower As Boolean = True
  Public Property AllowUpperLower() As Boolean
    Get
      Return lAllowUpperLower
    End Get
    Set(ByVal value As Boolean)
      lAllowUpperLower = value
    End Set
  End Property

  Private lUpper As Boolean = True
  ''' <summary>
  ''' When AllowUpperLower is False the assignment is ignored entirely and lUpper keeps its old
  ''' value. Otherwise ValueText and ValueChar are rewritten in the new case, and the secondary
  ''' values are left untouched. Both must be non-Nothing, or ToUpper and ToLower throw. Example:
  ''' "a"/"a" become "A"/"A".
  ''' </summary>
  Public Property IsUpper() As Boolean
    Get
      Return lUpper
    End Get
    Set(ByVal value As Boolean)
      If AllowUpperLower Then
        lUpper = value
        If lUpper Then
          ValueText = ValueText.ToUpper
          ValueChar = ValueChar.ToUpper
        Else
          ValueText = ValueText.ToLower
          ValueChar = ValueChar.ToLower
        End If
      End If
    End Set
  End Property

  Private lUseBackgroundImage As Boolean = False
  ''' <summary>
  ''' True hides the four edge panels, makes oBackColorText transparent and drops the minimum size
  ''' so the control can shrink to its image. False only sets a 32 by 32 minimum.
  ''' </summary>
  Public Property UseBackgroundImage() As Boolean
    Get
      Return lUseBackgroundImage
    End Get
    Set(ByVal value As Boolean)
      lUseBackgroundImage = value
      If lUseBackgroundImage Then
        pnlB.Visible = False
        pnlTOP.Visible = False
        pnlL.Visible = False
        pnlR.Visible = False
        oBackColorText = Color.Transparent
        MinimumSize = New Size(0, 0)
      Else
        MinimumSize = New Size(32, 32)
      End If
      Me.Invalidate()
    End Set
  End Property

    Private oImageAlign As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
    Public Property ImageAling() As System.Drawing.ContentAlignment
        Get
            Return oImageAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            oImageAlign = value
            Me.Invalidate()
        End Set
    End Property

    Private oTextAlign As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return oTextAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            oTextAlign = value
            Me.Invalidate()
        End Set
    End Property

    Private oTextImageRelation As TextImageRelation = TextImageRelation.Overlay
    Public Property TextImageRelation() As TextImageRelation
        Get
            Return oTextImageRelation
        End Get
        Set(ByVal value As TextImageRelation)
            oTextImageRelation = value
            Me.Invalidate()
        End Set
    End Property

    Private nBorderType As clsBoxButton.DefBorderStyle = clsBoxButton.DefBorderStyle.None
    ''' <summary>
    ''' Read by PaintAsBoxButton. RoundRectangle also clips every later drawing step of the same
    ''' paint to the rounded outline.
    ''' </summary>
    Public Property BorderStyleDraw() As clsBoxButton.DefBorderStyle
        Get
            Return nBorderType
        End Get
        Set(ByVal value As clsBoxButton.DefBorderStyle)
            nBorderType = value
            Me.Invalidate()
        End Set
    End Property

    Private nBorderRoundRect As Single = 10
    ''' <summary>
    ''' Diameter in pixels of each corner arc. The straight sides start and end nRound/2 from each
    ''' corner: with 10, the top line runs from x = 6 to width - 6 on the path.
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

    Private oBorderColor As Color = Color.DimGray
    Public Property BorderColor() As Color
        Get
            Return oBorderColor
        End Get
        Set(ByVal value As Color)
            oBorderColor = value
            Me.Invalidate()
        End Set
    End Property

    Private oBorderColorSelected As Color = Color.FromArgb(255, 248, 180, 48)
    ''' <summary>
    ''' Used instead of BorderColor while the push state is Hot or Pressed or lLastPressed is set.
    ''' </summary>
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
    ''' Brush colour for the ValueText caption drawn in OnPaint; the Checked setter assigns it.
    ''' </summary>
    Dim oForeColorText As Color = Color.WhiteSmoke
    Dim oBackColorText As Color = Color.Black
    ''' <summary>
    ''' The order matters. PaintAsBoxButton fills the client area first, so the image and captions
    ''' drawn here land on top of it. With RoundRectangle, the clip it sets stays on e.Graphics, so
    ''' everything drawn here is clipped too.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        SuspendLayout()
    If Not UseBackgroundImage Then
      PaintAsBoxButton(e)
      If oImage IsNot Nothing Then
        Dim oSizeImage As Size = oImage.Size
        Dim nX As Single = 0
        Dim nY As Single = 0
        Dim nWidth As Single = 0
        Dim nHeight As Single = 0
        Dim nPerc As Single = 0
        ' An image that fits is drawn unscaled and centred. Example: PanelButton at (4,4) sized
        ' 40x30 and a 20x10 image, so the image goes at (14,14).
        If oSizeImage.Width <= PanelButton.Width And oSizeImage.Height <= PanelButton.Height Then
          nX = PanelButton.Left + (PanelButton.Width - oSizeImage.Width) / 2
          nY = PanelButton.Top + (PanelButton.Height - oSizeImage.Height) / 2
          nWidth = oSizeImage.Width
          nHeight = oSizeImage.Height
        ElseIf oSizeImage.Width > PanelButton.Width Or oSizeImage.Height > PanelButton.Height Then
          nX = 6
          nY = 6
          If oSizeImage.Width > PanelButton.Width And oSizeImage.Height <= PanelButton.Height Then
            nPerc = (PanelButton.Width * 100) / oSizeImage.Width
            nWidth = PanelButton.Width
            nHeight = (oSizeImage.Height / 100) * nPerc
          ElseIf oSizeImage.Width <= PanelButton.Width And oSizeImage.Height > PanelButton.Height Then
            nPerc = (PanelButton.Height * 100) / oSizeImage.Height
            nHeight = PanelButton.Height
            nWidth = (oSizeImage.Width / 100) * nPerc
          ElseIf oSizeImage.Width > oSizeImage.Height Then
            nPerc = (PanelButton.Width * 100) / oSizeImage.Width
            nWidth = PanelButton.Width
            nHeight = (oSizeImage.Height / 100) * nPerc
          Else
            nPerc = (PanelButton.Height * 100) / oSizeImage.Height
            nHeight = PanelButton.Height
            nWidth = (oSizeImage.Width / 100) * nPerc
          End If
        End If
        e.Graphics.DrawImage(oImage, nX, nY, nWidth, nHeight)
      End If

      ' Centred on PanelButton with no shortening, so a caption wider than the panel extends
      ' equally past both of its sides.
      Dim oSize As Size = e.Graphics.MeasureString(cValueText, Me.Font).ToSize
      Dim x As Single = PanelButton.Left + (PanelButton.Width - oSize.Width) / 2
      Dim y As Single = PanelButton.Top + (PanelButton.Height - oSize.Height) / 2
            Using oBrushText As New SolidBrush(oForeColorText)
                e.Graphics.DrawString(cValueText, Me.Font, oBrushText, New PointF(x, y))
            End Using

      ' Trim and ToUpper make the comparison ignore case and spaces. ValueChar "a" with secondary
      ' "A" draws nothing, while "1" with "!" draws the small caption. Both fields must be
      ' non-Nothing.
      If cValue.Trim.ToUpper <> cValue2.Trim.ToUpper OrElse cValue = "SYMBOL" Then
        ' The font is 2 points smaller than the control font. The Font constructor throws for a
        ' size of zero or less, so the control font must be larger than 2 points. Using disposes
        ' the font after drawing.
        Using oFont2 As Font = New Font(Me.Font.FontFamily, Me.Font.Size - 2, FontStyle.Regular)
        oSize = e.Graphics.MeasureString(cValueText2, oFont2).ToSize
        ' Right-aligned 3 pixels inside PanelButton's right edge and 2 pixels below its top.
        x = PanelButton.Right - oSize.Width - 3
        y = PanelButton.Top + 2
                e.Graphics.DrawString(cValueText2, oFont2, Brushes.LightGray, New PointF(x, y))
        End Using
      End If

      If IsMouseMove Then
                ' Width and height minus 1 keep the right and bottom lines of the outline inside
                ' the client area.
                e.Graphics.DrawRectangle(Pens.Orange, 0, 0, ClientRectangle.Width - 1, ClientRectangle.Height - 1)
      End If
    ElseIf oImage IsNot Nothing Then
            ' Background-image mode draws no body, captions or hover outline.
            e.Graphics.DrawImage(oImage, 1, 1)
    End If
    ResumeLayout()
  End Sub

    ''' <summary>
    ''' Draws in this order: black background, then the upper and lower gradient halves inside a
    ''' one-pixel frame, then the border, then the control's Text shortened to fit and placed by
    ''' TextAlign. bSunken swaps the gradients so the key looks pushed in.
    ''' </summary>
    Private Sub PaintAsBoxButton(ByVal pevent As PaintEventArgs)
        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        'Disegna prima lo sfondo
        pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle)

        'Reduce rectangle size to allow visualization of border
        Dim rClient As Rectangle = New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)

        Dim nRound As Single = BorderRoundRect 'Get corners roundness

        '****----------Disegno bordi--------********
        Select Case BorderStyleDraw
            ' Builds a closed outline from four straight sides joined by quarter arcs of diameter
            ' nRound, starting at the top edge and going around.
            Case clsBoxButton.DefBorderStyle.RoundRectangle
                'Creo arrotondamento bordo
                Dim rClientExt As Rectangle = New Rectangle(1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)

                Dim fWidth As Single = Me.ClientRectangle.Width - 1
                Dim fHeight As Single = Me.ClientRectangle.Height - 1

                Dim p As GraphicsPath = New GraphicsPath()
                p.AddLine(rClientExt.X + nRound / 2, rClientExt.Y, rClientExt.Width - nRound / 2 - 1, rClientExt.Y)
                p.AddArc(rClientExt.Width - nRound - 1, rClientExt.Y, nRound, nRound, 0, -90)
                p.AddLine(rClientExt.Width - 1, rClientExt.Y + nRound / 2, rClientExt.Width - 1, rClientExt.Height - nRound / 2)
                p.AddArc(rClientExt.Width - nRound - 1, rClientExt.Height - nRound - 1, nRound, nRound, 0, 90)
                p.AddLine(rClientExt.Width - nRound / 2 - 1, rClientExt.Height - 1, rClientExt.X + nRound / 2, rClientExt.Height - 1)
                p.AddArc(rClientExt.X, rClientExt.Height - nRound - 1, nRound, nRound, 90, 90)
                p.AddLine(rClientExt.X, rClientExt.Height - nRound / 2 - 1, rClientExt.X, rClientExt.Y + nRound / 2)
                p.AddArc(rClientExt.X, rClientExt.Y, nRound, nRound, 180, 90)
                p.CloseFigure()

                ' Clipping to the path keeps the gradient fills, and everything OnPaint draws
                ' later, inside the rounded shape. Nothing in the shown code resets this clip.
                pevent.Graphics.SetClip(p)

                ' rClient is rebuilt from the clip bounds plus one pixel, so the border below
                ' follows the path's box.
                rClient = New Rectangle(CInt(pevent.Graphics.ClipBounds.X), CInt(pevent.Graphics.ClipBounds.Y), CInt(pevent.Graphics.ClipBounds.Width + 1), CInt(pevent.Graphics.ClipBounds.Height + 1))

            Case clsBoxButton.DefBorderStyle.None

            Case clsBoxButton.DefBorderStyle.Rectangle

        End Select

        Dim penWhite As Pen = System.Drawing.Pens.White
        ' One pixel inside rClient, so the gradients leave the outer line free for the border.
        Dim rClientIn As Rectangle = New Rectangle(rClient.Left + 1, rClient.Top + 1, rClient.Width - 1, rClient.Height - 1)

        'Draw For Up Button
        Dim rColor1 As Color
        Dim rColor2 As Color
        Dim rcRect1 As Rectangle = New Rectangle(0, 0, 0, 0)
        ' The key looks pushed in when Checked chose Sunken or when the push state is Pressed.
        Dim bSunken As Boolean = nVisualInternalStyle = DefVisualInternalStyle.Sunken Or MyPushButtonState = PushButtonState.Pressed
        ' Raised: the upper half fades from lighter to darker grey and the lower half is near
        ' black. The Else branches reverse both fades.
        If Not bSunken Then
            rColor1 = Color.FromArgb(255, 136, 136, 136)
            rColor2 = Color.FromArgb(255, 100, 100, 100)
            rcRect1 = New Rectangle(rClientIn.Left, rClientIn.Top, rClientIn.Width, Int(rClientIn.Height / 2))
        Else
            rColor1 = Color.FromArgb(255, 2, 2, 2)
            rColor2 = Color.FromArgb(255, 10, 10, 10)
            rcRect1 = New Rectangle(rClientIn.Left, rClientIn.Top, rClientIn.Width, Int(rClientIn.Height / 2))
        End If

        ' The gradient brush rejects a zero-sized rectangle, so a very small control would throw
        ' during paint without this clamp.
        If rcRect1.Width <= 0 Then rcRect1.Width = 1
        If rcRect1.Height <= 0 Then rcRect1.Height = 1
        Dim objBrush1 As LinearGradientBrush = New LinearGradientBrush(rcRect1, rColor1, rColor2, LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(objBrush1, rcRect1)
        objBrush1.Dispose()

        'Draw For Dwn Button
        If Not bSunken Then
            rColor1 = Color.FromArgb(255, 10, 10, 10)
            rColor2 = Color.FromArgb(255, 2, 2, 2)
            ' The lower half starts at Int(h/2) and is one row taller, so odd heights are covered.
            ' Example: h = 31 gives 15 upper rows and then 16 lower rows starting at offset 15.
            rcRect1 = New Rectangle(rClientIn.Left, rClientIn.Top + Int(rClientIn.Height / 2), rClientIn.Width, Int(rClientIn.Height / 2) + 1)
        Else
            rColor1 = Color.FromArgb(255, 100, 100, 100)
            rColor2 = Color.FromArgb(255, 136, 136, 136)
            rcRect1 = New Rectangle(rClientIn.Left, rClientIn.Top + Int(rClientIn.Height / 2), rClientIn.Width, Int(rClientIn.Height / 2) + 1)
        End If

        If rcRect1.Width <= 0 Then rcRect1.Width = 1
        If rcRect1.Height <= 0 Then rcRect1.Height = 1
        objBrush1 = New LinearGradientBrush(rcRect1, rColor1, rColor2, LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(objBrush1, rcRect1)
        objBrush1.Dispose()

        ' A black frame is drawn first; when a coloured border is drawn below, it lies over it.
        pevent.Graphics.DrawRectangle(Pens.Black, 0, 0, rClient.Width, rClient.Height)

        Dim ocolDraw As Color
        'Disegno bordo per tasto premuto
        If MyPushButtonState = PushButtonState.Hot Or lLastPressed Or MyPushButtonState = PushButtonState.Pressed Then
            ocolDraw = oBorderColorSelected
            Dim oBorderPen As New Pen(ocolDraw)
            If BorderStyleDraw = clsBoxButton.DefBorderStyle.None Or _
                 BorderStyleDraw = clsBoxButton.DefBorderStyle.Rectangle Then
                pevent.Graphics.DrawRectangle(oBorderPen, rClient)
            ElseIf BorderStyleDraw = clsBoxButton.DefBorderStyle.RoundRectangle Then

                ' The rounded border is traced with the same nRound arcs and half-radius offsets
                ' as the clip path, here using rClient's corners.
                pevent.Graphics.DrawArc(oBorderPen, rClient.X, rClient.Y, nRound, nRound, 180, 90)
                pevent.Graphics.DrawArc(oBorderPen, rClient.X, rClient.Y, nRound, nRound, 180, 90)

                pevent.Graphics.DrawLine(oBorderPen, rClient.X + nRound / 2, rClient.Y, rClient.Width - nRound / 2 - 1, rClient.Y)

                pevent.Graphics.DrawArc(oBorderPen, rClient.Width - nRound - 1, rClient.Y, nRound, nRound, 0, -90)

                pevent.Graphics.DrawLine(oBorderPen, rClient.Width - 1, rClient.Y + nRound / 2, rClient.Width - 1, rClient.Height - nRound / 2)

                pevent.Graphics.DrawArc(oBorderPen, rClient.X, rClient.Height - nRound - 1, nRound, nRound, 90, 90)

                pevent.Graphics.DrawLine(oBorderPen, rClient.X + nRound / 2, rClient.Height - 1, rClient.Width - nRound / 2 - 1, rClient.Height - 1)

                pevent.Graphics.DrawArc(oBorderPen, rClient.Width - nRound - 1, rClient.Height - nRound - 1, nRound, nRound, 0, 90)

                pevent.Graphics.DrawLine(oBorderPen, rClient.X, rClient.Y + nRound / 2, rClient.X, rClient.Height - nRound / 2 - 1)

            End If
            oBorderPen.Dispose()
        Else
            ocolDraw = oBorderColor
            Dim oBorderPen As New Pen(ocolDraw)
            If BorderStyleDraw = clsBoxButton.DefBorderStyle.Rectangle Then
                pevent.Graphics.DrawRectangle(oBorderPen, rClient)
            ElseIf BorderStyleDraw = clsBoxButton.DefBorderStyle.RoundRectangle Then
                pevent.Graphics.DrawArc(oBorderPen, rClient.X, rClient.Y, nRound, nRound, 180, 90)
                pevent.Graphics.DrawArc(oBorderPen, rClient.X, rClient.Y, nRound, nRound, 180, 90)
                pevent.Graphics.DrawLine(oBorderPen, rClient.X + nRound / 2, rClient.Y, rClient.Width - nRound / 2 - 1, rClient.Y)
                pevent.Graphics.DrawArc(oBorderPen, rClient.Width - nRound - 1, rClient.Y, nRound, nRound, 0, -90)
                pevent.Graphics.DrawLine(oBorderPen, rClient.Width - 1, rClient.Y + nRound / 2, rClient.Width - 1, rClient.Height - nRound / 2)
                pevent.Graphics.DrawArc(oBorderPen, rClient.X, rClient.Height - nRound - 1, nRound, nRound, 90, 90)
                pevent.Graphics.DrawLine(oBorderPen, rClient.X + nRound / 2, rClient.Height - 1, rClient.Width - nRound / 2 - 1, rClient.Height - 1)
                pevent.Graphics.DrawArc(oBorderPen, rClient.Width - nRound - 1, rClient.Height - nRound - 1, nRound, nRound, 0, 90)
                pevent.Graphics.DrawLine(oBorderPen, rClient.X, rClient.Y + nRound / 2, rClient.X, rClient.Height - nRound / 2 - 1)
            End If
            oBorderPen.Dispose()
        End If

        ' Margin in pixels between the text and the edge for every alignment that is not centred.
        Dim nCorrectPosition As Long = 3
        ' The inflated rClientIn only feeds the default text position below.
        rClientIn.Inflate(2, 2)
        ' This is the control's Text, drawn in orange, separate from the ValueText caption that
        ' OnPaint draws in oForeColorText.
        Dim sText As String = Text   'Get Text of Button
        Dim sTextSub As String = ""
        Dim sTextSubString As String = ""

        'Determine Size of Text to draw
        Dim oSizeText As Size = TextRenderer.MeasureText(sText, Me.Font)
        ' Shaves a third of the width of "0" off the measured width. The Double result is
        ' converted back to Integer when assigned.
        oSizeText.Width -= TextRenderer.MeasureText("0", Me.Font).Width / 3   'Adjust Width Measure
        ' Characters are dropped from the end until the text plus "..." fits rClient or the text
        ' is empty. An empty result still shows "...".
        If oSizeText.Width > rClient.Width Then
            While oSizeText.Width > rClient.Width AndAlso sText.Length > 0
                sText = sText.Substring(0, sText.Length - 1)
                oSizeText = TextRenderer.MeasureText(sText & "...", Me.Font)
            End While
            sText += "..."
        End If

        ' Centred default, kept only when TextAlign matches none of the cases below.
        Dim ptText As Point = New Point((rClientIn.Width - oSizeText.Width) / 2 + 2, (rClientIn.Height - oSizeText.Height) / 2 - 1)
        ' Positions are measured from rClient. Left, right, top and bottom placements keep
        ' nCorrectPosition pixels from the edge, and centred ones split the spare space in half.
        Select Case TextAlign
            Case System.Drawing.ContentAlignment.BottomCenter
                ptText = New Point(CType((rClient.Width - oSizeText.Width) / 2, Integer), CInt(rClient.Height - oSizeText.Height - nCorrectPosition))
            Case System.Drawing.ContentAlignment.BottomLeft
                ptText = New Point(nCorrectPosition, CInt(rClient.Height - oSizeText.Height - nCorrectPosition))
            Case System.Drawing.ContentAlignment.BottomRight
                ptText = New Point(CType(rClient.Width - oSizeText.Width - nCorrectPosition, Integer), CType(rClient.Height - oSizeText.Height - nCorrectPosition, Integer))
            Case System.Drawing.ContentAlignment.MiddleCenter
                ptText = New Point(CType((rClient.Width - oSizeText.Width) / 2 + 1, Integer), CType((rClient.Height - oSizeText.Height) / 2, Integer))
            Case System.Drawing.ContentAlignment.MiddleLeft
                ptText = New Point(nCorrectPosition, CType((rClient.Height - oSizeText.Height) / 2, Integer))
            Case System.Drawing.ContentAlignment.MiddleRight
                ptText = New Point(CType(rClient.Width - oSizeText.Width - nCorrectPosition, Integer), CType((rClient.Height - oSizeText.Height) / 2, Integer))
            Case System.Drawing.ContentAlignment.TopCenter
                ptText = New Point(CType((rClient.Width - oSizeText.Width) / 2, Integer), nCorrectPosition)
            Case System.Drawing.ContentAlignment.TopLeft
                ptText = New Point(nCorrectPosition, nCorrectPosition)
            Case System.Drawing.ContentAlignment.TopRight
                ptText = New Point(CType(rClient.Width - oSizeText.Width - nCorrectPosition, Integer), nCorrectPosition)
        End Select

        ' Enabled keys draw the shortened caption in orange.
        If Me.Enabled Then
            pevent.Graphics.DrawString(sText, Me.Font, Brushes.Orange, ptText)
            If sTextSub.Trim <> "" Then
                Dim oFont As Font = Me.Font
                If oFont.Underline Then
                    If oFont.Bold Then
                        oFont = New Font(oFont, FontStyle.Bold)
                    Else
                        oFont = New Font(oFont, FontStyle.Regular)
                    End If
                Else
                    If oFont.Bold Then
                        oFont = New Font(oFont, FontStyle.Bold Or FontStyle.Underline)
                    Else
                        oFont = New Font(oFont, FontStyle.Underline)
                    End If
                End If

                If sTextSubString = "" Then
                    pevent.Graphics.DrawString(sTextSub, oFont, Brushes.Orange, ptText)
                Else
                    Dim iLenSubString As Single = pevent.Graphics.MeasureString(sTextSubString, oFont).Width
                    iLenSubString = Math.Truncate(iLenSubString)
                    pevent.Graphics.DrawString(sTextSub, oFont, Brushes.Orange, New Point(ptText.X + iLenSubString, ptText.Y))
                End If
            End If
        Else
            ' Disabled keys show the same shortened caption, in orange-red.
            pevent.Graphics.DrawString(sText, Me.Font, Brushes.OrangeRed, ptText)
        End If

    End Sub

  Private lMouseMove As Boolean = False
  ''' <summary>
  ''' The setter repaints only when the value flips, so a stream of MouseMove events causes a single
  ''' repaint.
  ''' </summary>
  Private Property IsMouseMove() As Boolean
    Get
      Return lMouseMove
    End Get
    Set(ByVal value As Boolean)
      If lMouseMove <> value Then
        lMouseMove = value
        Me.Invalidate()
      End If
    End Set
  End Property

  Private Sub MyOnMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
    IsMouseMove = True
  End Sub

  Private Sub MyOnMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
    IsMouseMove = False
  End Sub

  ''' <summary>
  ''' A touch screen sends no MouseLeave after a tap, so the end of the click clears the hover
  ''' outline that the tap's MouseMove drew.
  ''' </summary>
  Private Sub MyOnMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
    IsMouseMove = False
  End Sub

  ''' <summary>
  ''' The key acts on mouse down, not on click, so dragging off the key does not cancel the press.
  ''' </summary>
  Private Sub MyOnMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
    PressButton()
  End Sub

  ''' <summary>
  ''' The child panels receive mouse input instead of the user control, so each one gets the same
  ''' four handlers. Pressing or hovering anywhere on the key then behaves the same.
  ''' </summary>
  Private Sub InitHandlerControlsToUserControl()
    AddHandler pnlTOP.MouseMove, AddressOf MyOnMouseMove
    AddHandler pnlTOP.MouseDown, AddressOf MyOnMouseDown
    AddHandler pnlTOP.MouseClick, AddressOf MyOnMouseClick
    AddHandler pnlTOP.MouseLeave, AddressOf MyOnMouseLeave

    AddHandler pnlB.MouseMove, AddressOf MyOnMouseMove
    AddHandler pnlB.MouseDown, AddressOf MyOnMouseDown
    AddHandler pnlB.MouseClick, AddressOf MyOnMouseClick
    AddHandler pnlB.MouseLeave, AddressOf MyOnMouseLeave

    AddHandler PanelButton.MouseMove, AddressOf MyOnMouseMove
    AddHandler PanelButton.MouseDown, AddressOf MyOnMouseDown
    AddHandler PanelButton.MouseClick, AddressOf MyOnMouseClick
    AddHandler PanelButton.MouseLeave, AddressOf MyOnMouseLeave

    AddHandler pnlR.MouseMove, AddressOf MyOnMouseMove
    AddHandler pnlR.MouseDown, AddressOf MyOnMouseDown
    AddHandler pnlR.MouseClick, AddressOf MyOnMouseClick
    AddHandler pnlR.MouseLeave, AddressOf MyOnMouseLeave

    AddHandler pnlL.MouseMove, AddressOf MyOnMouseMove
    AddHandler pnlL.MouseDown, AddressOf MyOnMouseDown
    AddHandler pnlL.MouseClick, AddressOf MyOnMouseClick
    AddHandler pnlL.MouseLeave, AddressOf MyOnMouseLeave
  End Sub

  ''' <summary>
  ''' Sunken takes the value 2 implicitly.
  ''' </summary>
  Public Enum DefVisualInternalStyle
    Raised = 1
    Sunken
  End Enum
  ''' <summary>
  ''' Set only by the Checked setter and read by PaintAsBoxButton to choose the gradient direction.
  ''' </summary>
  Private nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised

  Private oMyPushButtonState As VisualStyles.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Normal
  ''' <summary>
  ''' While the control is disabled, any assignment stores Disabled instead of the given state.
  ''' </summary>
  Private Property MyPushButtonState() As VisualStyles.PushButtonState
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

  Private lLastPressed As Boolean = False
End Class
