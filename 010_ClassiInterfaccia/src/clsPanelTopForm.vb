' Draws a dark caption bar for a form: OnPaint lays down a two-half gradient, the icon, the
' caption text, an optional live clock and, in one mode, a small clickable icon. A one-second
' System.Timers.Timer drives the clock. Its Elapsed handler is attached only while ClockAlign is
' not None, and it requests a repaint on the UI thread. The clickable icon's bounds are stored in
' oRectLang during painting and read by CaptureMouseDown, so clicks register only after the icon
' has been painted at least once. Both the clock and that icon are placed in an area to the right
' of the caption text, recomputed on every paint.
Imports System.Drawing.Drawing2D

<System.Diagnostics.DebuggerStepThrough(), System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class clsPanelTopForm
    Inherits System.Windows.Forms.Panel

    Private cText As String = ""
    Private oIcon As System.Drawing.Icon
    Private oTextAlign As ContentAlignment = ContentAlignment.TopLeft

    Private lCloseButton As Boolean = True
    Private lMaxButton As Boolean = True
    Private lMinButton As Boolean = True
    ''' <summary>
    ''' Reserves room for the caption buttons: when True the text area stops 105 pixels short of the
    ''' client width, otherwise 32.
    ''' </summary>
    Private lControlBoxButtonEnabled As Boolean = True

    'Gestione Clock
    Private oTimerClock As New Timers.Timer(1000)

    'Gestione Motore Rete
    Private oRectLang As New Rectangle(0, 0, 0, 0)
    ''' <summary>
    ''' Raised by CaptureMouseDown on a left click inside RectLang.
    ''' </summary>
    Public Event RectangleLangEvent()

    ''' <summary>
    ''' None by default, so the timer stays stopped until ClockAlign is set to Left or Right.
    ''' </summary>
    Private oClockAlign As DefClockAlign = DefClockAlign.None
    'Constructor
    Public Sub New()
        ' ResizeRedraw makes every resize repaint the whole panel, which matters because both
        ' gradient halves are sized from Height. The mouse handler is attached only if
        ' LearningDebugger is True when the panel is constructed.
        MyBase.New()

        'Redraw on Resize
        ResizeRedraw = True
        'BackColor
        BackColor = Color.Black

        'Gestione Motore Rete
        If clsCulturMessages.LearningDebugger Then AddHandler MouseDown, AddressOf CaptureMouseDown
    End Sub

    'Gestione Motore Rete
    Private Sub CaptureMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The bounds test includes the Right and Bottom edges. While RectLangEnable is False
        ' (width 0, before the icon is first painted), no event is raised.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If RectLangEnable Then
                With RectLang
                    If e.X >= .X AndAlso e.X <= .Right AndAlso e.Y >= .Y AndAlso e.Y <= .Bottom Then
                        RaiseEvent RectangleLangEvent()
                    End If
                End With
            End If
        End If
    End Sub

    'Show Button Chiudi
    Public Property CloseButtonEnabled() As Boolean
        Get
            Return lCloseButton
        End Get
        Set(ByVal value As Boolean)
            lCloseButton = value
            Invalidate()
        End Set
    End Property
    'Show Button Massimizza
    Public Property MaxButtonEnabled() As Boolean
        Get
            Return lMaxButton
        End Get
        Set(ByVal value As Boolean)
            lMaxButton = value
            Invalidate()
        End Set
    End Property
    'Show Button Riduci
    Public Property MinButtonEnabled() As Boolean
        Get
            Return lMinButton
        End Get
        Set(ByVal value As Boolean)
            lMinButton = value
            Invalidate()
        End Set
    End Property
    Public Property ControlBoxButtonEnabled() As Boolean
        Get
            Return lControlBoxButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            lControlBoxButtonEnabled = value
            Invalidate()
        End Set
    End Property

    'Caption
    Property TextCaption() As String
        Get
            Return cText
        End Get
        Set(ByVal value As String)
            ' Unlike the button flags, setting the caption or icon does not invalidate; the new
            ' value shows at the next repaint.
            cText = value
        End Set
    End Property
    'Icon
    Property IconCaption() As Icon
        Get
            Return oIcon
        End Get
        Set(ByVal value As Icon)
            oIcon = value
        End Set
    End Property
    Property TextAlign() As ContentAlignment
        Get
            Return oTextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            oTextAlign = value
        End Set
    End Property
    Property ClockAlign() As DefClockAlign
        Get
            Return oClockAlign
        End Get
        Set(ByVal value As DefClockAlign)
            ' The handler is removed first, so repeated sets never attach it twice; removing a
            ' handler that is not attached has no effect.
            RemoveHandler oTimerClock.Elapsed, AddressOf CaptureTimerClock
            oTimerClock.Stop()
            oClockAlign = value
            ' The timer runs only for Left or Right; with None it stays stopped and no clock is
            ' drawn.
            If Not oClockAlign = DefClockAlign.None Then
                AddHandler oTimerClock.Elapsed, AddressOf CaptureTimerClock
                oTimerClock.Start()
            End If
            Invalidate()
        End Set
    End Property
    Private Sub CaptureTimerClock(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Elapsed fires on a thread-pool thread, so the repaint request is marshalled to the
        ' control's thread with Invoke when needed.
        If InvokeRequired Then
            Dim d As New System.Windows.Forms.MethodInvoker(AddressOf Invalidate)
            Invoke(d)
        Else
            Invalidate()
        End If
    End Sub

    'Paint
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Most drawing goes to a Graphics obtained from CreateGraphics. The outer Try discards any
        ' exception, so a failed paint leaves the bar partly drawn.
        Try
            SuspendLayout()
            MyBase.OnPaint(e)

            Dim nGraphics As Graphics = CreateGraphics()
            Dim nFont As Font = New Font(Font, FontStyle.Bold)

            ButtonRenderer.DrawButton(nGraphics, _
                                     Bounds, _
                                     False, _
                                     Windows.Forms.VisualStyles.PushButtonState.Normal)

            Dim nColor1, nColor2 As Color
            ' The default black background gets grey-to-dark halves at full alpha; any other
            ' BackColor fills both halves solid with that colour.
            If BackColor = Color.Black Then
                nColor1 = Color.FromArgb(255, 136, 136, 136)
                nColor2 = Color.FromArgb(255, 100, 100, 100)
            Else
                nColor1 = BackColor
                nColor2 = BackColor
            End If
            Dim oBrush1 As New LinearGradientBrush(New Rectangle(0, 0, Width, Height / 2), _
                                                   nColor1, _
                                                   nColor2, _
                                                   LinearGradientMode.Vertical)
            nGraphics.FillRectangle(oBrush1, New Rectangle(0, 0, Width, Height / 2))
            oBrush1.Dispose()
            If BackColor = Color.Black Then
                nColor1 = Color.FromArgb(255, 10, 10, 10)
                nColor2 = Color.FromArgb(255, 2, 2, 2)
            Else
                nColor1 = BackColor
                nColor2 = BackColor
            End If
            Dim oBrush2 As New LinearGradientBrush(New Rectangle(0, 0, Width, Height / 2), _
                                                   nColor1, _
                                                   nColor2, _
                                                   LinearGradientMode.Vertical)
            nGraphics.FillRectangle(oBrush2, New Rectangle(0, Height / 2, Width, Height / 2))
            oBrush2.Dispose()

            'Icon
            If Not oIcon Is Nothing Then
                Using nBitmap As Bitmap = oIcon.ToBitmap
                    ' The icon is scaled to 20 by 20 at (4,7), which is why the text starts at x
                    ' 28.
                    nGraphics.DrawImage(nBitmap, New Rectangle(4, 7, 20, 20))
                End Using
            End If
            'Text
            Dim nRectangleText As New Rectangle(28, 5, ClientRectangle.Width - IIf(lControlBoxButtonEnabled, 105, 32), ClientRectangle.Height - 12)
            ' The caption is drawn at a fixed point, its top offset by the system border height
            ' plus 6.
            nGraphics.DrawString(cText, nFont, Brushes.WhiteSmoke, _
                                 28, _
                                 SystemInformation.BorderSize.Height + 6)

            'DrawClock
            Try
                If Not oClockAlign = DefClockAlign.None Then
                    Dim nPointStart As Point = New Point(28, 5)
                    nRectangleText = New Rectangle(nPointStart, New Size(ClientRectangle.Width - IIf(lControlBoxButtonEnabled, 105, 32), ClientRectangle.Height - 12))
                    ' A non-blank caption pushes the area right by its measured width, truncated
                    ' to whole pixels, plus 3. For example, a 100-pixel caption moves X to 131 and
                    ' cuts Width to 192.
                    If cText.Trim <> "" Then
                        Dim nSizeWhitText As SizeF = nGraphics.MeasureString(cText, nFont, Width - 28).ToSize
                        nRectangleText.X += nSizeWhitText.Width + 3
                        nRectangleText.Width -= nSizeWhitText.Width + 3
                    End If
                    Dim nFormatStringLeft As New StringFormat
                    nFormatStringLeft.LineAlignment = StringAlignment.Center
                    ' Left places the clock right after the caption and Right against the right
                    ' end of the area; it is centred vertically in both cases.
                    If oClockAlign = DefClockAlign.Left Then
                        nFormatStringLeft.Alignment = StringAlignment.Near
                    Else
                        nFormatStringLeft.Alignment = StringAlignment.Far
                    End If

                    ' Time is shown as a two-digit hour, minute and second joined by dots, e.g.
                    ' 09.05.03.
                    nGraphics.DrawString(DateTime.Now.Hour.ToString("00") + "." + _
                    DateTime.Now.Minute.ToString("00") + "." + _
                    DateTime.Now.Second.ToString("00"), nFont, Brushes.WhiteSmoke, nRectangleText, nFormatStringLeft)
                    nFormatStringLeft.Dispose()
                End If
            Catch ex As Exception
            End Try

            'DrawRectLang
            Try
                ' This is the same area as for the clock, so when both are shown the icon sits at
                ' its right end.
                If clsCulturMessages.LearningDebugger Then
                    Dim nPointStart As Point = New Point(28, 5)
                    nRectangleText = New Rectangle(nPointStart, New Size(ClientRectangle.Width - IIf(lControlBoxButtonEnabled, 105, 32), ClientRectangle.Height - 12))
                    If cText.Trim <> "" Then
                        Dim nSizeWhitText As SizeF = nGraphics.MeasureString(cText, nFont, Width - 28).ToSize
                        nRectangleText.X += nSizeWhitText.Width + 3
                        nRectangleText.Width -= nSizeWhitText.Width + 3
                    End If
                    Dim nIconAdd As Icon = My.Resources.itaicon
                    Dim nSizeAdd As Size = New Size(nIconAdd.Width, nIconAdd.Height)
                    ' The icon size is clamped to the area, then made square from the limiting
                    ' side. A 32 by 32 icon in an 18-pixel-high area clamps to 32 by 18; since
                    ' width exceeds height, the width becomes 18.
                    If nSizeAdd.Width > nRectangleText.Width Then nSizeAdd.Width = nRectangleText.Width
                    If nSizeAdd.Height > nRectangleText.Height Then nSizeAdd.Height = nRectangleText.Height
                    If nSizeAdd.Width > nSizeAdd.Height Then
                        nSizeAdd.Width = nRectangleText.Height
                    ElseIf nSizeAdd.Width < nSizeAdd.Height Then
                        nSizeAdd.Height = nRectangleText.Width
                    End If
                    ' The hit rectangle is recomputed on every such paint, so after a resize the
                    ' click area follows where the icon is drawn.
                    oRectLang = New Rectangle(nRectangleText.Right - nSizeAdd.Width, nRectangleText.Y, nSizeAdd.Width, nSizeAdd.Height)
                    e.Graphics.DrawIcon(My.Resources.itaicon, New Rectangle(nRectangleText.Right - nSizeAdd.Width, nRectangleText.Y, nSizeAdd.Width, nSizeAdd.Height))
                End If
            Catch ex As Exception
            End Try
            ' The font and Graphics were created in this method, so they are disposed here before
            ' layout resumes.
            nFont.Dispose()
            nGraphics.Dispose()
            ResumeLayout()
        Catch ex As Exception
        End Try
    End Sub
    ReadOnly Property RectLang() As Rectangle
        Get
            Return oRectLang
        End Get
    End Property
    ReadOnly Property RectLangEnable() As Boolean
        Get
            ' Width stays 0 until the language icon has been painted, so this is what gates
            ' clicks.
            Return oRectLang.Width > 0
        End Get
    End Property

    Public Enum DefClockAlign
        None
        Left
        Right
    End Enum

End Class
