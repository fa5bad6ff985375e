' A Windows Forms button that shows a clsTipoUbicazione: the object's description becomes the
' caption, its image is scaled into the upper area, and a grey gradient strip along the bottom
' holds the text. Text, Image, Font and ForeColor read from and write to the bound object when one
' is set, and fall back to the base button otherwise. Assigning TipoUbicazione moves the
' FontChanged and ForeColorChanged subscriptions from the old object to the new one, so either
' change repaints the button. Mouse and Enabled events update a private state that OnPaint reads
' to pick the border colour.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports System.Windows.Forms.VisualStyles

Public Class clsButtonTipoUbicazione
    Inherits Button

    ''' <summary>
    ''' The visual state OnPaint uses to choose the border pen; it is written only through
    ''' MyPushButtonState, which enforces the disabled rule.
    ''' </summary>
    Private oMyPushButtonState As PushButtonState = PushButtonState.Normal
    Private lLastPressed As Boolean = False
    Private lHotWhenPressed As Boolean = True
    Private oTipoUbicazione As clsTipoUbicazione = Nothing
    Private nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised

    Public Sub New(TipoUbicazione As clsTipoUbicazione)
        MyBase.New()
        Me.UseCompatibleTextRendering = True
        Me.UseVisualStyleBackColor = True
        ' No object is bound yet, so the overridden ForeColor setter stores black on the base
        ' control.
        ForeColor = Color.Black
        Me.BackColor = Color.Transparent
        Me.TipoUbicazione = TipoUbicazione
    End Sub

    Public Property TipoUbicazione As clsTipoUbicazione
        Get
            Return oTipoUbicazione
        End Get
        Set(ByVal value As clsTipoUbicazione)
            ' The old object's handlers are removed before replacement so it no longer invalidates
            ' this button, and its event list no longer holds a reference to it.
            If Not oTipoUbicazione Is Nothing Then
                RemoveHandlerTipoUbicazione()
            End If
            oTipoUbicazione = value
            If Not oTipoUbicazione Is Nothing Then
                Text = oTipoUbicazione.Descr
                TextAlign = System.Drawing.ContentAlignment.BottomCenter
                ' The new object is already stored, so the overridden ForeColor setter writes the
                ' object's own colour back to it and invalidates.
                ForeColor = oTipoUbicazione.ForeColor
                ' Size is copied only once here; later size changes on the object are not
                ' followed, because only Font and ForeColor events are hooked.
                Size = oTipoUbicazione.Size

                AddHandlerTipoUbicazione()
            End If
        End Set
    End Property

    Private Sub AddHandlerTipoUbicazione()
        AddHandler oTipoUbicazione.FontChanged, AddressOf CaptureFontChanged
        AddHandler oTipoUbicazione.ForeColorChanged, AddressOf CaptureForeColorChanged
    End Sub

    Private Sub RemoveHandlerTipoUbicazione()
        RemoveHandler oTipoUbicazione.FontChanged, AddressOf CaptureFontChanged
        RemoveHandler oTipoUbicazione.ForeColorChanged, AddressOf CaptureForeColorChanged
    End Sub

    ''' <summary>
    ''' The argument is ignored: the Font and ForeColor getters read straight from the bound object,
    ''' so a repaint is enough to show the change.
    ''' </summary>
    Private Sub CaptureFontChanged(TipoUbicazione As clsTipoUbicazione)
        Invalidate()
    End Sub

    Private Sub CaptureForeColorChanged(TipoUbicazione As clsTipoUbicazione)
        Invalidate()
    End Sub

    ''' <summary>
    ''' While the control is disabled, any requested state becomes Disabled, so mouse events cannot
    ''' make a disabled button look hot or pressed.
    ''' </summary>
    Private Property MyPushButtonState As PushButtonState
        Get
            Return oMyPushButtonState
        End Get
        Set(ByVal value As PushButtonState)
            If Enabled Then
                oMyPushButtonState = value
            Else
                oMyPushButtonState = PushButtonState.Disabled
            End If
        End Set
    End Property

    Private Sub MyMouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        MyPushButtonState = PushButtonState.Hot
    End Sub

    Private Sub MyMouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        MyPushButtonState = PushButtonState.Normal
    End Sub

    ''' <summary>
    ''' No mouse-up handler exists, so after a press the state stays Pressed until the next move
    ''' sets Hot or a leave sets Normal.
    ''' </summary>
    Private Sub MyMouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        MyPushButtonState = PushButtonState.Pressed
    End Sub

    ''' <summary>
    ''' The base call runs first, and Enabled already holds the new value when it is tested.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        If Not Enabled Then
            MyPushButtonState = PushButtonState.Disabled
        Else
            MyPushButtonState = PushButtonState.Normal
        End If
    End Sub

    ''' <summary>
    ''' The caption strip sits cv pixels above the bottom and is as tall as the measured text; the
    ''' image area sits above it, inset by Bordo. For a 128x128 client with text 15 high, the strip
    ''' is (2,110,124,15) and the image area is (3,3,120,104).
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim Bordo As Integer = 3
        Dim BordoInterno As Integer = 2
        Dim cv As Integer = 3
        pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle)
        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim oRettangolo = Me.ClientRectangle
        ' Shrinking by one pixel on each side keeps the outline inside the client area, because
        ' DrawRectangle covers width+1 pixels: a 128 client gives a rectangle at (1,1,126,126)
        ' whose right edge is at 127.
        oRettangolo.Inflate(-1, -1)
        pevent.Graphics.FillRectangle(Brushes.Black, oRettangolo)
        ' Hot gives orange, Pressed gives dark orange, Disabled gives dark grey, and Default or
        ' Normal give black.
        Select Case MyPushButtonState
            Case PushButtonState.Default
                pevent.Graphics.DrawRectangle(Pens.Black, oRettangolo)
            Case PushButtonState.Disabled
                pevent.Graphics.DrawRectangle(Pens.DarkGray, oRettangolo)
            Case PushButtonState.Hot
                pevent.Graphics.DrawRectangle(Pens.Orange, oRettangolo)
            Case PushButtonState.Normal
                pevent.Graphics.DrawRectangle(Pens.Black, oRettangolo)
            Case PushButtonState.Pressed
                pevent.Graphics.DrawRectangle(Pens.DarkOrange, oRettangolo)
        End Select
        Dim oRettangoloImmagine As Rectangle = Me.ClientRectangle
        Dim oDimensToStr As SizeF = pevent.Graphics.MeasureString(Text, Font)
        Dim nAltezzaStr As Integer = CInt(oDimensToStr.Height)
        Dim nLargStr As Integer = CInt(oDimensToStr.Width)
        Dim oRettangoloToStr As New Rectangle(BordoInterno, Me.ClientRectangle.Height - nAltezzaStr - cv, Me.ClientRectangle.Width - BordoInterno * 2, nAltezzaStr)
        Dim oRettangoloToAct As New Rectangle(Me.ClientRectangle.Width - nAltezzaStr - BordoInterno, cv, nAltezzaStr, Me.ClientRectangle.Height - cv * 2 - nAltezzaStr)
        oRettangoloImmagine.Width = Me.ClientRectangle.Width - Bordo * 2 - BordoInterno
        oRettangoloImmagine.Height = Me.ClientRectangle.Height - Bordo * 2 - nAltezzaStr - cv
        oRettangoloImmagine.X = Bordo
        oRettangoloImmagine.Y = Bordo

        If Not Image Is Nothing Then
            Try
                Dim img1W As Integer = Image.Width
                Dim img1H As Integer = Image.Height
                Dim img2W As Integer = oRettangoloImmagine.Width
                Dim img2H As Integer = oRettangoloImmagine.Height
                Dim NewXW As Integer = 0
                Dim NewXH As Integer = 0
                ' If either height is zero, the ratio is infinite or undefined and CDec throws;
                ' the empty Catch then skips the image and painting continues.
                Dim IW1_H1 As Decimal = CDec(img1W / img1H)
                Dim IW2_H2 As Decimal = CDec(img2W / img2H)
                Dim PX As Integer = 0
                Dim PY As Integer = 0
                ' Aspect fit: a 200x100 image (ratio 2.0) in a 120x104 area (about 1.15) is wider,
                ' so it is drawn 120 wide and 100*120/200 = 60 high.
                If IW1_H1 > IW2_H2 Then
                    NewXW = img2W
                    NewXH = CInt((img1H * NewXW) / img1W)
                ElseIf IW1_H1 < IW2_H2 Then
                    NewXH = img2H
                    NewXW = CInt((img1W * NewXH) / img1H)
                Else
                    NewXH = img2H
                    NewXW = img2W
                End If
                If NewXW < img2W Then
                    PX = CInt((img2W - NewXW) / 2)
                End If
                ' Centring offset: in that example PY = (104-60)/2 = 22, so the image is drawn at
                ' (3,25,120,60).
                If NewXH < img2H Then
                    PY = CInt((img2H - NewXH) / 2)
                End If
                pevent.Graphics.DrawImage(Image, PX + oRettangoloImmagine.X, PY + oRettangoloImmagine.Y, NewXW, NewXH)
            Catch ex As Exception
            End Try
        End If

        Dim TermineScura As Color
        Dim Terminechiara As Color
        Dim FlBrush As LinearGradientBrush
        ' A LinearGradientBrush throws on a rectangle with zero width or height, so the strip is
        ' painted only when it has area.
        If oRettangoloToStr.Width > 0 And oRettangoloToStr.Height > 0 Then
            Dim Alpha As Integer = 255
            TermineScura = Color.FromArgb(Alpha, 200, 200, 200)
            Terminechiara = Color.FromArgb(Alpha, 150, 150, 150)
            FlBrush = New LinearGradientBrush(oRettangoloToStr, TermineScura, Terminechiara, LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(FlBrush, oRettangoloToStr)
            FlBrush.Dispose()
            TermineScura = Color.FromArgb(Alpha, 236, 236, 236)
            Terminechiara = Color.FromArgb(Alpha, 200, 200, 200)
            ' A second, lighter gradient over the top half gives the strip a glossy look; CInt
            ' rounds half to even, so a 15-pixel strip gives a top band of 8.
            FlBrush = New LinearGradientBrush(New Rectangle(oRettangoloToStr.X, oRettangoloToStr.Y, oRettangoloToStr.Width, CInt(oRettangoloToStr.Height / 2)), TermineScura, Terminechiara, LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(FlBrush, New Rectangle(oRettangoloToStr.X, oRettangoloToStr.Y, oRettangoloToStr.Width, CInt(oRettangoloToStr.Height / 2)))
            FlBrush.Dispose()
        End If


        Dim oForeBrush As New SolidBrush(ForeColor)
        ' Text narrower than the strip is centred by hand at the strip's top, text of exactly the
        ' strip's width is drawn into the strip, and wider text is cut and ends with dots.
        If nLargStr < oRettangoloToStr.Width Then
            pevent.Graphics.DrawString(Text, Font, oForeBrush, CSng(oRettangoloToStr.Left + (oRettangoloToStr.Width - nLargStr) / 2), oRettangoloToStr.Top)
        ElseIf nLargStr = oRettangoloToStr.Width Then
            pevent.Graphics.DrawString(Text, Font, oForeBrush, oRettangoloToStr)
        Else
            Dim ToStr As String = Text
            Dim i As Integer = 0
            ' The first pass keeps the whole text and adds the dots. Each later pass drops one
            ' more trailing character of Text, until the measured width fits the strip or all of
            ' Text is cut, leaving the dots.
            While nLargStr > oRettangoloToStr.Width And i <= Text.Length
                ToStr = Text.Substring(0, Text.Length - i) & "..."
                nLargStr = CInt(pevent.Graphics.MeasureString(ToStr, Font).Width)
                i += 1
            End While
            ' Only for cut text, a disabled button draws the caption at half alpha of ForeColor.
            If Enabled Then
                pevent.Graphics.DrawString(ToStr, Font, oForeBrush, oRettangoloToStr)
            Else
                Using oHalfBrush As New SolidBrush(Color.FromArgb(128, ForeColor.R, ForeColor.G, ForeColor.B))
                    pevent.Graphics.DrawString(ToStr, Font, oHalfBrush, oRettangoloToStr)
                End Using
            End If
        End If
        oForeBrush.Dispose()
    End Sub

    ''' <summary>
    ''' The setter invalidates so the control repaints after any change.
    ''' </summary>
    Public Property VisualInternalStyle As DefVisualInternalStyle
        Get
            Return nVisualInternalStyle
        End Get
        Set(ByVal value As DefVisualInternalStyle)
            nVisualInternalStyle = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The setter invalidates so the control repaints after any change.
    ''' </summary>
    Public Property LastPressed As Boolean
        Get
            Return lLastPressed
        End Get
        Set(ByVal value As Boolean)
            lLastPressed = value
            Invalidate()
        End Set
    End Property

    Public Property HotWhenPressed As Boolean
        Get
            Return lHotWhenPressed
        End Get
        Set(ByVal value As Boolean)
            lHotWhenPressed = value
        End Set
    End Property

    ''' <summary>
    ''' The getter ignores the base text: it returns the bound object's description, or an empty
    ''' string when none is bound. The setter writes to the base control only.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            If Not oTipoUbicazione Is Nothing Then
                Return oTipoUbicazione.Descr
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base Image so the picture lives on the bound object; with no object bound, the
    ''' getter returns Nothing and the setter does nothing.
    ''' </summary>
    Public Shadows Property Image As Image
        Get
            If Not oTipoUbicazione Is Nothing Then
                Return oTipoUbicazione.ImmagineEsterna
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Image)
            If Not TipoUbicazione Is Nothing Then
                oTipoUbicazione.ImmagineEsterna = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shadows rather than overrides, so the fixed 128x128 applies only when the member is reached
    ''' through this type.
    ''' </summary>
    Public Shadows ReadOnly Property PreferredSize As Size
        Get
            Return New Size(128, 128)
        End Get
    End Property

    ''' <summary>
    ''' When an object is bound, the font is stored on that object and the button is invalidated
    ''' here directly.
    ''' </summary>
    Public Overrides Property Font As Font
        Get
            If Not oTipoUbicazione Is Nothing Then
                Return oTipoUbicazione.Font
            Else
                Return MyBase.Font
            End If
        End Get
        Set(value As Font)
            If Not oTipoUbicazione Is Nothing Then
                oTipoUbicazione.Font = value
                Invalidate()
            Else
                MyBase.Font = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same redirection as Font: the colour is stored on the bound object when one exists,
    ''' otherwise on the base control.
    ''' </summary>
    Public Overrides Property ForeColor As Color
        Get
            If Not oTipoUbicazione Is Nothing Then
                Return oTipoUbicazione.ForeColor
            Else
                Return MyBase.ForeColor
            End If
        End Get
        Set(value As Color)
            If Not oTipoUbicazione Is Nothing Then
                oTipoUbicazione.ForeColor = value
                Invalidate()
            Else
                MyBase.ForeColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Explicit values start at 1, so a zero value matches neither member; the field defaults to
    ''' Raised.
    ''' </summary>
    Public Enum DefVisualInternalStyle
        Raised = 1
        Sunken = 2
    End Enum
End Class
