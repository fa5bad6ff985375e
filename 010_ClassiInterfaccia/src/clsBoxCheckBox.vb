' Draws a Button as a two-tone toggle tile with a check glyph, an optional image and its text, all
' painted by hand in OnPaint. Checked is the single switch. Its setter picks a CheckBoxState,
' queues a repaint and raises CheckedChanged. The class's own handler for that event then refines
' the state using the hover flag kept by the mouse overrides. Every appearance property stores its
' value and calls Invalidate, so OnPaint only reads fields. It paints the background halves,
' highlight and border, image, glyph and its shade, then the text, each layer over the previous
' one.
Imports System.Diagnostics
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles

''' <summary>
''' When stepping in the debugger, this class's members are passed over rather than entered.
''' </summary>
<DebuggerStepThrough()> Public Class clsBoxCheckBox
    Inherits Button


    ''' <summary>
    ''' Only feeds CheckBoxRenderer.GetGlyphSize in OnPaint. The Checked setter sets it, and the
    ''' CheckedChanged handler may then replace it with a Pressed variant while the pointer is over
    ''' the control.
    ''' </summary>
    Private nCheckboxState As CheckBoxState = CheckBoxState.UncheckedNormal
    ''' <summary>
    ''' Becomes true on any mouse move over the control and false when the pointer leaves. OnPaint
    ''' reads it for the highlight frame, and the CheckedChanged handler reads it for the pressed
    ''' state.
    ''' </summary>
    Private lMouseEnter As Boolean = False
    Private lChecked As Boolean = False
    ''' <summary>
    ''' Places the check glyph; OnPaint keeps it 4 pixels from the chosen edges, and an alignment
    ''' outside the listed cases centres it.
    ''' </summary>
    Private oCheckAlign As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter

    ''' <summary>
    ''' Only the Rectangle value draws a frame in OnPaint; any other value leaves the control
    ''' without one.
    ''' </summary>
    Private nBorderType As clsBoxButton.DefBorderStyle = clsBoxButton.DefBorderStyle.None
    Private oBorderColor As Color = Color.DimGray
    ''' <summary>
    ''' Colour of the highlight frame shown on hover and while checked.
    ''' </summary>
    Private oBorderColorSelected As Color = Color.FromArgb(255, 248, 180, 48)


    ''' <summary>
    ''' A zero width or height means the renderer's own glyph size is used; both must be positive to
    ''' override it.
    ''' </summary>
    Private oSizeCheckBox As New Size(0, 0)

    Public Sub New()
        ' Every painted layer is positioned from Width and Height, so a resize must repaint the
        ' whole control and not only the newly exposed strip.
        MyBase.ResizeRedraw = True

    End Sub

    Property BorderStyle() As clsBoxButton.DefBorderStyle
        Get
            Return nBorderType
        End Get
        Set(ByVal value As clsBoxButton.DefBorderStyle)
            nBorderType = value
            ' Like every appearance setter here, this stores the value unchecked and ends with
            ' Invalidate, so the change shows on the next paint.
            Invalidate()
        End Set
    End Property

    Property BorderColor() As Color
        Get
            Return oBorderColor
        End Get
        Set(ByVal value As Color)
            oBorderColor = value

            Invalidate()
        End Set
    End Property

    Property BorderColorSelected() As Color
        Get
            Return oBorderColorSelected
        End Get
        Set(ByVal value As Color)
            oBorderColorSelected = value
            Invalidate()
        End Set
    End Property

    Property CheckAlign() As System.Drawing.ContentAlignment
        Get
            Return oCheckAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            oCheckAlign = value
            Invalidate()
        End Set
    End Property

    Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
    Property Checked() As Boolean
        Get
            Return lChecked
        End Get
        Set(ByVal value As Boolean)
            ' The event fires on every assignment, even when the value is unchanged. The state set
            ' here is only the Normal variant, which the handler below may replace.
            lChecked = value
            If lChecked Then
                nCheckboxState = CheckBoxState.CheckedNormal
            Else
                nCheckboxState = CheckBoxState.UncheckedNormal
            End If

            ' Invalidate only queues a paint, so by the time OnPaint runs, the CheckedChanged
            ' handler raised next has already updated nCheckboxState.
            Invalidate()
            RaiseEvent CheckedChanged(Me, New EventArgs)
        End Set
    End Property

    Property SizeCheckBox() As Size
        Get
            Return oSizeCheckBox
        End Get
        Set(ByVal value As Size)
            oSizeCheckBox = value

            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Does not call the base paint, so none of the standard Button look appears. Layers are drawn
    ''' in a fixed order, and later ones cover earlier ones.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim lPenteColor As Pen
        Dim nColorTop As Color
        Dim nColorBottom As Color
        Dim oRectF As Rectangle
        Dim oLgBrush As LinearGradientBrush
        Dim oCenterRect As Rectangle
        Dim nColorBorder As Color
        Dim nMargin As Integer
        Dim oImageBackColor As Color
        Dim nSizeChecks As Size
        ' Declared As Object, so the .x and .y reads below are late bound and resolved at run
        ' time.
        Dim nPointIcon As Object
        Dim oPointThread As Object

        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' The black base shows through anywhere the later layers leave uncovered, such as the top
        ' and left one-pixel edge.
        pevent.Graphics.FillRectangle(Brushes.Black, MyBase.ClientRectangle)

        Dim nBorderColor As Pen = Pens.White

        ' Inset by one pixel at the top and left only. For a 60x24 client it is (1,1,59,23), so
        ' its right and bottom edges still reach the client edge.
        oRectF = New Rectangle(Me.ClientRectangle.Left + 1, Me.ClientRectangle.Top + 1, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        oCenterRect = New Rectangle(0, 0, 0, 0)

        If Not Me.Checked Then
            nColorTop = Color.FromArgb(255, 136, 136, 136)
            nColorBottom = Color.FromArgb(255, 100, 100, 100)

            ' Top band: for a 24-pixel control, Int(23/2)=11 gives a band at y=1 of height 11.
            ' When unchecked it fades from lighter grey to darker grey.
            oCenterRect = New Rectangle(oRectF.Left, oRectF.Top, oRectF.Width, Int(oRectF.Height / 2))
        Else
            nColorTop = Color.FromArgb(255, 2, 2, 2)
            nColorBottom = Color.FromArgb(255, 10, 10, 10)

            ' When checked, the top band is near black, reversing the unchecked look.
            oCenterRect = New Rectangle(oRectF.Left, oRectF.Top, oRectF.Width, Int(oRectF.Height / 2))
        End If


        oLgBrush = New LinearGradientBrush(New Rectangle(oCenterRect.Left, oCenterRect.Top, oCenterRect.Width, oCenterRect.Height), nColorTop, nColorBottom, LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(oLgBrush, oCenterRect)
        oLgBrush.Dispose()


        If Not Me.Checked Then

            nColorTop = Color.FromArgb(255, 10, 10, 10)
            nColorBottom = Color.FromArgb(255, 2, 2, 2)
            ' The lower band starts where the top one ends and is one pixel taller to cover the
            ' odd row: y=12, height 12 for the same 24-pixel control, reaching the bottom edge.
            oCenterRect = New Rectangle(oRectF.Left, oRectF.Top + Int(oRectF.Height / 2), oRectF.Width, Int(oRectF.Height / 2) + 1)
        Else
            nColorTop = Color.FromArgb(255, 100, 100, 100)
            nColorBottom = Color.FromArgb(255, 136, 136, 136)
            oCenterRect = New Rectangle(oRectF.Left, oRectF.Top + Int(oRectF.Height / 2), oRectF.Width, Int(oRectF.Height / 2) + 1)
        End If

        oLgBrush = New LinearGradientBrush(New Rectangle(oCenterRect.Left, oCenterRect.Top, oCenterRect.Width, oCenterRect.Height), nColorTop, nColorBottom, LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(oLgBrush, oCenterRect)
        oLgBrush.Dispose()

        ' Hover and checked each draw the same frame in the selected colour, so either condition
        ' alone is enough to show it.
        If lMouseEnter Then
            Using oSelPen As New Pen(oBorderColorSelected)
                pevent.Graphics.DrawRectangle(oSelPen, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            End Using
        End If

        If Checked Then
            Using oSelPen As New Pen(oBorderColorSelected)
                pevent.Graphics.DrawRectangle(oSelPen, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            End Using
        End If

        nColorBorder = New Color
        nColorBorder = oBorderColor

        If Me.BorderStyle = clsBoxButton.DefBorderStyle.Rectangle Then
            Using oBorderPen As New Pen(nColorBorder)
                ' Shares the highlight frame's top-left corner but ends one pixel short of it on
                ' the right and bottom, since its width is client width minus 3.
                pevent.Graphics.DrawRectangle(oBorderPen, oRectF.X, oRectF.Y, oRectF.Width - 2, oRectF.Height - 2)
            End Using
        End If

        nMargin = 2
        If Me.Image IsNot Nothing Then
            Dim nImageWidth As Single = Me.Image.Width
            Dim nImageHeight As Single = Me.Image.Height
            Dim oImageRectangle As New Rectangle(0, 0, Me.Image.Width, Me.Image.Height)

            ' Dividing with / yields a Double, and the implicit conversion rounds half to even. A
            ' gap of 24 gives 12, but an odd gap of 5 gives 2.5, which becomes 2, while 7 gives
            ' 3.5, which becomes 4.
            Dim oImagePoint As New Point((Me.Width - Me.Image.Width) / 2, (Me.Height - Me.Image.Height) / 2)

            Select Case Me.ImageAlign
                Case System.Drawing.ContentAlignment.BottomCenter
                    oImagePoint = New Point((Me.Width - Me.Image.Width) / 2, Me.Height - Me.Image.Height - nMargin)
                Case System.Drawing.ContentAlignment.BottomLeft
                    oImagePoint = New Point(nMargin, Me.Height - Me.Image.Height - nMargin)
                Case System.Drawing.ContentAlignment.BottomRight
                    oImagePoint = New Point(Me.Width - Me.Image.Width - nMargin, Me.Height - Me.Image.Height - nMargin)
                Case System.Drawing.ContentAlignment.MiddleCenter
                    oImagePoint = New Point((Me.Width - Me.Image.Width) / 2, (Me.Height - Me.Image.Height) / 2)
                Case System.Drawing.ContentAlignment.MiddleLeft
                    oImagePoint = New Point(nMargin, (Me.Height - Me.Image.Height) / 2)
                Case System.Drawing.ContentAlignment.MiddleRight
                    oImagePoint = New Point(Me.Width - Me.Image.Width - nMargin, (Me.Height - Me.Image.Height) / 2)
                Case System.Drawing.ContentAlignment.TopCenter
                    oImagePoint = New Point((Me.Width - Me.Image.Width) / 2, nMargin)
                Case System.Drawing.ContentAlignment.TopLeft
                    oImagePoint = New Point(nMargin, nMargin)
                Case System.Drawing.ContentAlignment.TopRight
                    oImagePoint = New Point(Me.Width - Me.Image.Width - nMargin, nMargin)
            End Select

            ' The image is drawn at its native size, neither scaled nor fitted to the control.
            pevent.Graphics.DrawImage(Me.Image, oImagePoint.X, oImagePoint.Y, Me.Image.Width, Me.Image.Height)
        End If


        nMargin = 4

        oImageBackColor = Color.WhiteSmoke
        lPenteColor = New Pen(Color.FromArgb(100, CInt(oImageBackColor.R), CInt(oImageBackColor.G), CInt(oImageBackColor.B)))
        lPenteColor.Dispose()

        ' The glyph size is asked of the renderer for the current state; a positive SizeCheckBox
        ' replaces it entirely.
        nSizeChecks = CheckBoxRenderer.GetGlyphSize(pevent.Graphics, nCheckboxState)
        If Me.oSizeCheckBox.Width > 0 AndAlso Me.oSizeCheckBox.Height > 0 Then
            nSizeChecks = Me.oSizeCheckBox
        End If

        nPointIcon = New Point((Me.Width - nSizeChecks.Width) / 2, (Me.Height - nSizeChecks.Height) / 2)

        ' Same nine-way placement as the image, but with a margin of 4.
        Select Case Me.CheckAlign
            Case System.Drawing.ContentAlignment.BottomCenter
                nPointIcon = New Point((Me.Width - nSizeChecks.Width) / 2, Me.Height - nSizeChecks.Height - nMargin)
            Case System.Drawing.ContentAlignment.BottomLeft
                nPointIcon = New Point(nMargin, Me.Height - nSizeChecks.Height - nMargin)
            Case System.Drawing.ContentAlignment.BottomRight
                nPointIcon = New Point(Me.Width - nSizeChecks.Width - nMargin, Me.Height - nSizeChecks.Height - nMargin)
            Case System.Drawing.ContentAlignment.MiddleCenter
                nPointIcon = New Point((Me.Width - nSizeChecks.Width) / 2, (Me.Height - nSizeChecks.Height) / 2)
            Case System.Drawing.ContentAlignment.MiddleLeft
                nPointIcon = New Point(nMargin, (Me.Height - nSizeChecks.Height) / 2)
            Case System.Drawing.ContentAlignment.MiddleRight
                nPointIcon = New Point(Me.Width - nSizeChecks.Width - nMargin, (Me.Height - nSizeChecks.Height) / 2)
            Case System.Drawing.ContentAlignment.TopCenter
                nPointIcon = New Point((Me.Width - nSizeChecks.Width) / 2, nMargin)
            Case System.Drawing.ContentAlignment.TopLeft
                nPointIcon = New Point(nMargin, nMargin)
            Case System.Drawing.ContentAlignment.TopRight
                nPointIcon = New Point(Me.Width - nSizeChecks.Width - nMargin, nMargin)
        End Select


        nMargin = 2

        ' Both branches draw the same mixed-state box in Normal state, so only the orange tick
        ' drawn below distinguishes checked.
        If Not Me.Checked Then
            ControlPaint.DrawMixedCheckBox(pevent.Graphics, nPointIcon.x, nPointIcon.y, nSizeChecks.Width, nSizeChecks.Height, ButtonState.Normal)
        Else
            ControlPaint.DrawMixedCheckBox(pevent.Graphics, nPointIcon.x, nPointIcon.y, nSizeChecks.Width, nSizeChecks.Height, ButtonState.Normal)

            ' The tick scales with the glyph. fY is one sixth of the height and sets both arm
            ' lengths and the stroke thickness.
            Dim fY As Single = nSizeChecks.Height / 6
            Dim fX As Single = nSizeChecks.Width / 2
            ' For a 13x13 glyph at (0,0): fY is about 2.17, and oP1 becomes (5,8) after rounding
            ' 5.42 and 7.83. That gives oP2=(3,6) and oP1alt=(8,5), so the short arm runs up-left
            ' and the arm 1.5 times as long runs up-right.
            Dim oP1 As New Point(nPointIcon.x + (nSizeChecks.Width / 2.4), (nPointIcon.y + nSizeChecks.Height) - fY - 3)
            Dim oP2 As New Point(oP1.X - fY, oP1.Y - fY)
            Dim oP1alt As New Point(oP1.X + fY * 1.5, oP1.Y - fY * 1.5)

            ' Each arm is redrawn for every whole step from 0 to fY, one pixel higher each time,
            ' which thickens the stroke to Int(fY)+1 lines. That is three lines in the 13-pixel
            ' example.
            For lSize As Single = 0 To fY Step 1
                pevent.Graphics.DrawLine(Pens.DarkOrange, oP1.X, oP1.Y - lSize, oP2.X, oP2.Y - lSize)
            Next

            For lSize As Single = 0 To fY Step 1
                pevent.Graphics.DrawLine(Pens.DarkOrange, oP1.X, oP1.Y - lSize, oP1alt.X, oP1alt.Y - lSize)
            Next
        End If

        ' A 30-alpha black wash over the glyph rectangle dims the box and the tick alike.
        Using oShadeBrush As New SolidBrush(Color.FromArgb(30, CInt(Color.Black.R), CInt(Color.Black.G), CInt(Color.Black.B)))
            pevent.Graphics.FillRectangle(oShadeBrush, nPointIcon.x, nPointIcon.y, nSizeChecks.Width, nSizeChecks.Height)
        End Using


        ' Grows the rectangle by 2 on every side, to (-1,-1,63,27) for a 60x24 control. Only the
        ' initial text position below reads it, and each of the nine listed alignments replaces
        ' that position.
        oRectF.Inflate(2, 2)
        Dim sSize As Size = pevent.Graphics.MeasureString(Me.Text, Me.Font).ToSize()

        oPointThread = New Point((oRectF.Width - sSize.Width) / 2 + 2, (oRectF.Height - sSize.Height) / 2 - 1)

        Select Case Me.TextAlign
            Case System.Drawing.ContentAlignment.BottomCenter
                oPointThread = New Point((Me.Width - sSize.Width) / 2, Me.Height - sSize.Height - nMargin)
            Case System.Drawing.ContentAlignment.BottomLeft
                oPointThread = New Point(nMargin, Me.Height - sSize.Height - nMargin)
            Case System.Drawing.ContentAlignment.BottomRight
                oPointThread = New Point(Me.Width - sSize.Width - nMargin, Me.Height - sSize.Height - nMargin)
            Case System.Drawing.ContentAlignment.MiddleCenter
                ' Centred text is nudged one pixel right. The other cases use the margin of 2
                ' restored above.
                oPointThread = New Point((Me.Width - sSize.Width) / 2 + 1, (Me.Height - sSize.Height) / 2)
            Case System.Drawing.ContentAlignment.MiddleLeft
                oPointThread = New Point(nMargin, (Me.Height - sSize.Height) / 2)
            Case System.Drawing.ContentAlignment.MiddleRight
                oPointThread = New Point(Me.Width - sSize.Width - nMargin, (Me.Height - sSize.Height) / 2)
            Case System.Drawing.ContentAlignment.TopCenter
                oPointThread = New Point((Me.Width - sSize.Width) / 2, nMargin)
            Case System.Drawing.ContentAlignment.TopLeft
                oPointThread = New Point(nMargin, nMargin)
            Case System.Drawing.ContentAlignment.TopRight
                oPointThread = New Point(Me.Width - sSize.Width - nMargin, nMargin)
        End Select


        If Me.Enabled Then
            ' Disabled text keeps the same position and only switches to a darker brush.
            pevent.Graphics.DrawString(Me.Text, Me.Font, Brushes.White, oPointThread)
        Else
            pevent.Graphics.DrawString(Me.Text, Me.Font, Brushes.DarkSlateGray, oPointThread)
        End If

        ' Called after all drawing with the control's text, so anything it paints lies over the
        ' finished control.
        clsCulturMessages.DrawTranslateDebug(pevent.Graphics, Me.Text, False)

    End Sub


    ''' <summary>
    ''' Runs on each CheckedChanged right after the setter's assignment. It turns the state into a
    ''' Pressed variant when the pointer was last over the control.
    ''' </summary>
    Private Sub clsBoxChackBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.CheckedChanged
        If Me.Checked Then
            ' Checked or Unchecked
            If lMouseEnter Then
                nCheckboxState = CheckBoxState.CheckedPressed
            Else
                nCheckboxState = CheckBoxState.CheckedNormal
            End If

        Else
            If lMouseEnter Then
                nCheckboxState = CheckBoxState.UncheckedPressed
            Else
                nCheckboxState = CheckBoxState.UncheckedNormal
            End If
        End If

    End Sub
    Protected Overrides Sub OnMouseMove(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(mevent)

        ' This override requests no repaint, so the hover frame shows only when something else
        ' next paints the control.
        lMouseEnter = True
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseLeave(eventargs)
        ' Clearing the flag makes later paints drop the hover frame unless the control is checked.
        lMouseEnter = False
    End Sub


End Class
