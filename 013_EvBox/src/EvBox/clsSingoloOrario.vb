' Shows a time slot as a fixed 50×40 flat button that paints its whole face itself in OnPaint,
' without calling the base button painting. Setting Inizio refreshes the base Text and repaints.
' Selected switches the internal style between Raised and Sunken, and OnPaint reads that style to
' choose its two-half gradient. OnPaint draws the start hour large and the minutes smaller, both
' in orange. When Fine is set, it adds the end time in small red text in the lower-right corner.
' When ViewTrackNow is on and the current time falls between Inizio and Fine, a small pie shows
' how much of the slot has elapsed.
Namespace EvBox
Public Class clsSingoloOrario
    Inherits Button
    ''' <summary>
    ''' DateTime.MinValue means "not set", and both the Text setter and OnPaint show 00.00 in that
    ''' case.
    ''' </summary>
    Private dIni As DateTime = DateTime.MinValue
    Public Property Inizio() As DateTime
        Get
            Return dIni
        End Get
        Set(ByVal value As DateTime)
            dIni = value
            If dIni <> DateTime.MinValue Then
                ' For example, 9:05 becomes "09.05", which keeps the base Text in step with the
                ' time that OnPaint draws.
                MyBase.Text = Format(dIni.Hour, "00") & "." & Format(dIni.Minute, "00")
            Else
                MyBase.Text = "00.00"
            End If
            Me.Invalidate()
        End Set
    End Property
    Private dFin As DateTime = DateTime.MinValue
    Public Property Fine() As DateTime
        Get
            Return dFin
        End Get
        Set(ByVal value As DateTime)
            dFin = value
        End Set
    End Property
    Public ReadOnly Property Durata() As TimeSpan
        Get
            ' If Inizio is set but Fine is still MinValue, the result is a large negative span.
            Return dFin.Subtract(dIni)
        End Get
    End Property


    ''' <summary>
    ''' Only OnPaint reads this flag, and this class starts no timer, so the pie moves only when
    ''' something repaints the control.
    ''' </summary>
    Dim lViewTrackNow As Boolean = False
    Public Property ViewTrackNow() As Boolean
        Get
            Return lViewTrackNow
        End Get
        Set(ByVal value As Boolean)
            lViewTrackNow = value
            Me.Invalidate()
        End Set
    End Property
    Protected Overloads Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' An area inset by one pixel from the client area, which the two gradient halves fill.
        Dim vRct As Rectangle = New Rectangle(Me.ClientRectangle.Left + 1, Me.ClientRectangle.Top + 1, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        Dim nColor1 As Color
        Dim nColor2 As Color
        Dim vRct1 As Rectangle = New Rectangle(0, 0, 0, 0)
        ' Raised gives a grey upper half over a near-black lower half, and Sunken swaps them so a
        ' selected slot looks pressed.
        Dim iStyleSunken As Boolean = (nVisualInternalStyle = DefVisualInternalStyle.Sunken)

        If iStyleSunken = False Then
            nColor1 = Color.FromArgb(255, 136, 136, 136) : nColor2 = Color.FromArgb(255, 100, 100, 100)
            ' With a height of 40, vRct is 39 high, so the upper half starts at y=1 and is
            ' Int(39/2)=19 rows tall.
            vRct1 = New Rectangle(vRct.Left, vRct.Top, vRct.Width, CType(Int(vRct.Height / 2), Integer))
        Else
            nColor1 = Color.FromArgb(255, 2, 2, 2) : nColor2 = Color.FromArgb(255, 10, 10, 10)
            vRct1 = New Rectangle(vRct.Left, vRct.Top, vRct.Width, CType(Int(vRct.Height / 2), Integer))
        End If

        Dim vBr As New Drawing2D.LinearGradientBrush(vRct1, nColor1, nColor2, Drawing2D.LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(vBr, vRct1)

        If iStyleSunken = False Then
            nColor1 = Color.FromArgb(255, 10, 10, 10) : nColor2 = Color.FromArgb(255, 2, 2, 2)
            ' The lower half starts at 1+19=20 and is 20 rows tall, so it ends at row 40 and
            ' leaves no gap when the height is odd.
            vRct1 = New Rectangle(vRct.Left, CType(vRct.Top + Int(vRct.Height / 2), Integer), vRct.Width, CType(Int(vRct.Height / 2) + 1, Integer))
        Else
            nColor1 = Color.FromArgb(255, 100, 100, 100) : nColor2 = Color.FromArgb(255, 136, 136, 136)
            vRct1 = New Rectangle(vRct.Left, CType(vRct.Top + Int(vRct.Height / 2), Integer), vRct.Width, CType(Int(vRct.Height / 2) + 1, Integer))
        End If

        ' The first brush is released before the variable is reused for the lower half.
        vBr.Dispose()
        vBr = New Drawing2D.LinearGradientBrush(vRct1, nColor1, nColor2, Drawing2D.LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(vBr, vRct1)
        vBr.Dispose()

        Using penBorder As New Pen(Color.Black)
            pevent.Graphics.DrawRectangle(penBorder, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        End Using
        ' Grows the area to 53×43, and the text and pie positions below measure back from this
        ' area's width and height.
        vRct.Inflate(2, 2)

        Dim sTxt As String = ""

        If Inizio = DateTime.MinValue Then
            sTxt = "00.00"
        Else
            sTxt = Format(Inizio.Hour, "00") & "." & Format(Inizio.Minute, "00")
        End If


        Dim sHour As String = sTxt.Split(".")(0)
        Dim sMinute As String = sTxt.Split(".")(1)
        ' Drops a leading zero, so "09" becomes "9" and "00" becomes "0".
        If sHour.StartsWith("0") Then sHour = sHour.Substring(1).Trim

        Dim fntBig As Font = Me.Font
        ' Minutes use a font 5 points smaller than the control font, for example 11 pt with the
        ' default 16 pt Tahoma.
        Dim fntSmall As Font = New Font(fntBig.FontFamily, fntBig.Size - 5, fntBig.Style)
        Dim sizeHour As Size = TextRenderer.MeasureText(sHour, fntBig)
        Dim sizeMinute As Size = TextRenderer.MeasureText(sMinute, fntSmall)
        Dim iseparator As Single = 6.0F

        ' Narrows the measured widths so the hour and minutes sit closer together than
        ' TextRenderer's padded sizes would allow.
        sizeHour.Width = sizeHour.Width - (sizeHour.Width / 3)
        sizeMinute.Width = sizeMinute.Width - (sizeMinute.Width / 4)

        ' The hour is right-aligned to the left of the minutes and a 6-pixel gap, and placed about
        ' a third of the way down, while the minutes sit at y=2 like a superscript.
        Dim pnt As New Point(CType(vRct.Width - sizeHour.Width - sizeMinute.Width - iseparator - 3, Integer), CType((vRct.Height - sizeHour.Height) / 3 - 1, Integer))
        pevent.Graphics.DrawString(sHour, fntBig, Brushes.Orange, pnt)
        pnt = New Point(vRct.Width - sizeMinute.Width - iseparator, 2)

        pevent.Graphics.DrawString(sMinute, fntSmall, Brushes.Orange, pnt)
        fntSmall.Dispose()

        ' The end time is drawn only when Fine has been set, using its own fixed 8-point font.
        If Fine <> DateTime.MinValue Then

            sTxt = Format(Fine.Hour, "00") & "." & Format(Fine.Minute, "00")

            sHour = sTxt.Split(".")(0) : sMinute = sTxt.Split(".")(1)
            If sHour.StartsWith("0") Then sHour = sHour.Substring(1).Trim

            sTxt = sHour & "." & sMinute

            Dim fntSmall_ As Font = New Font(Me.Font.FontFamily, 8, Me.Font.Style)
            sizeHour = TextRenderer.MeasureText(sTxt, fntSmall_)
            ' Anchors the end-time text 3 pixels in from the bottom-right of the enlarged area.
            pnt = New Point(vRct.Width - sizeHour.Width - 3, vRct.Height - sizeHour.Height - 3)

            Dim dColore As Color
            dColore = Color.OrangeRed
            Dim sbr As New SolidBrush(Color.FromArgb(255, dColore.R, dColore.G, dColore.B))
            pevent.Graphics.DrawString(sTxt, fntSmall_, sbr, pnt)
            sbr.Dispose()
            fntSmall_.Dispose()
        End If

        ' The selection frame is drawn one pixel inside the black outer border, orange when
        ' selected and grey otherwise.
        If lSelected = True Then
            Using penSel As New Pen(Color.FromArgb(255, 248, 180, 48))
                pevent.Graphics.DrawRectangle(penSel, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            End Using
        Else
            Using penSel As New Pen(Color.Gray)
                pevent.Graphics.DrawRectangle(penSel, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            End Using
        End If

        Try
            If ViewTrackNow Then
                Dim dtmNow As DateTime = Now
                ' An unset Fine makes this test false, so no pie is drawn.
                If dtmNow >= Inizio And dtmNow <= Fine Then
                    ' For a slot from 10:00 to 11:00, iTot is 61, and at 10:30 the sweep is
                    ' (30+1)*360/61 ≈ 183 degrees.
                    Dim iTot = DateDiff(DateInterval.Minute, Inizio, Fine) + 1
                    Dim dPercent As Decimal = ((DateDiff(DateInterval.Minute, Inizio, dtmNow) + 1) * 360) / iTot
                    ' A 13-pixel circle near the lower-right corner, with the pie starting at 12
                    ' o'clock (-90°) and sweeping clockwise.
                    Dim myRect As Rectangle = New Rectangle(vRct.Width - 20, vRct.Height - 20, 13, 13)

                    Dim cCircle As Color = Color.Blue
                    Dim cPie As Color = Color.AntiqueWhite

                    Dim alphaCircle As Integer = 255
                    Dim alphaPie As Integer = 80

                    Dim brushCircle As New SolidBrush(Color.FromArgb(alphaCircle, cCircle.R, cCircle.G, cCircle.B))
                    Dim brushPie As New SolidBrush(Color.FromArgb(alphaPie, cPie.R, cPie.G, cPie.B))

                    pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    pevent.Graphics.FillEllipse(brushCircle, myRect.Left, myRect.Top, myRect.Width, myRect.Height)
                    pevent.Graphics.FillPie(brushPie, myRect, -90, dPercent)
                    brushCircle.Dispose()
                    brushPie.Dispose()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Default, minimum and maximum sizes are all 50×40, which together with the constructor's
    ''' limits keeps the control at that fixed size.
    ''' </summary>
    Protected Overloads Overrides ReadOnly Property DefaultSize() As Size
        Get
            Return New Size(50, 40)
        End Get
    End Property
    Protected Overloads Overrides ReadOnly Property DefaultMinimumSize() As Size
        Get
            Return New Size(50, 40)
        End Get
    End Property
    Protected Overloads Overrides ReadOnly Property DefaultMaximumSize() As Size
        Get
            Return New Size(50, 40)
        End Get
    End Property
    ''' <summary>
    ''' Each read returns a new 16-point Tahoma font, and assignments are ignored.
    ''' </summary>
    Protected Shared Overloads Property DefaultFont() As Font
        Get
            Return New Font("Tahoma", 16, FontStyle.Regular)
        End Get
        Set(ByVal value As Font)

        End Set
    End Property

    Private lSelected As Boolean = False
    Public Property Selected() As Boolean
        Get
            Return lSelected
        End Get
        Set(ByVal value As Boolean)
            ' Repaints only on a real change, and selecting the slot also switches the gradient to
            ' Sunken.
            If (lSelected <> value) Then
                lSelected = value
                If lSelected = True Then nVisualInternalStyle = DefVisualInternalStyle.Sunken Else nVisualInternalStyle = DefVisualInternalStyle.Raised
                Me.Invalidate()
            End If
        End Set
    End Property


    ''' <summary>
    ''' This style changes only through Selected.
    ''' </summary>
    Private nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised

    Public Enum DefVisualInternalStyle
        Raised = 1
        Sunken = 2
    End Enum

    Public Sub New()
        InitBaseProperties()
    End Sub
    Private Sub InitBaseProperties()
        ' ResizeRedraw repaints the whole face on resize, and the flat style with a zero border
        ' leaves every edge to OnPaint.
        Me.ResizeRedraw = True
        Me.UseVisualStyleBackColor = False
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FlatAppearance.BorderSize = 0

        MyBase.Text = "00.00"
        MyBase.Font = New Font("Tahoma", 16, FontStyle.Regular)
        Me.MinimumSize = New Size(50, 40)
        Me.MaximumSize = New Size(50, 40)
        Me.Margin = New System.Windows.Forms.Padding(3)
    End Sub
End Class
End Namespace
