' Draws a fixed 82x72 black button with a rounded outline and a two-band gradient face, and tracks
' its own push state from the mouse. The mouse handlers only assign MyPushButtonState, whose
' setter stores the state, raises OptionClick on a press and repaints, and OnPaint reads that
' state to choose colours. Derived classes override MyPushButtonState to act on presses and call
' MyBase.OnPaint to get the face before drawing their own content. A disabled button is forced to
' Disabled whatever the mouse does.
Imports System.Windows.Forms.VisualStyles.PushButtonState
Imports System.Drawing.Text


<System.Diagnostics.DebuggerStepThrough()> _
Public Class clsT9ButtonBase
    Inherits Button

    ''' <summary>
    ''' Set True by clsT9OptionButton to mark option-style buttons.
    ''' </summary>
    Public IsOption As Boolean = False

    Event OptionClick(ByVal sender As Object)

    ''' <summary>
    ''' Drives the colours in OnPaint; changed only through MyPushButtonState.
    ''' </summary>
    Private oMyPushButtonState As System.Windows.Forms.VisualStyles.PushButtonState = Normal

    ''' <summary>
    ''' Equal minimum and maximum sizes pin the button at 82x72, the same Size the derived
    ''' InitControl methods set.
    ''' </summary>
    Public Sub New()
        ForeColor = Color.WhiteSmoke

        Font = New Font("Tahoma", 16, FontStyle.Bold)
        MinimumSize = New System.Drawing.Size(82, 72)
        MaximumSize = New System.Drawing.Size(82, 72)
    End Sub
    ''' <summary>
    ''' The mouse overrides map events straight to states without calling the Button base methods:
    ''' down gives Pressed, while up and leave give Normal.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Pressed
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Normal
    End Sub
    ''' <summary>
    ''' Any move gives Hot, so moving the mouse while it is held down replaces Pressed.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Hot
    End Sub
    <ComponentModel.Browsable(False)> _
    Public Overridable Property MyPushButtonState() As System.Windows.Forms.VisualStyles.PushButtonState
        Get
            Return oMyPushButtonState
        End Get
        Set(ByVal value As System.Windows.Forms.VisualStyles.PushButtonState)
            ' Disabled buttons ignore the requested value. Derived overrides are reached first
            ' from the mouse handlers and must call this setter for OptionClick to be raised.
            If Enabled Then
                oMyPushButtonState = value
                If oMyPushButtonState = Pressed Then
                    RaiseEvent OptionClick(Me)
                End If
            Else
                oMyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Disabled
            End If
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Paints plain black behind the face instead of the default Button background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        pevent.Graphics.FillRectangle(Brushes.Black, pevent.ClipRectangle)
    End Sub

    ''' <summary>
    ''' Paint order matters: clip to a rounded path, fill both gradient bands inside it, clear the
    ''' clip to stroke the outline, then draw the image and Text on top. nCalWidth2K9 is used as the
    ''' width and height of each corner arc's box, so corners are 20x20 arcs.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        'add in the radius for the circle so you can see the magic:        
        Dim nCalWidth2K9 As Single = 20.0

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        e.Graphics.TextRenderingHint = TextRenderingHint.AntiAlias

        e.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle())

        Dim rect As New Rectangle(0, 0, ClientRectangle.Width() - 1, ClientRectangle.Height() - 1)

        Dim rectF As New Rectangle(1, 1, ClientRectangle.Width, ClientRectangle.Height)
        Dim x As Single = ClientRectangle.Width - 1
        Dim y As Single = ClientRectangle.Height - 1
        Dim graphPathF As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath

        ' Four lines joined by quarter arcs trace the rounded outline, based on rectF, which
        ' starts at (1, 1).
        graphPathF.AddLine(rectF.X + nCalWidth2K9 / 2, rectF.Y, rectF.Width - nCalWidth2K9 / 2 - 1, rectF.Y)
        graphPathF.AddArc(rectF.Width - nCalWidth2K9 - 1, rectF.Y, nCalWidth2K9, nCalWidth2K9, 0, -90)
        graphPathF.AddLine(rectF.Width - 1, rectF.Y + nCalWidth2K9 / 2, rectF.Width - 1, rectF.Height - nCalWidth2K9 / 2)
        graphPathF.AddArc(rectF.Width - nCalWidth2K9 - 1, rectF.Height - nCalWidth2K9 - 1, nCalWidth2K9, nCalWidth2K9, 0, 90)
        graphPathF.AddLine(rectF.Width - nCalWidth2K9 / 2 - 1, rectF.Height - 1, rectF.X + nCalWidth2K9 / 2, rectF.Height - 1)
        graphPathF.AddArc(rectF.X, rectF.Height - nCalWidth2K9 - 1, nCalWidth2K9, nCalWidth2K9, 90, 90)
        graphPathF.AddLine(rectF.X, rectF.Height - nCalWidth2K9 / 2 - 1, rectF.X, rectF.Y + nCalWidth2K9 / 2)
        graphPathF.AddArc(rectF.X, rectF.Y, nCalWidth2K9, nCalWidth2K9, 180, 90)

        graphPathF.CloseFigure()

        ' Clipping to the path keeps the gradient fills out of the square corners.
        e.Graphics.SetClip(graphPathF)
        graphPathF.Dispose()
        Dim penShadow As Pen = System.Drawing.Pens.White

        Dim r As Rectangle
        Dim ctl As Rectangle = rect


        '##### Background ******************************************************
        Dim r1 As New Rectangle(ctl.Left + 1, ctl.Top + 1, ctl.Width - 1, ctl.Height - 1)

        ' r1 is rect moved in by one pixel at the top left: with rect 81x71, r1 is (1, 1, 80, 70),
        ' giving a top band 35 high from y 1 and a bottom band 36 high from y 36.
        Dim color1 As Color, color2 As Color, lgBrush As Drawing2D.LinearGradientBrush
        Dim lgr As New Rectangle(0, 0, 0, 0)

        ' Pressed reverses the shading: normally the top fades grey 136 to 100 and the bottom is
        ' near black; pressed, the top is near black and the bottom fades 100 to 136.
        If Me.MyPushButtonState = Pressed Then
            color1 = Color.FromArgb(255, 2, 2, 2)
            color2 = Color.FromArgb(255, 10, 10, 10)

            lgr = New Rectangle(r1.Left, r1.Top, r1.Width, Int((r1.Height / 2)))
        Else
            color1 = Color.FromArgb(255, 136, 136, 136)
            color2 = Color.FromArgb(255, 100, 100, 100)

            lgr = New Rectangle(r1.Left, r1.Top, r1.Width, Int((r1.Height / 2)))

        End If

        ' A LinearGradientBrush cannot be built from a rectangle with zero width or height, so
        ' tiny sizes are clamped to 1.
        If lgr.Width <= 0 Then lgr.Width = 1
        If lgr.Height <= 0 Then lgr.Height = 1
        lgBrush = New System.Drawing.Drawing2D.LinearGradientBrush(lgr, color1, color2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)

        e.Graphics.FillRectangle(lgBrush, lgr)
        lgBrush.Dispose()



        If Me.MyPushButtonState = Pressed Then
            color1 = Color.FromArgb(255, 100, 100, 100)
            color2 = Color.FromArgb(255, 136, 136, 136)

            lgr = New Rectangle(r1.Left, r1.Top + Int(r1.Height / 2), r1.Width, CInt(Int(r1.Height / 2) + 1))
        Else
            color1 = Color.FromArgb(255, 10, 10, 10)
            color2 = Color.FromArgb(255, 2, 2, 2)

            lgr = New Rectangle(r1.Left, r1.Top + Int(r1.Height / 2), r1.Width, CInt(Int(r1.Height / 2) + 1))
        End If

        If lgr.Width <= 0 Then lgr.Width = 1
        If lgr.Height <= 0 Then lgr.Height = 1
        lgBrush = New System.Drawing.Drawing2D.LinearGradientBrush(lgr, color1, color2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)

        e.Graphics.FillRectangle(lgBrush, lgr)
        lgBrush.Dispose()

        '######### LINEE *******************************************************

        Dim PenColor As Color = Color.White

        ' The outline is orange while Pressed or Hot and white otherwise.
        If Me.MyPushButtonState = Pressed OrElse Me.MyPushButtonState = Hot Then
            PenColor = Color.FromArgb(255, 248, 180, 48)
        End If


        ' With rect 81x71 this gives (0.6, 0.6, 80.2, 70.2); the right and bottom strokes use
        ' Width - 1 and Height - 1 as coordinates, landing near x 79.2 and y 69.2.
        Dim curve As RectangleF = rect
        curve.Inflate(-0.4, -0.4)
        curve.Offset(0.2, 0.2)

        ' Esterno pulsante
        e.Graphics.ResetClip()

        ' The clip is cleared first so the outline, which lies on the clip boundary, is not cut
        ' away.
        Dim borderPen As New Pen(PenColor)
        e.Graphics.DrawArc(borderPen, curve.X, curve.Y, nCalWidth2K9, nCalWidth2K9, 180, 90) ' SX Up
        e.Graphics.DrawArc(borderPen, curve.X, curve.Y, nCalWidth2K9, nCalWidth2K9, 180, 90) ' SX Up
        e.Graphics.DrawLine(borderPen, curve.X + nCalWidth2K9 / 2, curve.Y, curve.Width - nCalWidth2K9 / 2 - 1, curve.Y)              ' line Up
        e.Graphics.DrawArc(borderPen, curve.Width - nCalWidth2K9 - 1, curve.Y, nCalWidth2K9, nCalWidth2K9, 0, -90)                       ' DX Up

        e.Graphics.DrawLine(borderPen, curve.Width - 1, curve.Y + nCalWidth2K9 / 2, curve.Width - 1, curve.Height - nCalWidth2K9 / 2)

        e.Graphics.DrawArc(borderPen, curve.X, curve.Height - nCalWidth2K9 - 1, nCalWidth2K9, nCalWidth2K9, 90, 90)                       ' SX Bottom
        e.Graphics.DrawLine(borderPen, curve.X + nCalWidth2K9 / 2, curve.Height - 1, curve.Width - nCalWidth2K9 / 2 - 1, curve.Height - 1) ' line Bottom
        e.Graphics.DrawArc(borderPen, curve.Width - nCalWidth2K9 - 1, curve.Height - nCalWidth2K9 - 1, nCalWidth2K9, nCalWidth2K9, 0, 90) 'DX Bottom
        e.Graphics.DrawLine(borderPen, curve.X, curve.Y + nCalWidth2K9 / 2, curve.X, curve.Height - nCalWidth2K9 / 2 - 1)
        borderPen.Dispose()


        ' Images are fitted into rect keeping their aspect ratio, then shrunk by this 3-pixel
        ' inset, which also sets the gap from edges in aligned placements.
        Dim iImageInset As Object = 3

        If Not Me.Image Is Nothing Then
            With Me.Image

                Dim w As Single = Image.Width
                Dim h As Single = Image.Height

                ' With rect 81x71: a 100x50 image overflows only in width, giving 81x40.5 and then
                ' 78x37.5 after the inset; a 200x100 image overflows more in width (119 against
                ' 29), so width limits it too; a 100x100 image takes the smaller side, 71x71;
                ' images that fit just lose the inset.
                If Image.Width > rect.Width Or Image.Height > rect.Height Then
                    If Image.Width = Image.Height Then
                        If Image.Width > rect.Width And Image.Height > rect.Height Then
                            w = Math.Min(rect.Height, rect.Width)
                            h = w
                        ElseIf Image.Width > rect.Width And Image.Height <= rect.Height Then
                            w = rect.Width
                            h = w
                        ElseIf Image.Width <= rect.Width And Image.Height > rect.Height Then
                            h = rect.Height
                            w = h
                        End If
                    Else
                        If Image.Width > rect.Width And Image.Height > rect.Height Then
                            If (Image.Width - rect.Width) > (Image.Height - rect.Height) Then
                                w = rect.Width
                                h = (w * Image.Height) / Image.Width
                            Else
                                h = rect.Height
                                w = (h * Image.Width) / Image.Height
                            End If
                        ElseIf Image.Width > rect.Width And Image.Height <= rect.Height Then
                            w = rect.Width
                            h = (w * Image.Height) / Image.Width
                        ElseIf Image.Width <= rect.Width And Image.Height > rect.Height Then
                            h = rect.Height
                            w = (h * Image.Width) / Image.Height
                        End If
                    End If
                    h -= iImageInset
                    w -= iImageInset
                Else
                    h -= iImageInset
                    w -= iImageInset
                End If
                ' new rectangle
                Dim r2 As New Rectangle(0, 0, CInt(w), CInt(h))
                ' at 0,0
                Dim p As Object = New Point(CInt(((rect.Width - w) / 2) + 1), CInt((rect.Height - h) / 2))
                ' pick center and work up
                Select Case ImageAlign
                    ' Edge placements keep the 3-pixel gap from rect's sides; centred axes split
                    ' the spare space, so a 78x37.5 image in MiddleCenter starts at (2, 17) after
                    ' CInt rounding of 1.5 and 16.75.
                    Case ContentAlignment.BottomCenter
                        p = New Point(CInt(((rect.Width - w) / 2)), CInt((rect.Height - h) - iImageInset))
                    Case ContentAlignment.BottomLeft
                        p = New Point(CInt(iImageInset), CInt(rect.Height - h - iImageInset))
                    Case ContentAlignment.BottomRight
                        p = New Point(CInt((rect.Width - w) - iImageInset), CInt(rect.Height - h - iImageInset))
                    Case ContentAlignment.MiddleCenter
                        p = New Point(CInt(((rect.Width - w) / 2) + iImageInset), CInt(((rect.Height - h) / 2) + iImageInset))
                        p = New Point(CInt(((rect.Width - w) / 2)), CInt(((rect.Height - h) / 2)))
                    Case ContentAlignment.MiddleLeft
                        p = New Point(CInt(iImageInset), CInt((rect.Height - h) / 2))
                    Case ContentAlignment.MiddleRight
                        p = New Point(CInt((rect.Width - w) - iImageInset), CInt((rect.Height - h) / 2))
                    Case ContentAlignment.TopCenter
                        p = New Point(CInt(((rect.Width - w) / 2)), CInt(iImageInset))
                    Case ContentAlignment.TopLeft
                        p = New Point(CInt(iImageInset), CInt(iImageInset))
                    Case ContentAlignment.TopRight
                        p = New Point(CInt((rect.Width - w) - iImageInset), CInt(iImageInset))
                End Select

                ' p is declared Object, so its X and Y are read late-bound here.
                e.Graphics.DrawImage(Me.Image, CSng(p.x), CSng(p.y), w, h)

            End With
        End If

        '--- Testo

        r = rect
        ' Text uses the same 73x31 left-aligned, vertically centred area as the derived key's
        ' caption, drawn in the control's own Font and ForeColor.
        r.Inflate(-4, -20)

        Dim stringFormat As New StringFormat

        Dim brushText As New SolidBrush(clsT9State.ForeColorPrincipal)

        stringFormat.LineAlignment = StringAlignment.Center
        stringFormat.Alignment = StringAlignment.Near


        Dim foreBrush As New SolidBrush(Me.ForeColor)
        e.Graphics.DrawString(Me.Text, Me.Font, foreBrush, r, stringFormat)
        foreBrush.Dispose()
        brushText.Dispose()
        stringFormat.Dispose()


    End Sub
End Class
