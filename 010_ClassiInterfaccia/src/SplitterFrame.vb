''' <summary>
''' Draws a docked splitter bar in one of several styles chosen by DrawType, with an optional
''' caption from TextSplitter. Every style first fills the bar with a white-to-transparent gradient
''' that runs across the bar's thickness. Points then adds a row of embossed grip dots around the
''' centre, and ArrowRight or ArrovLeft add a triangle. Only Left- or Right-docked bars get the
''' caption, drawn rotated. Changing either property invalidates the control, and ResizeRedraw keeps
''' the centred decorations in place as the bar is resized.
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1063:ImplementIDisposableCorrectly")> _
<System.Diagnostics.DebuggerStepThrough()> _
Public Class SplitterFrame
    Inherits Splitter

    Public Enum TypeDrawSplitterDef
        None
        Points
        ''' <summary>
        ''' The arrow styles get their triangle only when the bar is docked Left or Right. ArrowTop
        ''' and ArrotBottom have no branch of their own, so they paint just the gradient.
        ''' </summary>
        ArrovLeft
        ArrowRight
        ArrowTop
        ArrotBottom
        ' Names used by the screens of the suite: aliases of the styles above, or drawn as the
        ' plain gradient like every value without its own face.
        Others
        Etch
        VerticalSolid
        OnlyButtonText
        Gradient
        Draw3D
        SimpleLine
        GradientH
        Simple
        ColorSplitted
        AllTriangleText
        TextAndTriangelButton
        Line
        LineWithText
        ''' <summary>
        ''' Each alias shares its target's value, so Select Case cannot tell them apart. DrawGrip
        ''' and DrawGripAndLine paint exactly as Points, and Freccia paints exactly as ArrowRight.
        ''' </summary>
        DrawNone = None
        DrawGrip = Points
        DrawGripAndLine = Points
        Freccia = ArrowRight
    End Enum

    ''' <summary>
    ''' Caption for vertical bars; the empty default, or text of only blanks, draws nothing.
    ''' </summary>
    Private cTextSplitter As String = ""
    Private nTypeDraw As TypeDrawSplitterDef = TypeDrawSplitterDef.Points


    Public Sub New()

        MyBase.New()
        ' Grip dots and arrows are placed from the control's centre, so a resize must repaint the
        ' whole surface, not just the newly exposed strip.
        Me.ResizeRedraw = True

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try

            Dim oSizeF As SizeF = Me.Size

            Dim oRectall As New RectangleF(New PointF(0, 0), oSizeF)

            Dim oc1 As Color = Color.White
            ' The same colour with alpha 0, so the gradient fades from opaque white into whatever
            ' lies behind the splitter.
            Dim oc2 As Color = Color.FromArgb(0, oc1.R, oc1.G, oc1.B)
            Dim oBrushG As New Drawing2D.LinearGradientBrush(oRectall, oc1, oc2, Drawing2D.LinearGradientMode.Vertical)
            Dim oBrushG1 As New Drawing2D.LinearGradientBrush(oRectall, oc1, oc2, Drawing2D.LinearGradientMode.Horizontal)

            ' Grip dots are 2 px squares. Subtracting half a side centres them: a bar 6 px wide
            ' gives nMidWidth = 6/2 - 1 = 2.
            Dim nRectSide As Integer = 2
            Dim nMidWidth As Single = Me.Width / 2 - nRectSide / 2
            Dim nMidHeigth As Single = Me.Height / 2 - nRectSide / 2
            ' When the control is disabled, the dark part of dots and arrows drops to alpha 100
            ' and looks greyed.
            Dim oAnchorDark As New SolidBrush(Color.FromArgb(CInt(IIf(Me.Enabled, 255, 100)), 40, 50, 71))
            Dim oAnchorLight As New SolidBrush(Color.FromArgb(255, 249, 249, 251))
            Dim oAnchorDark2 As New SolidBrush(Color.FromArgb(255, 97, 116, 152))

            ' Nine positions 5 px apart, from 20 px before the centre to 20 px after it, give a 40
            ' px row of grip dots along the bar's length.
            Dim oAnchorHLeft() As Single = {nMidWidth - 20, nMidWidth - 15, nMidWidth - 10, nMidWidth - 5, nMidWidth, nMidWidth + 5, nMidWidth + 10, nMidWidth + 15, nMidWidth + 20}
            Dim oAnchorHTop() As Single = {nMidHeigth - 20, nMidHeigth - 15, nMidHeigth - 10, nMidHeigth - 5, nMidHeigth, nMidHeigth + 5, nMidHeigth + 10, nMidHeigth + 15, nMidHeigth + 20}
            Dim nCurrent As Single = 0

            MyBase.OnPaint(e)

            Select Case nTypeDraw
                Case TypeDrawSplitterDef.Points
                    ' Bars docked Top or Bottom lay dots horizontally. With any other docking,
                    ' such as Fill or None, only the base painting shows.
                    If Me.Dock = DockStyle.Bottom Or Me.Dock = DockStyle.Top Then
                        e.Graphics.FillRectangle(oBrushG, oRectall)
                        For Each nCurrent In oAnchorHLeft
                            ' The light square sits 1 px down-right of the dark one, and a 1 px
                            ' dot of the second dark tone covers its corner, giving a raised look.
                            e.Graphics.FillRectangles(oAnchorLight, New RectangleF() {New RectangleF(nCurrent + 1, nMidHeigth, nRectSide, nRectSide)})
                            e.Graphics.FillRectangles(oAnchorDark, New RectangleF() {New RectangleF(nCurrent, nMidHeigth - 1, nRectSide, nRectSide)})
                            e.Graphics.FillRectangles(oAnchorDark2, New RectangleF() {New RectangleF(nCurrent + 1, nMidHeigth, nRectSide / 2, nRectSide / 2)})
                        Next
                        ' The rectangle starts at -1 and is 1 px wider than the client area, so
                        ' its left and right edges fall outside. Only the top and bottom lines
                        ' show.
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(-1, 0, Me.ClientRectangle.Width + 1, Me.ClientRectangle.Height - 1))
                    ElseIf Me.Dock = DockStyle.Left Or Me.Dock = DockStyle.Right Then
                        e.Graphics.FillRectangle(oBrushG1, oRectall)
                        For Each nCurrent In oAnchorHTop
                            e.Graphics.FillRectangles(oAnchorLight, New RectangleF() {New RectangleF(nMidWidth, nCurrent + 1, nRectSide, nRectSide)})
                            e.Graphics.FillRectangles(oAnchorDark, New RectangleF() {New RectangleF(nMidWidth - 1, nCurrent, nRectSide, nRectSide)})
                            e.Graphics.FillRectangles(oAnchorDark2, New RectangleF() {New RectangleF(nMidWidth, nCurrent + 1, nRectSide / 2, nRectSide / 2)})
                        Next
                        ' Mirror of the horizontal case: the top and bottom edges are pushed
                        ' outside, leaving lines only on the long left and right sides.
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, -1, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height + 1))

                        If TextSplitter.Trim <> "" Then

                            ' The parent's font is used. With no parent this throws, and the catch
                            ' below takes over.
                            Dim oFont As Font = Me.Parent.Font
                            Dim oSize As Size = System.Windows.Forms.TextRenderer.MeasureText(TextSplitter, oFont)
                            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                            ' After a 270° rotation a point (x, y) lands at device (y, -x). The
                            ' negative x therefore places the text Padding.Vertical + 5 px below
                            ' the top, reading bottom to top. The y centres it across the bar:
                            ' width 20 and text height 13 give (20-13)/2 - 1 = 2.5.
                            e.Graphics.RotateTransform(270)
                            e.Graphics.DrawString(TextSplitter, oFont, Brushes.Black, -1 * oSize.Width - Padding.Vertical - 5, (Me.Width - oSize.Height) / 2 - 1)
                        End If

                    End If

                Case TypeDrawSplitterDef.None

                Case Else
                    If Me.Dock = DockStyle.Bottom Or Me.Dock = DockStyle.Top Then
                        e.Graphics.FillRectangle(oBrushG, oRectall)

                    ElseIf Me.Dock = DockStyle.Left Or Me.Dock = DockStyle.Right Then
                        e.Graphics.FillRectangle(oBrushG1, oRectall)
                        If nTypeDraw = TypeDrawSplitterDef.ArrowRight Then
                            Dim oP As Point() = New Point(2) {}

                            ' Tip on the right: the triangle is 10 px wide and 20 px tall, centred
                            ' on the bar.
                            oP(0) = New Point(CInt(nMidWidth - 5), CInt(nMidHeigth - 10))
                            oP(1) = New Point(CInt(nMidWidth + 5), CInt(nMidHeigth))
                            oP(2) = New Point(CInt(nMidWidth - 5), CInt(nMidHeigth + 10))
                            e.Graphics.FillPolygon(oAnchorDark, oP)

                        ElseIf nTypeDraw = TypeDrawSplitterDef.ArrovLeft Then
                            Dim oP As Point() = New Point(2) {}

                            ' Mirror of the ArrowRight triangle, with the tip on the left.
                            oP(0) = New Point(CInt(nMidWidth - 5), CInt(nMidHeigth))
                            oP(1) = New Point(CInt(nMidWidth + 5), CInt(nMidHeigth - 10))
                            oP(2) = New Point(CInt(nMidWidth + 5), CInt(nMidHeigth + 10))
                            e.Graphics.FillPolygon(oAnchorDark, oP)

                        End If

                        If TextSplitter.Trim <> "" Then

                            Dim oFont As Font = Me.Parent.Font
                            Dim oSize As Size = System.Windows.Forms.TextRenderer.MeasureText(TextSplitter, oFont)
                            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                            e.Graphics.RotateTransform(270)
                            e.Graphics.DrawString(TextSplitter, oFont, Brushes.Black, -1 * oSize.Width - Padding.Vertical - 5, (Me.Width - oSize.Height) / 2 - 1)
                        End If
                    End If

            End Select
            ' This runs after the style drawing, so its output lies on top. When a caption was
            ' drawn, the Graphics it receives still carries the 270° rotation.
            clsCulturMessages.DrawTranslateDebug(e.Graphics, Me.Text, False)
            oBrushG.Dispose()
            oBrushG1.Dispose()
            oAnchorDark.Dispose()
            oAnchorLight.Dispose()
            oAnchorDark2.Dispose()

        Catch ex As Exception
            ' Any exception while painting sends the event to the base painting instead of letting
            ' it escape.
            MyBase.OnPaint(e)

        End Try

    End Sub


    Public Property DrawType() As TypeDrawSplitterDef
        Get
            Return nTypeDraw
        End Get
        Set(ByVal value As TypeDrawSplitterDef)
            nTypeDraw = value
            ' Invalidate makes the new style show without waiting for an outside repaint.
            Me.Invalidate()
        End Set
    End Property


    Public Property TextSplitter() As String
        Get
            Return cTextSplitter
        End Get
        Set(ByVal value As String)
            cTextSplitter = value
            Me.Invalidate()
        End Set
    End Property

End Class
