' Nested controls and an item type for the article editing form. clsButtonSaveArticoloDouble
' paints a box button split in two: a main area with a two-tone gradient, a state-dependent
' border, a fitted image and a caption with mnemonic underline, and a right-hand strip of
' AlternateWidth pixels behind a vertical line, where cAlternateDesc is drawn rotated by nAngle at
' oPointText. When cAlternateDesc is blank it defers entirely to the base painting.
' clsButtonVariantiEdit lets the base button paint and then overlays two labels whose colours and
' weights swap with ModArticoloVariantiEdit, and setting that property invalidates the control so
' it repaints. clsItemPrint pairs a numeric id with a text returned by ToString, so a list control
' that shows items through ToString displays the text while the id stays attached to the item.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Imports ClassiInterfaccia
Imports ClassiInterfaccia.clsBoxButton
Imports libPrintDocuments

Imports CyreRix
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class frmEditArticolo
    Inherits frmBase

    Partial Public Class clsButtonSaveArticoloDouble
        Inherits clsBoxButton

        ''' <summary>
        ''' Sovrascrittura dell'evento OnPaint per modificare come vengono mostrati il testo e l'immagine
        ''' Possibilità di mostrare le immagini in un'area diversa dal testo
        ''' </summary>
        Protected Overrides Sub OnPaint(pevent As PaintEventArgs)

            ' A blank description, whitespace included, hands painting to clsBoxButton, so none of
            ' the split layout below is drawn.
            If cAlternateDesc.Trim = "" Then
                MyBase.OnPaint(pevent)
                Return
            End If

            pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            pevent.Graphics.CompositingQuality = CompositingQuality.HighQuality
            ' This fill covers the whole client area before any clip is set, so in RoundRect mode
            ' the corners outside the rounded outline stay black.
            pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle)

            ' One pixel is taken off width and height so that outlines drawn with this rectangle's
            ' Width and Height still land inside the control.
            Dim _clientRectangle As New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)

            ' Radius is the side of each corner arc's bounding square, so straight edges start
            ' Radius/2 in from each corner.
            Dim Radius As Single = Me.BorderRoundRect

            Select Case Me.BorderStyle

                Case DefBorderStyle.RoundRect

                    ' The path uses Width and Height as the right and bottom coordinates, not
                    ' X+Width, so for a 100x40 client area the outline runs from x=1 to 99 and
                    ' from y=1 to 39.
                    Dim ReferenceRectangle As New Rectangle(1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
                    Dim iWidth, iHeight As Single
                    iWidth = Me.ClientRectangle.Width - 1
                    iHeight = Me.ClientRectangle.Height - 1

                    ' GraphicsPath joins consecutive segments, so the four edges and four corner
                    ' arcs become one outline, and CloseFigure joins the last arc back to the
                    ' first line.
                    Dim myRoundedRect As GraphicsPath = New GraphicsPath()
                    myRoundedRect.AddLine(ReferenceRectangle.X + Radius / 2, ReferenceRectangle.Y, ReferenceRectangle.Width - Radius / 2 - 1, ReferenceRectangle.Y)
                    myRoundedRect.AddArc(ReferenceRectangle.Width - Radius - 1, ReferenceRectangle.Y, Radius, Radius, 0, -90)
                    myRoundedRect.AddLine(ReferenceRectangle.Width - 1, ReferenceRectangle.Y + Radius / 2, ReferenceRectangle.Width - 1, ReferenceRectangle.Height - Radius / 2)
                    myRoundedRect.AddArc(ReferenceRectangle.Width - Radius - 1, ReferenceRectangle.Height - Radius - 1, Radius, Radius, 0, 90)
                    myRoundedRect.AddLine(ReferenceRectangle.Width - Radius / 2 - 1, ReferenceRectangle.Height - 1, ReferenceRectangle.X + Radius / 2, ReferenceRectangle.Height - 1)
                    myRoundedRect.AddArc(ReferenceRectangle.X, ReferenceRectangle.Height - Radius - 1, Radius, Radius, 90, 90)
                    myRoundedRect.AddLine(ReferenceRectangle.X, ReferenceRectangle.Height - Radius / 2 - 1, ReferenceRectangle.X, ReferenceRectangle.Y + Radius / 2)
                    myRoundedRect.AddArc(ReferenceRectangle.X, ReferenceRectangle.Y, Radius, Radius, 180, 90)
                    myRoundedRect.CloseFigure()

                    ' The clip is never reset in this method, so the gradients, image and text
                    ' below are all cut to the rounded outline.
                    pevent.Graphics.SetClip(myRoundedRect)

                    ' From here on the layout works on the clip bounds grown by one pixel,
                    ' converted from floating point to an integer rectangle.
                    _clientRectangle = New Rectangle(pevent.Graphics.ClipBounds.X, pevent.Graphics.ClipBounds.Y, pevent.Graphics.ClipBounds.Width + 1, pevent.Graphics.ClipBounds.Height + 1)

                ' NoBorder and RectangBorder keep the unclipped rectangle computed above.
                Case DefBorderStyle.NoBorder

                Case DefBorderStyle.RectangBorder

            End Select

            Dim penWhite As Pen = Pens.White

            'Rettangolo interno in cui ciscrivere le colorazioni di sfondo
            Dim MyFillingRectangle As New Rectangle(_clientRectangle.Left + 1, _clientRectangle.Top + 1, _clientRectangle.Width - 1, _clientRectangle.Height - 1)

            Dim colGrad1Begin, colGrad1End As Color
            Dim LinearGrBru As LinearGradientBrush
            Dim rectGradient, rettSelFreeImageWork As Rectangle
            Dim colGrad2Begin, colGrad2End As Color
            ' lPressed is true for Style_1 or while the button is pressed, and it swaps which
            ' colour pair fills the top and bottom halves so the button looks inverted.
            Dim lPressed As Boolean = Me.VisualInternalStyle = DefVisualInternalStyle.Style_1 Or Me.MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed
            rectGradient = New Rectangle

            If Not lPressed Then

                colGrad1Begin = Color.FromArgb(255, 136, 136, 136)
                colGrad1End = Color.FromArgb(255, 100, 100, 100)

                ' Not pressed: the top half runs BackColorFillOneBegin to End, and the bottom half
                ' below runs BackColorFillTwoEnd to Begin, so the two halves mirror around the
                ' middle.
                colGrad1Begin = Me.BackColorFillOneBegin
                colGrad1End = Me.BackColorFillOneEnd

                'Sfondo
                rectGradient = New Rectangle(MyFillingRectangle.Left, MyFillingRectangle.Top, MyFillingRectangle.Width, Int(MyFillingRectangle.Height / 2))
            Else

                colGrad1Begin = Color.FromArgb(255, 2, 2, 2)
                colGrad1End = Color.FromArgb(255, 10, 10, 10)

                ' Pressed: the top half takes the FillTwo pair and the bottom half the FillOne
                ' pair reversed.
                colGrad1Begin = Me.BackColorFillTwoBegin
                colGrad1End = Me.BackColorFillTwoEnd

                rectGradient = New Rectangle(MyFillingRectangle.Left, MyFillingRectangle.Top, MyFillingRectangle.Width, Int(MyFillingRectangle.Height / 2))

            End If

            ' LinearGradientBrush rejects a rectangle with zero width or height, so a tiny button
            ' is clamped to one pixel rather than throwing during paint.
            If rectGradient.Width <= 0 Then rectGradient.Width = 1
            If rectGradient.Height <= 0 Then rectGradient.Height = 1
            ' Vertical mode runs the first colour at the top of the rectangle to the second at its
            ' bottom.
            LinearGrBru = New LinearGradientBrush(rectGradient, colGrad1Begin, colGrad1End, LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(LinearGrBru, rectGradient)
            LinearGrBru.Dispose()

            If Not lPressed Then

                colGrad2Begin = Color.FromArgb(255, 10, 10, 10)
                colGrad2End = Color.FromArgb(255, 2, 2, 2)

                colGrad2Begin = Me.BackColorFillTwoEnd
                colGrad2End = Me.BackColorFillTwoBegin

                ' The lower half starts Int(H/2) rows down and is one row taller, so with a
                ' filling height of 25 the top takes 12 rows and this one 13, covering all 25.
                rectGradient = New Rectangle(MyFillingRectangle.Left, MyFillingRectangle.Top + Int(MyFillingRectangle.Height / 2), MyFillingRectangle.Width, Int(MyFillingRectangle.Height / 2) + 1)
            Else

                colGrad2Begin = Color.FromArgb(255, 100, 100, 100)
                colGrad2End = Color.FromArgb(255, 136, 136, 136)

                colGrad2Begin = Me.BackColorFillOneEnd
                colGrad2End = Me.BackColorFillOneBegin

                rectGradient = New Rectangle(MyFillingRectangle.Left, MyFillingRectangle.Top + Int(MyFillingRectangle.Height / 2), MyFillingRectangle.Width, Int(MyFillingRectangle.Height / 2) + 1)


            End If

            If rectGradient.Width <= 0 Then rectGradient.Width = 1
            If rectGradient.Height <= 0 Then rectGradient.Height = 1
            LinearGrBru = New LinearGradientBrush(rectGradient, colGrad2Begin, colGrad2End, LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(LinearGrBru, rectGradient)
            LinearGrBru.Dispose()

            ' This black outline is drawn first so that the state-coloured border below lies on
            ' top of it.
            pevent.Graphics.DrawRectangle(Pens.Black, 0, 0, _clientRectangle.Width, _clientRectangle.Height)

            Dim _SelectedBorderColor As Color = New Color
            Dim penSelected As Pen
            ' Hot, pressed or last-pressed buttons get BorderColorSelected, and in that state even
            ' NoBorder receives a plain rectangle outline.
            If Me.MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Hot Or Me.LastPressed Or Me.MyPushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed Then
                _SelectedBorderColor = Me.BorderColorSelected
                penSelected = New Pen(_SelectedBorderColor)

                If Me.BorderStyle = clsBoxButton.DefBorderStyle.NoBorder Or Me.BorderStyle = clsBoxButton.DefBorderStyle.RectangBorder Then

                    pevent.Graphics.DrawRectangle(penSelected, _clientRectangle)

                ElseIf Me.BorderStyle = clsBoxButton.DefBorderStyle.RoundRect Then

                    ' The rounded border repeats the clip path's geometry segment by segment, but
                    ' on the clip-derived rectangle instead of ReferenceRectangle.
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.X, _clientRectangle.Y, Radius, Radius, 180, 90)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.X, _clientRectangle.Y, Radius, Radius, 180, 90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.X + Radius / 2, _clientRectangle.Y, _clientRectangle.Width - Radius / 2 - 1, _clientRectangle.Y)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.Width - Radius - 1, _clientRectangle.Y, Radius, Radius, 0, -90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.Width - 1, _clientRectangle.Y + Radius / 2, _clientRectangle.Width - 1, _clientRectangle.Height - Radius / 2)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.X, _clientRectangle.Height - Radius - 1, Radius, Radius, 90, 90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.X + Radius / 2, _clientRectangle.Height - 1, _clientRectangle.Width - Radius / 2 - 1, _clientRectangle.Height - 1)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.Width - Radius - 1, _clientRectangle.Height - Radius - 1, Radius, Radius, 0, 90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.X, _clientRectangle.Y + Radius / 2, _clientRectangle.X, _clientRectangle.Height - Radius / 2 - 1)

                End If

            Else

                ' Idle buttons use BorderColor, and NoBorder draws no outline at all in this
                ' branch.
                _SelectedBorderColor = Me.BorderColor
                penSelected = New Pen(_SelectedBorderColor)

                If Me.BorderStyle = clsBoxButton.DefBorderStyle.RectangBorder Then

                    pevent.Graphics.DrawRectangle(penSelected, _clientRectangle)

                ElseIf Me.BorderStyle = clsBoxButton.DefBorderStyle.RoundRect Then

                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.X, _clientRectangle.Y, Radius, Radius, 180, 90)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.X, _clientRectangle.Y, Radius, Radius, 180, 90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.X + Radius / 2, _clientRectangle.Y, _clientRectangle.Width - Radius / 2 - 1, _clientRectangle.Y)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.Width - Radius - 1, _clientRectangle.Y, Radius, Radius, 0, -90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.Width - 1, _clientRectangle.Y + Radius / 2, _clientRectangle.Width - 1, _clientRectangle.Height - Radius / 2)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.X, _clientRectangle.Height - Radius - 1, Radius, Radius, 90, 90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.X + Radius / 2, _clientRectangle.Height - 1, _clientRectangle.Width - Radius / 2 - 1, _clientRectangle.Height - 1)
                    pevent.Graphics.DrawArc(penSelected, _clientRectangle.Width - Radius - 1, _clientRectangle.Height - Radius - 1, Radius, Radius, 0, 90)
                    pevent.Graphics.DrawLine(penSelected, _clientRectangle.X, _clientRectangle.Y + Radius / 2, _clientRectangle.X, _clientRectangle.Height - Radius / 2 - 1)

                End If

            End If

            ' This 3 pixel value both shrinks the drawn image and insets image and text from the
            ' edges they are aligned to.
            Dim iHeightImageFit As Long = 3

            Dim myWidthAlternate As Single = Me.AlternateWidth
            ' Everything laid out below uses only this reduced main area; with a width of 120 and
            ' AlternateWidth 30 the main area is 90 wide and the strip starts at x=91.
            _clientRectangle.Width = _clientRectangle.Width - myWidthAlternate

            Dim AlternateRectangleImage As Rectangle = New Rectangle(_clientRectangle.Right + 1, _clientRectangle.Top, myWidthAlternate, _clientRectangle.Height)

            ' Without an image the fitting and positioning steps are skipped and only the text is
            ' placed.
            If Not (Me.Image Is Nothing) Then

                Dim myImmagine As Image = Me.Image
                ' When ScaleFactor differs from its default value, a blank bitmap of the scaled
                ' size is made so the fitting below works on scaled dimensions; only its size is
                ' used.
                If ScaleFactor <> Nothing Then myImmagine = New Bitmap(CInt(Me.Image.Width * ScaleFactor.Width), CInt(Me.Image.Height * ScaleFactor.Height), pevent.Graphics)

                ' ISDW and ISDH start at the image's own size and end as the size it is drawn at.
                Dim ISDW, ISDH As Single
                ISDW = myImmagine.Width
                ISDH = myImmagine.Height

                Dim rectCentrata As Rectangle

                ' Oversized images are scaled to keep their aspect ratio, and the side that
                ' overflows by the larger factor decides. A 64x48 image in a 40x30 area is 1.6
                ' times too big both ways, so it becomes 30 high and 30*64/48 = 40 wide.
                If myImmagine.Width > _clientRectangle.Width Or myImmagine.Height > _clientRectangle.Height Then

                    ' Square images stay square: when both sides overflow they take the smaller
                    ' side of the area, so 48x48 in a 40x30 area becomes 30x30, and otherwise they
                    ' take the overflowing side.
                    If myImmagine.Width = myImmagine.Height Then

                        If myImmagine.Width > _clientRectangle.Width And myImmagine.Height > _clientRectangle.Height Then

                            ISDW = Math.Min(_clientRectangle.Height, _clientRectangle.Width)
                            ISDH = ISDW

                        ElseIf myImmagine.Width > _clientRectangle.Width And myImmagine.Height <= _clientRectangle.Height Then

                            ISDW = _clientRectangle.Width
                            ISDH = ISDW

                        ElseIf myImmagine.Width <= _clientRectangle.Width And myImmagine.Height > _clientRectangle.Height Then

                            ISDH = _clientRectangle.Height
                            ISDW = ISDH

                        End If

                    Else

                        If myImmagine.Width > _clientRectangle.Width And myImmagine.Height > _clientRectangle.Height Then

                            If myImmagine.Width / _clientRectangle.Width > myImmagine.Height / _clientRectangle.Height Then

                                ISDW = _clientRectangle.Width
                                ISDH = ISDW * myImmagine.Height / myImmagine.Width

                            Else

                                ISDH = _clientRectangle.Height
                                ISDW = ISDH * myImmagine.Width / myImmagine.Height

                            End If

                        ElseIf myImmagine.Width > _clientRectangle.Width And myImmagine.Height <= _clientRectangle.Height Then

                            ' Only the width overflows, so the width is matched and the height
                            ' scaled by the same factor: 80x20 in a 40x30 area becomes 40x10.
                            ISDW = _clientRectangle.Width
                            ISDH = ISDW * myImmagine.Height / myImmagine.Width

                        ElseIf myImmagine.Width <= _clientRectangle.Width And myImmagine.Height > _clientRectangle.Height Then

                            ' Only the height overflows, so the height is matched and the width
                            ' scaled to keep the ratio.
                            ISDH = _clientRectangle.Height
                            ISDW = ISDH * myImmagine.Width / myImmagine.Height

                        End If

                    End If

                    ' After fitting, 3 pixels come off each side, so the image never touches the
                    ' area's edges.
                    ISDH -= iHeightImageFit
                    ISDW -= iHeightImageFit

                Else

                    ' Images that already fit also lose 3 pixels per side, so a 16x16 icon is
                    ' drawn at 13x13.
                    ISDH -= iHeightImageFit
                    ISDW -= iHeightImageFit

                End If

                rectCentrata = New Rectangle(0, 0, ISDW, ISDH)

                Dim p1 = New Point((_clientRectangle.Width - ISDW) / 2 + 1, (_clientRectangle.Height - ISDH) / 2)

                Select Case Me.ImageAlign

                    ' Every alignment positions within the main area only, with a 3 pixel margin
                    ' from each edge it touches; MiddleRight in a 90 wide area with a 13 wide
                    ' image puts x at 90-13-3 = 74.
                    Case ContentAlignment.BottomCenter : p1 = New Point((_clientRectangle.Width - ISDW) / 2, _clientRectangle.Height - ISDH - iHeightImageFit)
                    Case ContentAlignment.BottomLeft : p1 = New Point(iHeightImageFit, _clientRectangle.Height - ISDH - iHeightImageFit)
                    Case ContentAlignment.BottomRight : p1 = New Point(_clientRectangle.Width - ISDW - iHeightImageFit, _clientRectangle.Height - ISDH - iHeightImageFit)
                    Case ContentAlignment.MiddleCenter : p1 = New Point((_clientRectangle.Width - ISDW) / 2 + iHeightImageFit, (_clientRectangle.Height - ISDH) / 2 + iHeightImageFit)
                        p1 = New Point((_clientRectangle.Width - ISDW) / 2, (_clientRectangle.Height - ISDH) / 2)
                    Case ContentAlignment.MiddleLeft : p1 = New Point(iHeightImageFit, (_clientRectangle.Height - ISDH) / 2)
                    Case ContentAlignment.MiddleRight : p1 = New Point(_clientRectangle.Width - ISDW - iHeightImageFit, (_clientRectangle.Height - ISDH) / 2)
                    Case ContentAlignment.TopCenter : p1 = New Point((_clientRectangle.Width - ISDW) / 2, iHeightImageFit)
                    Case ContentAlignment.TopLeft : p1 = New Point(iHeightImageFit, iHeightImageFit)
                    Case ContentAlignment.TopRight : p1 = New Point(_clientRectangle.Width - ISDW - iHeightImageFit, iHeightImageFit)

                End Select

                ' The temporary bitmap is released once its size has been read, and the control's
                ' own Image is stretched to the fitted size.
                If myImmagine IsNot Me.Image Then myImmagine.Dispose()

                pevent.Graphics.DrawImage(Me.Image, p1.X, p1.Y, ISDW, ISDH)

            End If

            ' The grown filling rectangle is used only for the text's starting position below.
            MyFillingRectangle.Inflate(2, 2)

            Dim t As String = Me.Text
            Dim strLeft As String = ""
            Dim strFirstNoMnemonic As String = ""
            Dim strRight As String = ""
            Dim intPosMnemonic As Integer = 0

            ' _FontToDraw starts as the control's font and is replaced only by a scaled copy,
            ' which is disposed at the end.
            Dim _FontToDraw As Font = Me.Font

            ' Only the first "&" marks the mnemonic. strLeft holds the text before it without
            ' ampersands, and the character after it is drawn again, underlined and in the
            ' caption's colour, over the plain text. For "Sal&va", strLeft is "Sal" and "v" is
            ' drawn at p.X plus the measured width of "Sal".
            If Me.UseMnemonic AndAlso Me.Text.Contains("&") Then

                strFirstNoMnemonic = ""
                intPosMnemonic = Me.Text.IndexOf("&")

                ' An ampersand in last position leaves no character to underline, so
                ' strFirstNoMnemonic stays empty and only the ampersand removal happens.
                If intPosMnemonic < Me.Text.Length - 1 Then
                    ' strLeft is set only when the ampersand is not first, with any later
                    ' ampersands in that prefix removed.
                    If intPosMnemonic > 0 Then strLeft = Me.Text.Substring(0, intPosMnemonic).Replace("&", "")
                    strFirstNoMnemonic = Me.Text.Substring(intPosMnemonic + 1, 1)
                    intPosMnemonic = intPosMnemonic - 1
                End If

                ' The displayed text loses every ampersand, not just the mnemonic marker.
                t = Me.Text.Replace("&", "")

            End If

            ' The font is scaled by the horizontal factor only, so a 9 point font with a factor of
            ' 1.25 becomes 11.25 point; an equal size keeps the original font object.
            If Me.ScaleFactor <> Nothing Then

                Dim FontSize As Single = _FontToDraw.Size
                Dim ContextFontSize As Single = FontSize * Me.ScaleFactor.Width
                If Not ContextFontSize = FontSize Then
                    _FontToDraw = New Font(_FontToDraw.FontFamily, ContextFontSize, _FontToDraw.Style)
                End If

            End If

            Dim sz As Size = TextRenderer.MeasureText(t, _FontToDraw)
            Dim myDiffEL As Double = TextRenderer.MeasureText("0", _FontToDraw).Width / 3
            ' A third of the measured width of "0" is subtracted from the text width, so for a
            ' font where "0" measures 9 pixels the text counts as 3 pixels narrower.
            sz.Width = sz.Width - myDiffEL

            ' Only with AutoEllipsis is overlong text trimmed; otherwise it is kept whole and
            ' positioned from its full width.
            If sz.Width > _clientRectangle.Width Then

                If Me.AutoEllipsis Then

                    'Disegno Testo button
                    While (sz.Width > _clientRectangle.Width) AndAlso t.Length > 0
                        t = t.Substring(0, t.Length - 1)
                        sz = TextRenderer.MeasureText(t & "...", _FontToDraw)
                    End While

                    t &= "..."

                End If

            End If

            Dim p As New Point((MyFillingRectangle.Width - sz.Width) / 2 + 2, (MyFillingRectangle.Height - sz.Height) / 2 - 1)

            ' Text alignments use the same main area and 3 pixel margin as the image; Point takes
            ' integers, so with a 90 wide area and a 50 wide, 15 high text in a 30 high area,
            ' MiddleCenter gives x = 21 and y = 7.5, rounded to 8.
            Select Case Me.TextAlign

                Case ContentAlignment.BottomCenter : p = New Point((_clientRectangle.Width - sz.Width) / 2, _clientRectangle.Height - sz.Height - iHeightImageFit)
                Case ContentAlignment.BottomLeft : p = New Point(iHeightImageFit, _clientRectangle.Height - sz.Height - iHeightImageFit)
                Case ContentAlignment.BottomRight : p = New Point(_clientRectangle.Width - sz.Width - iHeightImageFit, _clientRectangle.Height - sz.Height - iHeightImageFit)
                Case ContentAlignment.MiddleCenter : p = New Point((_clientRectangle.Width - sz.Width) / 2 + 1, (_clientRectangle.Height - sz.Height) / 2)
                Case ContentAlignment.MiddleLeft : p = New Point(iHeightImageFit, (_clientRectangle.Height - sz.Height) / 2)
                Case ContentAlignment.MiddleRight : p = New Point(_clientRectangle.Width - sz.Width - iHeightImageFit, (_clientRectangle.Height - sz.Height) / 2)
                Case ContentAlignment.TopCenter : p = New Point((_clientRectangle.Width - sz.Width) / 2, iHeightImageFit)
                Case ContentAlignment.TopLeft : p = New Point(iHeightImageFit, iHeightImageFit)
                Case ContentAlignment.TopRight : p = New Point(_clientRectangle.Width - sz.Width - iHeightImageFit, iHeightImageFit)

            End Select

            ' Brush and pen share the enabled or disabled text colour; the pen is used for the
            ' separator line before the strip.
            Dim brushText As New SolidBrush(If(Me.Enabled, Me.ForeColorEnabled, Me.ForeColorDisable))
            Dim penText As New Pen(brushText.Color)

            If Me.Enabled Then

                ' The full caption is drawn first and the mnemonic character is then drawn over it
                ' at the same spot.
                pevent.Graphics.DrawString(t, _FontToDraw, brushText, p)

                If strFirstNoMnemonic.Trim <> "" Then

                    Dim _FontMnemonicArea As Font = _FontToDraw

                    ' The mnemonic font flips underline relative to the caption font and keeps
                    ' bold, so an underlined caption shows its mnemonic without underline; italic
                    ' and strikeout are not carried over.
                    If _FontMnemonicArea.Underline Then
                        If _FontMnemonicArea.Bold Then
                            _FontMnemonicArea = New Font(_FontMnemonicArea, FontStyle.Bold)
                        Else
                            _FontMnemonicArea = New Font(_FontMnemonicArea, FontStyle.Regular)
                        End If
                    Else
                        If _FontMnemonicArea.Bold Then
                            _FontMnemonicArea = New Font(_FontMnemonicArea, FontStyle.Bold Or FontStyle.Underline)
                        Else
                            _FontMnemonicArea = New Font(_FontMnemonicArea, FontStyle.Underline)
                        End If
                    End If

                    ' A mnemonic in first position sits at the text origin; otherwise it is
                    ' shifted right by the truncated GDI+ width of the text before it.
                    If strLeft = "" Then

                        pevent.Graphics.DrawString(strFirstNoMnemonic, _FontMnemonicArea, brushText, p)

                    Else

                        Dim dPosX = pevent.Graphics.MeasureString(strLeft, _FontMnemonicArea)
                        Dim s1 = CInt(Math.Truncate(dPosX.Width))

                        pevent.Graphics.DrawString(strFirstNoMnemonic, _FontMnemonicArea, brushText, New Point(p.X + s1, p.Y))

                    End If

                    ' _FontMnemonicArea is always a new Font by this point, so disposing it never
                    ' touches the control's font.
                    _FontMnemonicArea.Dispose()

                End If

            Else

                ' Disabled buttons show the caption without any mnemonic underline.
                pevent.Graphics.DrawString(t, _FontToDraw, brushText, p)

            End If

            If Me.Enabled Then

                ' The separator runs the full height of the strip at its left edge, in the text
                ' colour.
                pevent.Graphics.DrawLine(penText, AlternateRectangleImage.X, AlternateRectangleImage.Y, AlternateRectangleImage.X, AlternateRectangleImage.Bottom)

                ' When lMouseAnternateArea is set, a frame is drawn inside the strip with the same
                ' pen and state colour as the main border; a strip at 91,0 of 30x40 becomes 92,1
                ' of 26x37.
                If Me.lMouseAnternateArea Then
                    AlternateRectangleImage.X = AlternateRectangleImage.X + 1
                    AlternateRectangleImage.Y = AlternateRectangleImage.Y + 1
                    AlternateRectangleImage.Width = AlternateRectangleImage.Width - 4
                    AlternateRectangleImage.Height = AlternateRectangleImage.Height - 3
                    If Me.BorderStyle = clsBoxButton.DefBorderStyle.RectangBorder Then

                        pevent.Graphics.DrawRectangle(penSelected, AlternateRectangleImage)

                    ElseIf Me.BorderStyle = clsBoxButton.DefBorderStyle.RoundRect Then

                        ' Only the right-hand corners are rounded, and the left side is a straight
                        ' line along the separator; NoBorder draws no frame here.
                        pevent.Graphics.DrawLine(penSelected, AlternateRectangleImage.X, AlternateRectangleImage.Y, AlternateRectangleImage.Right - Radius / 2 - 1, AlternateRectangleImage.Y)
                        pevent.Graphics.DrawArc(penSelected, AlternateRectangleImage.Right - Radius - 1, AlternateRectangleImage.Y, Radius, Radius, 0, -90)
                        pevent.Graphics.DrawLine(penSelected, AlternateRectangleImage.Right - 1, AlternateRectangleImage.Y + Radius / 2, AlternateRectangleImage.Right - 1, AlternateRectangleImage.Bottom - Radius / 2)
                        pevent.Graphics.DrawLine(penSelected, AlternateRectangleImage.X, AlternateRectangleImage.Bottom - 1, AlternateRectangleImage.Right - Radius / 2 - 1, AlternateRectangleImage.Bottom - 1)
                        pevent.Graphics.DrawArc(penSelected, AlternateRectangleImage.Right - Radius - 1, AlternateRectangleImage.Bottom - Radius - 1, Radius, Radius, 0, 90)
                        pevent.Graphics.DrawLine(penSelected, AlternateRectangleImage.X, AlternateRectangleImage.Y, AlternateRectangleImage.X, AlternateRectangleImage.Bottom)

                    End If

                End If

            Else

                pevent.Graphics.DrawLine(penText, AlternateRectangleImage.X, AlternateRectangleImage.Y, AlternateRectangleImage.X, AlternateRectangleImage.Bottom)

            End If

            ' The rotation turns by nAngle degrees about the control's top-left corner and is
            ' applied last, so it affects only the description, and oPointText is read in the
            ' rotated coordinates.
            pevent.Graphics.RotateTransform(Me.nAngle)

            If Me.Enabled Then
                pevent.Graphics.DrawString(cAlternateDesc, _FontToDraw, brushText, oPointText)
            Else
                pevent.Graphics.DrawString(cAlternateDesc, _FontToDraw, brushText, oPointText)
            End If

            ' penSelected was created in one of the two border branches, so it always exists here;
            ' the scaled font is disposed only when it is not the control's own font.
            brushText.Dispose()
            penText.Dispose()
            penSelected.Dispose()
            If _FontToDraw IsNot Me.Font Then _FontToDraw.Dispose()

        End Sub

    End Class

    ''' <summary>
    ''' A box button that overlays two small labels, "Categoria" bottom-left and "Articolo"
    ''' bottom-right, on top of the base painting.
    ''' </summary>
    Public Class clsButtonVariantiEdit
        Inherits clsBoxButton

        ''' <summary>
        ''' Chooses which of the two labels is emphasised; it starts False and is changed through
        ''' ModArticoloVariantiEdit.
        ''' </summary>
        Private nModArticoloVariantiEdit As Boolean

        Sub New()
            MyBase.New()
            nModArticoloVariantiEdit = False
        End Sub

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)

            ' The base button paints first, so the labels lie on top of its background, border and
            ' text.
            MyBase.OnPaint(e)

            ' Any exception while drawing the labels is swallowed, leaving just the base button
            ' for that paint.
            Try

                Dim myFillColorCategoria, myFillColorArticolo As Color
                Dim myText, myTextCat As String

                myFillColorCategoria = Color.Transparent
                myFillColorArticolo = Color.Transparent

                ' myText holds "Categoria" and myTextCat holds "Articolo"; myText is drawn on the
                ' left and myTextCat on the right.
                myText = "Categoria"
                myTextCat = "Articolo"

                Dim FontNormal, FontBold As Font

                ' In both states the bold label is Gold and the other is DarkOrange: True
                ' emphasises "Articolo", False emphasises "Categoria"; fonts are a fixed 8 point
                ' in the control's font family.
                If nModArticoloVariantiEdit Then
                    myFillColorCategoria = Color.DarkOrange
                    myFillColorArticolo = Color.Gold
                    FontNormal = New Font(Me.Font.FontFamily, 8, FontStyle.Regular)
                    FontBold = New Font(Me.Font.FontFamily, 8, FontStyle.Bold)
                Else
                    myFillColorArticolo = Color.DarkOrange
                    myFillColorCategoria = Color.Gold
                    FontNormal = New Font(Me.Font.FontFamily, 8, FontStyle.Bold)
                    FontBold = New Font(Me.Font.FontFamily, 8, FontStyle.Regular)
                End If

                Dim sf As New StringFormat
                sf.Alignment = StringAlignment.Near
                ' Near and Far place the first label at the bottom-left of the rectangle.
                sf.LineAlignment = StringAlignment.Far

                Dim myRect As Rectangle = Me.ClientRectangle
                ' Shrinking by 4 and then shifting by 2 leaves a 6 pixel margin on the left and
                ' top and 2 on the right and bottom: a 100x40 control gives a rectangle from 6,6
                ' sized 92x32.
                myRect.Inflate(-4, -4)
                myRect.Offset(2, 2)

                Using brCategoria As New SolidBrush(myFillColorCategoria)
                    e.Graphics.DrawString(myText, FontNormal, brCategoria, myRect, sf)
                End Using

                ' Far and Far put the second label in the bottom-right corner of the same
                ' rectangle.
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far

                Using brArticolo As New SolidBrush(myFillColorArticolo)
                    e.Graphics.DrawString(myTextCat, FontBold, brArticolo, myRect, sf)
                End Using

                ' These are released only when drawing got this far without an exception.
                FontNormal.Dispose()
                FontBold.Dispose()
                sf.Dispose()

            Catch ex As Exception

            End Try

        End Sub

        Property ModArticoloVariantiEdit As Boolean
            Get
                Return nModArticoloVariantiEdit
            End Get
            Set(value As Boolean)
                nModArticoloVariantiEdit = value
                Me.Invalidate()
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Pairs a print id with its description for display in lists.
    ''' </summary>
    Private Class clsItemPrint
        ''' <summary>
        ''' Numeric id of the entry, 0 until set by the constructor.
        ''' </summary>
        Public IdPrint As Long = 0
        Public Text As String = ""

        ''' <summary>
        ''' Descr becomes Text, the value shown for this item.
        ''' </summary>
        Public Sub New(IdPrint As Long, Descr As String)
            Me.IdPrint = IdPrint
            Me.Text = Descr
        End Sub

        ''' <summary>
        ''' Returning only Text means any control listing items through ToString shows the
        ''' description and never the id.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Text
        End Function

    End Class

End Class
