''' <summary>
''' Draws a label whose text, optional background band and frame are all painted by OnPaint, with
''' the text and band alpha taken from a 0 to 100 opacity. Property setters store their value and
''' raise a matching change event that carries the label itself; BorderType is the one setter that
''' also calls Invalidate. OnPaint measures the text with TextRenderer and places a band one text
''' line tall at the top, middle or bottom of the client according to the base TextAlign. It fills
''' the band with the back color, as a solid fill or as a vertical gradient when MyFlatStyle is
''' Standard, then draws the text into the band and finishes with a DarkGray frame.
''' </summary>
Public Class clsLabelTextUbicazione
    Inherits Label

#Region "Events"
    Public Event ContentAlignmentChanged(ByVal LabelTextUbicazione As clsLabelTextUbicazione)
    Public Event ExtendedChanged(ByVal LabelTextUbicazione As clsLabelTextUbicazione)
    Public Event BorderTypeChanged(ByVal LabelTextUbicazione As clsLabelTextUbicazione)
    Public Event ImageInsideChanged(ByVal LabelTextUbicazione As clsLabelTextUbicazione)
    Public Event BorderChanged(ByVal LabelTextUbicazione As clsLabelTextUbicazione)
    Public Event OpacityChanged(ByVal LabelTextUbicazione As clsLabelTextUbicazione)
    Public Event MyBackColorChanged(ByVal LabelTextUbicazione As clsLabelTextUbicazione)
#End Region

#Region "Variables"
    ''' <summary>
    ''' When painting, only whether this is Solid matters: Solid gives a plain frame, and every
    ''' other dash style gives a zigzag hatched frame.
    ''' </summary>
    Private oBorderType As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Private oAling As ContentAlignment = ContentAlignment.BottomCenter
    Private lExtended As Boolean = False
    Private lImageVisible As Boolean = False
    Private oImage As Image = Nothing
    Private oImageAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Private nBorderSize As Single
    Private nBorderColor As Color = Color.WhiteSmoke
    Private nBorderColorSelected As Color = Color.Orange
    ''' <summary>
    ''' Percentage from 0 to 100, which OnPaint turns into an alpha of nOpacity * 255 / 100 for both
    ''' the text and the band.
    ''' </summary>
    Private nOpacity As Integer = 100
    ''' <summary>
    ''' Color.Transparent here means OnPaint paints no background band at all.
    ''' </summary>
    Private nBackColor As Color = Color.Transparent
    ''' <summary>
    ''' Standard selects the vertical gradient fill in OnPaint, and any other value gives a solid
    ''' fill.
    ''' </summary>
    Private nFlatStyle As FlatStyle = FlatStyle.Flat
#End Region

#Region "Constructors"
    Sub New()
        MyBase.new()
        ' With AutoSize off, the control keeps the size set from outside instead of shrinking to
        ' the text, and OnPaint lays the band out inside that ClientRectangle.
        MyBase.AutoSize = False
    End Sub
#End Region
#Region "Properties"
    Property ImageVisible() As Boolean
        Get
            Return lImageVisible
        End Get
        Set(ByVal value As Boolean)
            lImageVisible = value
            RaiseEvent ImageInsideChanged(Me)
        End Set
    End Property

    Overloads Property ImageInside() As Image
        Get
            Return oImage
        End Get
        Set(ByVal value As Image)
            oImage = value
            RaiseEvent ImageInsideChanged(Me)
        End Set
    End Property

    Overloads Property ImageAlignInside() As ContentAlignment
        Get
            Return oImageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            oImageAlign = value
        End Set
    End Property

    Overloads Property BorderType() As Drawing2D.DashStyle
        Get
            Return oBorderType
        End Get
        Set(ByVal value As Drawing2D.DashStyle)
            oBorderType = value
            ' This is the only setter that repaints directly; the others only store the value and
            ' raise their event.
            Invalidate()
            RaiseEvent BorderTypeChanged(Me)
        End Set
    End Property

    Overloads Property ContentAlignment() As ContentAlignment
        Get
            Return oAling
        End Get
        Set(ByVal value As ContentAlignment)
            oAling = value
            RaiseEvent ContentAlignmentChanged(Me)
        End Set
    End Property

    Overloads Property Opacity() As Integer
        Get
            Return nOpacity
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values such as 150 or -1 are dropped silently, which keeps the old
            ' opacity and raises no event.
            If value >= 0 And value <= 100 Then
                nOpacity = value
                RaiseEvent OpacityChanged(Me)
            End If
        End Set
    End Property

    Overloads Property MyBackColor() As Color
        Get
            Return nBackColor
        End Get
        Set(ByVal value As Color)
            nBackColor = value
            RaiseEvent MyBackColorChanged(Me)
        End Set
    End Property

    Overloads Property MyFlatStyle() As FlatStyle
        Get
            Return nFlatStyle
        End Get
        Set(ByVal value As FlatStyle)
            nFlatStyle = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The base Label painting is not called, so the text appears only through the DrawString
    ''' below, confined to a band one measured line tall.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim area As Rectangle = ClientRectangle
        ' Shrinking by one pixel on each side keeps the frame drawn at the end inside the control;
        ' a 100x40 client gives area (1, 1, 98, 38).
        area.Inflate(-1, -1)

        Dim oBackColor As Color = nBackColor
        Dim oForeColor As Color = MyBase.ForeColor

        If nOpacity = 100 Then
            oForeColor = Color.FromArgb(255, MyBase.ForeColor.R, MyBase.ForeColor.G, MyBase.ForeColor.B)
        Else
            ' The / result is a Double that is rounded to Integer when passed to FromArgb: opacity
            ' 50 gives 127.5, which rounds to the even 128.
            oForeColor = Color.FromArgb(nOpacity * 255 / 100, MyBase.ForeColor.R, MyBase.ForeColor.G, MyBase.ForeColor.B)
        End If

        Dim oForeBrush As New SolidBrush(oForeColor)
        Dim myFormat As New StringFormat()
        ' Only the measured height is used: the band always spans the full area width and is
        ' exactly one text height tall.
        Dim s As Size = TextRenderer.MeasureText(MyBase.Text, MyBase.Font)
        Dim textArea As New Rectangle(area.X, area.Y, area.Width, s.Height)

        ' The row of TextAlign picks where the band sits vertically, and the column picks the
        ' horizontal StringFormat alignment. LineAlignment is set to the same value and positions
        ' the text within the band.
        Select Case MyBase.TextAlign
            Case ContentAlignment.TopLeft
                myFormat.Alignment = StringAlignment.Near
                myFormat.LineAlignment = StringAlignment.Near
                textArea = New Rectangle(area.X, area.Y, area.Width, s.Height)
            Case ContentAlignment.TopCenter
                myFormat.Alignment = StringAlignment.Center
                myFormat.LineAlignment = StringAlignment.Center
                textArea = New Rectangle(area.X, area.Y, area.Width, s.Height)
            Case ContentAlignment.TopRight
                myFormat.Alignment = StringAlignment.Far
                myFormat.LineAlignment = StringAlignment.Far
                textArea = New Rectangle(area.X, area.Y, area.Width, s.Height)
            Case ContentAlignment.MiddleLeft
                myFormat.Alignment = StringAlignment.Near
                myFormat.LineAlignment = StringAlignment.Near
                ' Centers the band vertically: with area (1, 1, 98, 38) and a 16-pixel text
                ' height, Y = 1 + 22 / 2 = 12.
                textArea = New Rectangle(area.X, area.Y + (area.Height - s.Height) / 2, area.Width, s.Height)
            Case ContentAlignment.MiddleCenter
                myFormat.Alignment = StringAlignment.Center
                myFormat.LineAlignment = StringAlignment.Center
                textArea = New Rectangle(area.X, area.Y + (area.Height - s.Height) / 2, area.Width, s.Height)
            Case ContentAlignment.MiddleRight
                myFormat.Alignment = StringAlignment.Far
                myFormat.LineAlignment = StringAlignment.Far
                textArea = New Rectangle(area.X, area.Y + (area.Height - s.Height) / 2, area.Width, s.Height)
            Case ContentAlignment.BottomLeft
                myFormat.Alignment = StringAlignment.Near
                myFormat.LineAlignment = StringAlignment.Near
                ' Bottom rows put the band flush with the bottom of area: the same example gives Y
                ' = 1 + 22 = 23, so the band ends at 39, the inner edge of the frame.
                textArea = New Rectangle(area.X, area.Y + (area.Height - s.Height), area.Width, s.Height)

            Case ContentAlignment.BottomCenter
                myFormat.Alignment = StringAlignment.Center
                myFormat.LineAlignment = StringAlignment.Center
                textArea = New Rectangle(area.X, area.Y + (area.Height - s.Height), area.Width, s.Height)

            Case ContentAlignment.BottomRight
                myFormat.Alignment = StringAlignment.Far
                myFormat.LineAlignment = StringAlignment.Far
                textArea = New Rectangle(area.X, area.Y + (area.Height - s.Height), area.Width, s.Height)

        End Select

        ' The band is filled only when a back color other than Transparent is set, and its alpha
        ' follows the same opacity rule as the text color.
        If nBackColor <> Color.Transparent Then
            Dim alpha As Integer = 255
            If nOpacity <> 100 Then alpha = nOpacity * 255 / 100
            oBackColor = Color.FromArgb(alpha, MyBackColor.R, MyBackColor.G, MyBackColor.B)
            ' The size check keeps LinearGradientBrush from receiving an empty rectangle, which it
            ' rejects with an exception; an empty band falls through to the solid fill instead.
            If nFlatStyle = FlatStyle.Standard AndAlso textArea.Width > 0 AndAlso textArea.Height > 0 Then
                Dim cStart As Color = Color.FromArgb(alpha, MyBackColor.R, MyBackColor.G, MyBackColor.B)
                ' The gradient runs from the back color at the top to its RGB inverse at the
                ' bottom, for example (200, 50, 0) to (55, 205, 255), with both ends at the same
                ' alpha.
                Dim cEnd As Color = Color.FromArgb(alpha, 255 - oBackColor.R, 255 - oBackColor.G, 255 - oBackColor.B)
                Dim LinearBrush As New Drawing2D.LinearGradientBrush(textArea, cStart, cEnd, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(LinearBrush, textArea)
                LinearBrush.Dispose()
            Else
                Dim oBrush As New SolidBrush(oBackColor)
                e.Graphics.FillRectangle(oBrush, textArea)
                oBrush.Dispose()
            End If
        End If

        ' The text is drawn after the fill so that it stays on top of the band.
        e.Graphics.DrawString(MyBase.Text, MyBase.Font, oForeBrush, textArea, myFormat)
        oForeBrush.Dispose()
        myFormat.Dispose()


        ' The frame is always DarkGray and is drawn one pixel inside the control edge, around
        ' area.
        Select Case BorderType
            Case Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(Pens.DarkGray, area)
            Case Else
                ' Any style other than Solid becomes a zigzag hatch pen; the brush and pen are
                ' created for each paint and disposed right after use.
                Dim oBrushBack As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.ZigZag, Color.DarkGray)
                Dim penBack As New Pen(oBrushBack)
                e.Graphics.DrawRectangle(penBack, area)
                penBack.Dispose()
                oBrushBack.Dispose()

        End Select

    End Sub

    Property Extended() As Boolean
        Get
            Return lExtended
        End Get
        Set(ByVal value As Boolean)
            lExtended = value
            RaiseEvent ExtendedChanged(Me)
        End Set
    End Property
#Region "METODO_DIVERSIFICAZIONE"


    ''' <summary>
    ''' All three border setters raise the same BorderChanged event, so a handler cannot tell which
    ''' of the three values changed.
    ''' </summary>
    Property BorderSize() As Single
        Get
            Return nBorderSize
        End Get
        Set(ByVal value As Single)
            nBorderSize = value
            RaiseEvent BorderChanged(Me)
        End Set
    End Property

    Property BorderColor() As Color
        Get
            Return nBorderColor
        End Get
        Set(ByVal value As Color)
            nBorderColor = value
            RaiseEvent BorderChanged(Me)
        End Set
    End Property

    Property BorderColorSelected() As Color
        Get
            Return nBorderColorSelected
        End Get
        Set(ByVal value As Color)
            nBorderColorSelected = value
            RaiseEvent BorderChanged(Me)
        End Set
    End Property

#End Region
End Class
