' A Button whose look is painted entirely in OnPaint, used to show one variant article with its
' image or wrapped description and a "Qta" quantity badge. Each paint fills the client area black,
' draws a gray rounded border and a rounded fill in BackColor. With an image, it scales the image
' to fit above a one-line caption, shortened with "..." when too wide. Without an image, it
' word-wraps the text into centered lines. Setting Qta or MaxQtaIsTrue invalidates the control, so
' the badge and the hatch overlay follow the state. ViewImageSize records the last drawn image
' size, and the nested clsTextLine supports the word wrap.
Imports Priradex.Data

Namespace EvBox
Public Class clsButtonVariantiRigaVendita
    Inherits Button

    ''' <summary>
    ''' Updated by OnPaint to the size at which the image was last drawn, or 0x0 when there is no
    ''' image.
    ''' </summary>
    Private oViewImageSize As New Size(0, 0)
    Private oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
    Private nQta As Decimal = 0
    Private lMaxQtaIsTrue As Boolean = False

    ''' <summary>
    ''' The bold Tahoma 8 font is set even when Articolo is Nothing, which CalcSize relies on. Text
    ''' and Image are only assigned when an article is given, so an image passed without an article
    ''' is ignored.
    ''' </summary>
    Public Sub New(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal Image As Image)
        MyBase.New()

        Me.Font = New Font("Tahoma", 8, FontStyle.Bold)
        If Not Articolo Is Nothing Then
            oArticolo = Articolo
            Me.Text = Articolo.Descr
            Me.Image = Image
        End If

        Me.BackColor = Color.WhiteSmoke

    End Sub

    Public ReadOnly Property Articolo As ClassiArticolo.ClassiArticoli.clsArticolo
        Get
            Return oArticolo
        End Get
    End Property

    Public Property Qta As Decimal
        Get
            Return nQta
        End Get
        Set(ByVal value As Decimal)
            nQta = value
            Me.Invalidate()
        End Set
    End Property

    Public Property MaxQtaIsTrue As Boolean
        Get
            Return lMaxQtaIsTrue
        End Get
        Set(ByVal value As Boolean)
            lMaxQtaIsTrue = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' MyBase.OnPaint is not called, so the standard button rendering is replaced by the drawing
    ''' below.
    ''' </summary>
    Protected Overrides Sub OnPaint(pevent As System.Windows.Forms.PaintEventArgs)
        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle)

        Dim nImageMargin As Integer = 3
        Dim nTextMargin As Integer = 2
        Dim nBottomMargin As Integer = 3


        Dim rOutlineRectangle As Rectangle = New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        Dim nCornerRadius As Single = 10.0F
        Dim rClientRectangle As Rectangle = New Rectangle(1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Dim nClientRectW As Single = Me.ClientRectangle.Width - 1
        Dim nClientRectH As Single = Me.ClientRectangle.Height - 1
        Dim nBorderWidth As Single = 3
        ' Inset by the border width plus one on the origin and shrunk by twice the border width.
        ' Example: a 150x100 client gives an outline of 149x99 and a bordered rectangle of (4, 4,
        ' 143, 93).
        Dim rBorderedRectangle As Rectangle = New Rectangle(rOutlineRectangle.X + nBorderWidth + 1, rOutlineRectangle.Y + nBorderWidth + 1, rOutlineRectangle.Width - nBorderWidth * 2, rOutlineRectangle.Height - nBorderWidth * 2)
        Dim nBorderRedColor As Color = Color.Gray
        Dim oBorderPen As New Pen(nBorderRedColor)

        ' Four quarter arcs in 10x10 boxes form the corners, and each straight line starts and
        ' ends half the corner size (5 px) from the edges so it meets the arcs.
        pevent.Graphics.DrawArc(oBorderPen, rBorderedRectangle.X, rBorderedRectangle.Y, nCornerRadius, nCornerRadius, 180, 90)

        pevent.Graphics.DrawLine(oBorderPen, rBorderedRectangle.X + nCornerRadius / 2, rBorderedRectangle.Y, rBorderedRectangle.X + rBorderedRectangle.Width - nCornerRadius / 2 - 1, rBorderedRectangle.Y)
        pevent.Graphics.DrawArc(oBorderPen, rBorderedRectangle.X + rBorderedRectangle.Width - 1 - nCornerRadius, rBorderedRectangle.Y, nCornerRadius, nCornerRadius, 0, -90)
        pevent.Graphics.DrawLine(oBorderPen, rBorderedRectangle.X + rBorderedRectangle.Width - 1, rBorderedRectangle.Y + nCornerRadius / 2, rBorderedRectangle.X + rBorderedRectangle.Width - 1, rBorderedRectangle.Y + rBorderedRectangle.Height - nCornerRadius / 2)
        pevent.Graphics.DrawArc(oBorderPen, rBorderedRectangle.X, rBorderedRectangle.Y + rBorderedRectangle.Height - nCornerRadius - 1, nCornerRadius, nCornerRadius, 90, 90)
        pevent.Graphics.DrawLine(oBorderPen, rBorderedRectangle.X + nCornerRadius / 2, rBorderedRectangle.Y + rBorderedRectangle.Height - 1, rBorderedRectangle.X + rBorderedRectangle.Width - nCornerRadius / 2 - 1, rBorderedRectangle.Y + rBorderedRectangle.Height - 1)
        pevent.Graphics.DrawArc(oBorderPen, rBorderedRectangle.X + rBorderedRectangle.Width - nCornerRadius - 1, rBorderedRectangle.Y + rBorderedRectangle.Height - nCornerRadius - 1, nCornerRadius, nCornerRadius, 0, 90)
        pevent.Graphics.DrawLine(oBorderPen, rBorderedRectangle.X, rBorderedRectangle.Y + nCornerRadius / 2, rBorderedRectangle.X, rBorderedRectangle.Y + rBorderedRectangle.Height - nCornerRadius / 2 - 1)
        oBorderPen.Dispose()

        ' Corner pies plus two crossing rectangles make up a rounded rectangle; Winding fill mode
        ' fills their overlaps as one solid shape.
        Dim path As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        path.FillMode = Drawing2D.FillMode.Winding
        path.AddPie(rBorderedRectangle.X, rBorderedRectangle.Y, nCornerRadius, nCornerRadius, 180, 90)
        path.AddPie(rBorderedRectangle.X + rBorderedRectangle.Width - nCornerRadius - 1, rBorderedRectangle.Y, nCornerRadius, nCornerRadius, 0, -90)
        path.AddPie(rBorderedRectangle.X, rBorderedRectangle.Y + rBorderedRectangle.Height - nCornerRadius - 1, nCornerRadius, nCornerRadius, 90, 90)
        path.AddPie(rBorderedRectangle.X + rBorderedRectangle.Width - nCornerRadius - 1, rBorderedRectangle.Y + rBorderedRectangle.Height - nCornerRadius - 1, nCornerRadius, nCornerRadius, 0, 90)
        path.AddRectangle(New Rectangle(rBorderedRectangle.X, rBorderedRectangle.Y + nCornerRadius / 2, rBorderedRectangle.Width - 1, rBorderedRectangle.Height - nCornerRadius))
        path.AddRectangle(New Rectangle(rBorderedRectangle.X + nCornerRadius / 2, rBorderedRectangle.Y, rBorderedRectangle.Width - nCornerRadius + 1, rBorderedRectangle.Height - 1))
        path.AddPie(rBorderedRectangle.X + rBorderedRectangle.Width - nCornerRadius - 1, rBorderedRectangle.Y, nCornerRadius, nCornerRadius, 0, -90)
        Using oBackBrush As New SolidBrush(Me.BackColor)
            pevent.Graphics.FillPath(oBackBrush, path)
        End Using
        path.Dispose()

        Dim rAreaRectangle As New Rectangle(rBorderedRectangle.X, rBorderedRectangle.Y, rBorderedRectangle.Width, rBorderedRectangle.Height)

        ' MeasureString without a width limit gives the whole Text as one line, so nTextHeight
        ' grows only with explicit line breaks, while nTextOneHeight is the height of a single
        ' line.
        Dim nTextHeight As Integer = pevent.Graphics.MeasureString(Me.Text, Me.Font).Height
        Dim nTextOneHeight As Integer = pevent.Graphics.MeasureString("0", Me.Font).Height
        Dim nTextWidth As Integer = pevent.Graphics.MeasureString(Me.Text, Me.Font).Width

        Dim rTextRectangle As New Rectangle(0, 0, 0, 0)
        ' Without an image the text area starts at the top. With an image the caption is a band at
        ' the bottom as tall as the text.
        If Me.Image Is Nothing Then
            rTextRectangle = New Rectangle(rAreaRectangle.Left + nTextMargin, rAreaRectangle.Top + nBottomMargin, rAreaRectangle.Width - nTextMargin * 2, rAreaRectangle.Height - (nBottomMargin * 2) - nTextOneHeight)
            Dim rMaxQta As New Rectangle(rAreaRectangle.Left + nTextMargin, rAreaRectangle.Top + rAreaRectangle.Height - nTextOneHeight - nBottomMargin, rAreaRectangle.Width - nTextMargin * 2, nTextOneHeight)
        Else
            rTextRectangle = New Rectangle(rAreaRectangle.Left + nTextMargin, rAreaRectangle.Top + rAreaRectangle.Height - nTextHeight - nBottomMargin, rAreaRectangle.Width - nTextMargin * 2, nTextHeight)
        End If



        ' rAreaRectangle is reused as the image area (or the wrapped-text area). It is inset by
        ' the image margin, and its height leaves room for the caption and bottom margin. Example:
        ' bordered 143x93 with 13 px text and an image gives width 143-6-13-2=122, height
        ' 93-6-13-3=71, at (7, 7).
        If Not Me.Image Is Nothing Then
            rAreaRectangle.Width = rBorderedRectangle.Width - (nImageMargin * 2) - nTextOneHeight - nTextMargin
        Else
            rAreaRectangle.Width = rBorderedRectangle.Width - (nImageMargin * 2) - nTextMargin
        End If
        rAreaRectangle.Height = rBorderedRectangle.Height - (nImageMargin * 2) - nTextHeight - nBottomMargin
        rAreaRectangle.X = nImageMargin + rBorderedRectangle.X
        rAreaRectangle.Y = nImageMargin + rBorderedRectangle.Y

        If Me.Image Is Nothing Then
            ViewImageSize = New Size(0, 0)
        Else
            Try
                Dim nOriginalW As Integer = Me.Image.Width
                Dim nOriginalH As Integer = Me.Image.Height
                Dim nBoundsW As Integer = rAreaRectangle.Width
                Dim nBoundsH As Integer = rAreaRectangle.Height
                Dim nDrawW As Integer = 0
                Dim nDrawH As Integer = 0
                Dim nBoundsR As Decimal
                Dim nOriginalR As Decimal
                Dim nOffsetX As Integer = 0
                Dim nOffsetY As Integer = 0

                ' If the bounds height is 0, the Double ratio cannot convert to Decimal; the
                ' exception is caught and the image is not drawn.
                nOriginalR = nOriginalW / nOriginalH ' Ratio della immagine originale
                nBoundsR = nBoundsW / nBoundsH  ' Ratio dei bordi degli oggetti immagine

                ' Fits the image inside the bounds keeping its aspect ratio. Example: image
                ' 200x100 (ratio 2) in bounds 122x71 (ratio about 1.72) is wider, so it is drawn
                ' 122x61 and centered with a vertical offset of (71-61)/2=5.
                If nOriginalR > nBoundsR Then
                    nDrawW = nBoundsW
                    nDrawH = (nOriginalH * nDrawW) / nOriginalW
                ElseIf nOriginalR < nBoundsR Then
                    nDrawH = nBoundsH
                    nDrawW = (nOriginalW * nDrawH) / nOriginalH
                Else
                    nDrawH = nBoundsH
                    nDrawW = nBoundsW
                End If

                If nDrawW < nBoundsW Then
                    nOffsetX = (nBoundsW - nDrawW) / 2
                End If

                If nDrawH < nBoundsH Then
                    nOffsetY = (nBoundsH - nDrawH) / 2
                End If

                pevent.Graphics.DrawImage(Me.Image, nOffsetX + rAreaRectangle.X, nOffsetY + rAreaRectangle.Y, nDrawW, nDrawH)

                'utilizzato per controllo
                If ViewImageSize.Width <> nDrawW OrElse ViewImageSize.Height <> nDrawH Then
                    ViewImageSize = New Size(nDrawW, nDrawH)
                End If
            Catch ex As Exception
            End Try
        End If

        If Not Me.Image Is Nothing Then
            If MaxQtaIsTrue Then
                ' Color.Red.B is 0, so the hatch foreground is translucent black over a faded
                ' BackColor. It covers the whole client area and is drawn before the caption, so
                ' the caption stays on top.
                pevent.Graphics.FillRectangle(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent60, Color.FromArgb(100, Color.Black.R, Color.Black.G, Color.Red.B), Color.FromArgb(60, Me.BackColor)), Me.ClientRectangle)
            End If

            ' A caption narrower than the band is centered horizontally at its top. An exact fit
            ' is drawn into the band. A wider caption is shortened below.
            If nTextWidth < rTextRectangle.Width Then
                pevent.Graphics.DrawString(Me.Text, Me.Font, New SolidBrush(ForeColor), rTextRectangle.Left + (rTextRectangle.Width - nTextWidth) / 2, rTextRectangle.Top)
            ElseIf nTextWidth = rTextRectangle.Width Then
                pevent.Graphics.DrawString(Me.Text, Me.Font, New SolidBrush(ForeColor), rTextRectangle)
            Else
                Dim aString As String = Me.Text
                Dim i As Integer
                ' Removes one more trailing character per pass and appends "..." until the
                ' measured width fits or the whole text has been removed. Only this branch dims
                ' the text when the button is disabled.
                While nTextWidth > rTextRectangle.Width And i <= Me.Text.Length
                    aString = Me.Text.Substring(0, Me.Text.Length - i) & "..."
                    nTextWidth = pevent.Graphics.MeasureString(aString, Me.Font).Width
                    i = i + 1
                End While
                If Me.Enabled Then
                    pevent.Graphics.DrawString(aString, Me.Font, New SolidBrush(ForeColor), rTextRectangle)
                Else
                    pevent.Graphics.DrawString(aString, Me.Font, New SolidBrush(Color.FromArgb(128, ForeColor.R, ForeColor.G, ForeColor.B)), rTextRectangle)
                End If
            End If

        Else

            Dim sWordsText As String = Me.Text
            Dim sText() As String
            ' Splitting text without a space after appending one yields the word plus an empty
            ' string, so the loop below always receives an array.
            If sWordsText.Contains(" ") Then
                sText = sWordsText.Split(" ")
            Else
                sText = (sWordsText & " ").Split(" ")
            End If
            Dim sWord As String
            Dim ovws As New Collection
            Dim x As clsTextLine
            For Each sWord In sText
                x = New clsTextLine(sWord)
                ovws.Add(x)
            Next

            Dim sLine As String = ""
            Dim lAddedOneWord As Boolean = False

            Dim ovwsLines As New Collection

            ' Greedy wrap: each outer pass builds one line from the words not yet added. It takes
            ' them in order while the trimmed line plus the next word stays narrower than the
            ' bordered rectangle. The first word of a line is always taken even if too wide. A
            ' pass that finds no unadded word ends the loop, so there are at most as many lines as
            ' words.
            For Each x In ovws
                sLine = ""
                lAddedOneWord = False
                For Each y As clsTextLine In ovws
                    If Not y.Added Then
                        lAddedOneWord = True
                        If sLine.Trim = "" OrElse pevent.Graphics.MeasureString(sLine.Trim & " " & y.Line.Trim, Me.Font).Width < rBorderedRectangle.Width Then
                            y.Added = True
                            ' Each word is prefixed with a space, so every line starts with one.
                            sLine &= " " & y.Line
                        Else
                            Exit For
                        End If
                    End If
                Next
                If lAddedOneWord Then
                    ovwsLines.Add(sLine)
                Else
                    Exit For
                End If
            Next

            ' Drops trailing lines until the rest fit the area height. The last kept line then
            ' gets "..." appended if that still fits the width; otherwise its last three
            ' characters are replaced by "...". Collection indexes from 1, so Remove(Count)
            ' removes the last line.
            If nTextHeight * ovwsLines.Count > rAreaRectangle.Height Then
                While ovwsLines.Count > 0 And nTextHeight * ovwsLines.Count > rAreaRectangle.Height
                    ovwsLines.Remove(ovwsLines.Count)
                End While
                If ovwsLines.Count > 0 Then
                    sLine = ovwsLines(ovwsLines.Count)
                    If pevent.Graphics.MeasureString(sLine & "...", Me.Font).Width <= rBorderedRectangle.Width Then
                        ovwsLines.Remove(ovwsLines.Count)
                        ovwsLines.Add(sLine & "...")
                    Else
                        ovwsLines.Remove(ovwsLines.Count)
                        ovwsLines.Add(sLine.Substring(0, sLine.Length - 3) & "...")
                    End If
                End If
            End If

            If MaxQtaIsTrue Then
                pevent.Graphics.FillRectangle(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent60, Color.FromArgb(100, Color.Black.R, Color.Black.G, Color.Red.B), Color.FromArgb(60, Me.BackColor)), Me.ClientRectangle)
            End If
            sLine = ""
            ' Starts so the block of lines is vertically centered in the area, and each line is
            ' horizontally centered by its own measured width.
            Dim nTextY As Single = rAreaRectangle.Y + (rAreaRectangle.Height - nTextHeight * ovwsLines.Count) / 2
            For Each sLine In ovwsLines
                pevent.Graphics.DrawString(sLine, Me.Font, New SolidBrush(ForeColor), rAreaRectangle.X + (rAreaRectangle.Width - pevent.Graphics.MeasureString(sLine, Me.Font).Width) / 2, nTextY)
                nTextY += nTextHeight
            Next
            ' Outlines the text area in ForeColor; this is drawn only when there is no image.
            pevent.Graphics.DrawRectangle(New Pen(ForeColor), rAreaRectangle)

        End If


        'Disegno la Qta
        Try
            ' Badge font is 3 points larger than the button font.
            Dim fqta As New Font(Me.Font.FontFamily, Me.Font.Size + 3, Me.Font.Style)
            Dim sQta As String = "Qta " & Qta.ToString
            Dim sfString As New StringFormat
            sfString.Alignment = StringAlignment.Center
            sfString.LineAlignment = StringAlignment.Center
            ' The badge sits at the top of the image or text area, inset by the border width on
            ' each side, and is as tall as its text plus twice the border width.
            Dim rStringArea As New Rectangle(rAreaRectangle.X + nBorderWidth, rAreaRectangle.Y + nBorderWidth, rAreaRectangle.Width - nBorderWidth * 2, pevent.Graphics.MeasureString(sQta, fqta).ToSize.Height + nBorderWidth * 2)
            ' Red when MaxQtaIsTrue, dark gray when Qta is 0, orange otherwise; the text is always
            ' yellow and centered.
            If Me.MaxQtaIsTrue Then
                pevent.Graphics.FillRectangle(Brushes.Red, rStringArea)
            ElseIf Qta = 0 Then
                pevent.Graphics.FillRectangle(Brushes.DarkGray, rStringArea)
            Else
                pevent.Graphics.FillRectangle(Brushes.Orange, rStringArea)
            End If
            pevent.Graphics.DrawString(sQta, fqta, Brushes.Yellow, rStringArea, sfString)
            sfString.Dispose()
            fqta.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Public Property ViewImageSize As Size
        Get
            Return oViewImageSize
        End Get
        Set(ByVal value As Size)
            oViewImageSize = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one word for the wrap in OnPaint; Added marks a word already placed on a line, so
    ''' later passes skip it.
    ''' </summary>
    Private Class clsTextLine
        Public Line As String = ""
        Public Added As Boolean = False
        Public Sub New(ByVal Line As String)
            Me.Line = Line
            Added = False
        End Sub
    End Class

End Class
End Namespace
