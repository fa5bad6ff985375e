' Shows the progress of a journal read in a fixed tool window: a painted caption bar, a gold
' title, a label for the current day or date range, a painted percentage bar and a read-only log
' box. The caller drives it through SetPeriodo, SetMessage and SetProgress. Each of these repaints
' at once and pumps pending messages with DoEvents, so the window stays current while the caller
' works on the UI thread. The two nested Panel subclasses draw themselves with rounded
' GraphicsPath outlines instead of using stock controls.
Imports CheckGiornaleDiFondo.clsCheckGiornale

Namespace EvBox
Public Class clsViewMemoriaFiscaleReader
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Docked controls are laid out in reverse z-order, and each BringToFront moves a control to
    ''' the front. Adding pnlTop, lblTitle, lblGiornoCorrente and progressBar in that order
    ''' therefore stacks them top to bottom, and txtGiornale, brought forward last, fills the space
    ''' left below them.
    ''' </summary>
    Public Sub New()
        With Me
            .ShowInTaskbar = False
            .AutoScaleMode = Windows.Forms.AutoScaleMode.None
            ' Font is ambient, so pnlTop, lblGiornoCorrente and progressBar, which set no font of
            ' their own, draw with this bold Tahoma 10.
            .Font = New Font("Tahoma", 10.0!, FontStyle.Bold)
            .BackColor = Color.Black
            .ForeColor = Color.WhiteSmoke
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            .ControlBox = False
            .Text = ""
            .Size = New Size(400, 300)
            .WindowState = FormWindowState.Normal
            .StartPosition = FormStartPosition.CenterScreen
        End With

        'pannello top
        With Me.pnlTop
            .Caption = "Lettura giornale"
            .Height = 25
            .Dock = DockStyle.Top
            Me.Controls.Add(Me.pnlTop)
            .BringToFront()
        End With

        'Titolo
        With Me.lblTitle
            .AutoSize = False
            .Height = 30
            .Dock = DockStyle.Top
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Lettura memoria fiscale"
            .ForeColor = Color.Gold
            ' Keeps the form's font family but enlarges it to 16 points for the title only.
            .Font = New Font(Me.Font.FontFamily, 16.0!, FontStyle.Bold)
            Me.Controls.Add(Me.lblTitle)
            .BringToFront()
        End With

        'label giorno corrente
        With Me.lblGiornoCorrente
            .AutoSize = False
            .Height = 30
            .Dock = DockStyle.Top
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "..."
            Me.Controls.Add(Me.lblGiornoCorrente)
            .BringToFront()
        End With

        'progress bar
        With Me.progressBar
            .Dock = DockStyle.Top
            .Height = 30
            .BackColor = Color.DarkBlue
            .ForeColor = Color.WhiteSmoke
            Me.Controls.Add(Me.progressBar)
            .BringToFront()
        End With

        'Txt lettura
        With Me.txtGiornale
            .Multiline = True
            .Font = New Font("Courier New", 10.0!, FontStyle.Bold)
            .ReadOnly = True
            .BackColor = Color.White
            .ScrollBars = ScrollBars.Both
            .Dock = DockStyle.Fill
            Me.Controls.Add(Me.txtGiornale)
            .BringToFront()
        End With

    End Sub

    ''' <summary>
    ''' Field initializers run before the body of Sub New, so the With blocks above always see
    ''' existing instances.
    ''' </summary>
    Private pnlTop As New clsTopProgressGiornale
    Private lblTitle As New Label
    Private lblGiornoCorrente As New Label
    Private txtGiornale As New TextBox
    Private progressBar As New clsProgressGiornale

    ''' <summary>
    ''' Equal dates show a single short date; otherwise the label reads as a range, for example "Dal
    ''' 01/03/2020 al 05/03/2020".
    ''' </summary>
    Public Sub SetPeriodo(ByVal dStart As Date, ByVal dStop As Date)
        If dStart = dStop Then
            Me.lblGiornoCorrente.Text = dStart.ToShortDateString
        Else
            Me.lblGiornoCorrente.Text = "Dal " & dStart.ToShortDateString & _
                                        " al " & dStop.ToShortDateString
        End If
        ' Refresh paints synchronously, and DoEvents then lets queued input and paint messages run
        ' while the caller keeps the UI thread busy.
        Me.Refresh()
        Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub SetMessage(ByVal cMessage As String)
        ' Each message is preceded by a line break, so the first message appears on the second
        ' line of the box, below an empty first line.
        Me.txtGiornale.Text &= vbCrLf & cMessage
        ' Collapsing the selection and putting the caret at the end lets ScrollToCaret keep the
        ' newest line in view.
        Me.txtGiornale.SelectionLength = 0
        Me.txtGiornale.SelectionStart = Me.txtGiornale.Text.Length
        Me.txtGiornale.ScrollToCaret()
        Me.Refresh()
        Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Maximum is set before Value, and CInt raises OverflowException for Long values beyond the
    ''' Integer range.
    ''' </summary>
    Public Sub SetProgress(ByVal Value As Long, ByVal Maximum As Long)
        Me.progressBar.Maximum = CInt(Maximum)
        Me.progressBar.Value = CInt(Value)
        Me.Refresh()
        Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A Panel that draws its own bar; Value starts at 0 and Maximum at 100.
    ''' </summary>
    Private Class clsProgressGiornale
        Inherits Panel

        Private nValue As Integer = 0
        Private nMaximum As Integer = 100

        Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            ' Any exception during drawing is caught and discarded, leaving whatever was already
            ' painted.
            Try
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                ' The outline is inset one pixel on the left and top and is two pixels narrower;
                ' each corner is rounded with a 5-pixel arc between straight edges.
                Dim rc As New Rectangle(1, 1, ClientRectangle.Width - 2, ClientRectangle.Height)
                Dim gp As New Drawing2D.GraphicsPath
                Dim iSmoothValue As Single = 5.0!
                gp.AddLine(rc.X + iSmoothValue / 2, rc.Y, rc.Width - iSmoothValue / 2 - 1, rc.Y)
                gp.AddArc(rc.Width - iSmoothValue - 1, rc.Y, iSmoothValue, iSmoothValue, 0, -90)
                gp.AddLine(rc.Width - 1, rc.Y + iSmoothValue / 2, rc.Width - 1, rc.Height - iSmoothValue / 2)
                gp.AddArc(rc.Width - iSmoothValue - 1, rc.Height - iSmoothValue - 1, iSmoothValue, iSmoothValue, 0, 90)
                gp.AddLine(rc.Width - iSmoothValue / 2 - 1, rc.Height - 1, rc.X + iSmoothValue / 2, rc.Height - 1)
                gp.AddArc(rc.X, rc.Height - iSmoothValue - 1, iSmoothValue, iSmoothValue, 90, 90)
                gp.AddLine(rc.X, rc.Height - iSmoothValue / 2 - 1, rc.X, rc.Y + iSmoothValue / 2)
                gp.AddArc(rc.X, rc.Y, iSmoothValue, iSmoothValue, 180, 90)
                gp.CloseFigure()
                Using brBack As New SolidBrush(Color.FromArgb(255, 201, 201, 201))
                    e.Graphics.FillPath(brBack, gp)
                End Using

                ' Both values must be positive, which avoids dividing by zero; at Value 0 neither
                ' fill nor percentage is drawn.
                If Me.nValue > 0 And Me.nMaximum > 0 Then
                    ' The multiplication is done in Long to avoid Integer overflow. With a client
                    ' width of 200, rc.Width is 198 and the span is 196, so Value 25 of 100 fills
                    ' 25*196/100 = 49 pixels. Fills beyond the span are clipped to it.
                    Dim nProgress As Integer = CInt((CLng(Me.nValue) * (rc.Width - 2)) / Me.nMaximum)
                    If nProgress > rc.Width - 2 Then
                        nProgress = rc.Width - 2
                    End If
                    Dim rcProgress As New Rectangle(1, 1, nProgress, rc.Height - 2)
                    Dim gpProgress As New Drawing2D.GraphicsPath
                    gpProgress.AddRectangle(rcProgress)
                    Using brProgress As New SolidBrush(Color.FromArgb(255, 0, 211, 40))
                        e.Graphics.FillPath(brProgress, gpProgress)
                    End Using
                    gpProgress.Dispose()

                    ' 25 of 100 gives "25%"; unlike the fill width, this figure is not capped, so
                    ' 150 of 100 prints "150%".
                    Dim nPercent As Integer = CInt((CLng(Me.nValue) * 100) / Me.nMaximum)
                    Dim cPercent As String = nPercent.ToString & "%"
                    Dim strFormat As New StringFormat
                    strFormat.Alignment = StringAlignment.Center
                    strFormat.LineAlignment = StringAlignment.Center
                    e.Graphics.DrawString(cPercent, Me.Font, Brushes.Black, New RectangleF(rc.X, rc.Y, rc.Width, rc.Height), strFormat)
                    strFormat.Dispose()
                End If

                ' A translucent WhiteSmoke strip (alpha 89) covers the top quarter and is drawn
                ' over the fill and text as a highlight. With a height of 30, 30/4 = 7.5 rounds to
                ' 8.
                Dim gpInner As New Drawing2D.GraphicsPath
                gpInner.AddRectangle(New Rectangle(rc.X + 3, rc.Y + 3, rc.Width - 10, CInt(rc.Height / 4)))
                Dim brInner As New SolidBrush(Color.FromArgb(89, Color.WhiteSmoke.R, Color.WhiteSmoke.G, Color.WhiteSmoke.B))
                e.Graphics.FillPath(brInner, gpInner)

                ' The border is drawn last so the fill cannot cover it.
                e.Graphics.DrawPath(Pens.DarkGray, gp)
                gp.Dispose()
                gpInner.Dispose()
                brInner.Dispose()
            Catch ex As Exception

            End Try
        End Sub

        Public Property Value() As Integer
            Get
                Return Me.nValue
            End Get
            Set(ByVal Value As Integer)
                ' Invalidates only on a real change, although SetProgress repaints the whole form
                ' anyway.
                If Me.nValue <> Value Then
                    Me.nValue = Value
                    Me.Invalidate()
                End If
            End Set
        End Property

        Public Property Maximum() As Integer
            Get
                Return Me.nMaximum
            End Get
            Set(ByVal Value As Integer)
                If Me.nMaximum <> Value Then
                    Me.nMaximum = Value
                    Me.Invalidate()
                End If
            End Set
        End Property

    End Class
    ''' <summary>
    ''' The caption bar, painted with its inherited BackColor and ForeColor, which here are the
    ''' form's black and WhiteSmoke.
    ''' </summary>
    Private Class clsTopProgressGiornale
        Inherits Panel

        Private cCaption As String = ""
        Public Sub New()
        End Sub

        Public Property Caption() As String
            Get
                Return Me.cCaption
            End Get
            Set(ByVal cValue As String)
                ' Any assignment invalidates, even one that repeats the same text.
                Me.cCaption = cValue
                Me.Invalidate()
            End Set
        End Property

        Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Try
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                ' Unlike the progress bar, the full client width is kept, so the right edge sits
                ' on the last pixel column.
                Dim rc As New Rectangle(1, 1, ClientRectangle.Width, ClientRectangle.Height)
                Dim gp As New Drawing2D.GraphicsPath
                Dim iSmoothValue As Single = 5.0!
                gp.AddLine(rc.X + iSmoothValue / 2, rc.Y, rc.Width - iSmoothValue / 2 - 1, rc.Y)
                gp.AddArc(rc.Width - iSmoothValue - 1, rc.Y, iSmoothValue, iSmoothValue, 0, -90)
                gp.AddLine(rc.Width - 1, rc.Y + iSmoothValue / 2, rc.Width - 1, rc.Height - iSmoothValue / 2)
                gp.AddArc(rc.Width - iSmoothValue - 1, rc.Height - iSmoothValue - 1, iSmoothValue, iSmoothValue, 0, 90)
                gp.AddLine(rc.Width - iSmoothValue / 2 - 1, rc.Height - 1, rc.X + iSmoothValue / 2, rc.Height - 1)
                gp.AddArc(rc.X, rc.Height - iSmoothValue - 1, iSmoothValue, iSmoothValue, 90, 90)
                gp.AddLine(rc.X, rc.Height - iSmoothValue / 2 - 1, rc.X, rc.Y + iSmoothValue / 2)
                gp.AddArc(rc.X, rc.Y, iSmoothValue, iSmoothValue, 180, 90)
                gp.CloseFigure()
                Using brBack As New SolidBrush(Me.BackColor)
                    e.Graphics.FillPath(brBack, gp)
                End Using

                Dim gpInner As New Drawing2D.GraphicsPath
                gpInner.AddRectangle(New Rectangle(rc.X + 3, rc.Y + 3, rc.Width - 10, CInt(rc.Height / 4)))
                Dim brInner As New SolidBrush(Color.FromArgb(89, Color.WhiteSmoke.R, Color.WhiteSmoke.G, Color.WhiteSmoke.B))
                e.Graphics.FillPath(brInner, gpInner)

                ' The border uses ForeColor, the same colour as the caption text.
                Using penBorder As New Pen(Me.ForeColor)
                    e.Graphics.DrawPath(penBorder, gp)
                End Using
                gp.Dispose()
                gpInner.Dispose()
                brInner.Dispose()

                ' The caption is drawn last, left-aligned and vertically centred, on top of the
                ' highlight strip.
                Dim strFormat As New StringFormat
                strFormat.Alignment = StringAlignment.Near
                strFormat.LineAlignment = StringAlignment.Center
                Using brText As New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(Me.cCaption, Me.Font, brText, New RectangleF(rc.X, rc.Y, rc.Width, rc.Height), strFormat)
                End Using
                strFormat.Dispose()

            Catch ex As Exception

            End Try

        End Sub

    End Class
End Class
End Namespace
