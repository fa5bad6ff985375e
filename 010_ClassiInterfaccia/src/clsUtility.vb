' Draws a glossy green progress bar on a panel, with a second panel that also centres a caption
' over it. Also trims the process's memory, and wraps standard controls and tool strip items so
' their Text passes through clsCulturMessages.Translate. Both bar panels repaint at once whenever
' MaxValue or Value is assigned, and the caption repaints through Invalidate. Each wrapper
' translates at the moment Text is assigned or TranslateObject is switched on, not while painting.
' After the base paint, each wrapper hands its Graphics and current text to
' clsCulturMessages.DrawTranslateDebug.
#Region "Imports"
Imports System.Drawing.Drawing2D
#End Region

''' <summary>
''' A panel that paints itself as a progress bar: a framed grey track with light bands at the top
''' and bottom, plus a green gradient fill whose width is Value relative to MaxValue.
''' </summary>
Public Class clsPanelProgressBarLikeVista
    Inherits Panel

#Region "Proprietà"
    ''' <summary>
    ''' The starting 0 keeps the fill hidden until MaxValue is given a positive value, because
    ''' OnPaint only fills when MaxValue &gt; 0.
    ''' </summary>
    Private nMaxValue As Long = 0
    ''' <summary>
    ''' Any Long is accepted and stored as given; OnPaint decides from it how wide the fill is.
    ''' </summary>
    Private nBarValue As Long = 0
    Private lMarque As Boolean = False
    Private WithEvents oTimerMarque As Timer = Nothing
#End Region

#Region "Metodi"
    Private nMarque As Long = 0
#End Region


#Region "New"
    ''' <summary>
    ''' ResizeRedraw makes every resize invalidate the whole client area, so the frame and fill are
    ''' rebuilt at the new size instead of only the newly exposed strip.
    ''' </summary>
    Sub New()
        MyBase.New()
        Me.ResizeRedraw = True
    End Sub
#End Region

    ''' <summary>
    ''' The setter stores the value and then paints at once. It makes a Graphics for the control and
    ''' runs the paint handlers through InvokePaint over the full client rectangle, so the bar
    ''' updates even while the UI thread is busy in a loop and no paint message is handled.
    ''' </summary>
    Public Property MaxValue() As Long
        Set(nMax As Long)
            nMaxValue = nMax
            Using oGraphics As Graphics = Me.CreateGraphics
                Me.InvokePaint(Me, New PaintEventArgs(oGraphics, Me.ClientRectangle))
            End Using
        End Set

        Get
            Return nMaxValue
        End Get
    End Property
    ''' <summary>
    ''' Setting Value repaints synchronously, the same way MaxValue does, so each assignment costs a
    ''' full redraw of frame, track and fill. Updating in a tight loop repaints once per call.
    ''' </summary>
    Public Property Value() As Long
        Set(nValue As Long)
            nBarValue = nValue
            Using oGraphics As Graphics = Me.CreateGraphics
                Me.InvokePaint(Me, New PaintEventArgs(oGraphics, Me.ClientRectangle))
            End Using
        End Set

        Get
            Return nBarValue
        End Get
    End Property

    ''' <summary>
    ''' Paints the track first and then the fill over it, all positioned relative to rct. That is
    ''' why the order of the drawing calls matters: each later call paints over earlier pixels.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Try


            ' SuspendLayout and ResumeLayout bracket the drawing so layout of child controls is
            ' held back while the bar is painted.
            Me.SuspendLayout()
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
            ' The layout comes from the whole client area, also when only part of it is repainted.
            Dim rct As Rectangle = Me.ClientRectangle

            ' These are the gradient's top and bottom colours for the fill. They are set again, to
            ' the same values, inside the fill branch.
            Dim clrTL As Color = Color.GreenYellow
            Dim clrBR As Color = Color.Green
            Dim br As LinearGradientBrush = Nothing

            '// "slightly" modify area
            rct.Inflate(-2, -2)
            ' Shrinking by 2 on each side and then shifting by 1 keeps the frame inside the client
            ' area. A client of 0,0,200,20 becomes 3,3,196,16, whose Right of 199 and Bottom of 19
            ' are the last pixel column and row.
            rct.Offset(1, 1)


            '// draw outer control frame
            e.Graphics.DrawRectangle(New Pen(Color.FromArgb(255, 178, 178, 178)), rct)
            ' The two side lines start at the fixed y of 10, not at rct.Top. With the 3,3,196,16
            ' rectangle, rows 3 to 9 of each side keep the lighter frame grey, and only the lower
            ' part is darkened.
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Left, 10, rct.Left, rct.Bottom)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Right, 10, rct.Right, rct.Bottom)
            ' This darkens the bottom edge of the frame from corner to corner. Together with the
            ' side lines it gives the track a shaded lower outline.
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Left, rct.Bottom, rct.Right, rct.Bottom)


            '// fill background (right part)
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 201, 201, 201)), rct.Left + 1, rct.Top + 1, rct.Width - 1, rct.Height - 1)


            ' The grey fill just drawn covers the inside of the frame: with rct 3,3,196,16 it
            ' spans x 4 to 198 and y 4 to 18. These six rows, from Top+1 to Top+6, here y 4 to 9,
            ' lay a light highlight over its top.
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 242, 242, 242)), rct.Left + 1, rct.Top + 1, rct.Right - 1, rct.Top + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 254, 254, 254)), rct.Left + 1, rct.Top + 1 + 1, rct.Right - 1, rct.Top + 1 + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 238, 238, 238)), rct.Left + 1, rct.Top + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 230, 230, 230)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 223, 223, 223)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 217, 217, 217)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1)


            ' The bottom band runs from Bottom-10 to Bottom-1 in pairs of shades. With Bottom 19
            ' that is y 9 to 18, so its first row overwrites y 9, the last row of the top
            ' highlight. On shorter controls the two bands overlap more.
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 203, 203, 203)), rct.Left + 1, rct.Bottom - 10, rct.Right - 1, rct.Bottom - 10)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 203, 203, 203)), rct.Left + 1, rct.Bottom - 9, rct.Right - 1, rct.Bottom - 9)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 205, 205, 205)), rct.Left + 1, rct.Bottom - 8, rct.Right - 1, rct.Bottom - 8)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 205, 205, 205)), rct.Left + 1, rct.Bottom - 7, rct.Right - 1, rct.Bottom - 7)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 209, 209, 209)), rct.Left + 1, rct.Bottom - 6, rct.Right - 1, rct.Bottom - 6)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 209, 209, 209)), rct.Left + 1, rct.Bottom - 5, rct.Right - 1, rct.Bottom - 5)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 213, 213, 213)), rct.Left + 1, rct.Bottom - 4, rct.Right - 1, rct.Bottom - 4)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 213, 213, 213)), rct.Left + 1, rct.Bottom - 3, rct.Right - 1, rct.Bottom - 3)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 234, 234, 234)), rct.Left + 1, rct.Bottom - 2, rct.Right - 1, rct.Bottom - 2)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 234, 234, 234)), rct.Left + 1, rct.Bottom - 1, rct.Right - 1, rct.Bottom - 1)
            ' This row lies on the frame's bottom edge but only between Left+1 and Right-1, so the
            ' corner pixels keep the colour drawn earlier.
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Left + 1, rct.Bottom, rct.Right - 1, rct.Bottom)

            ' Fill only when MaxValue is positive, so there is no division by zero, and the fill is
            ' at least 1 px wide, as the gradient brush takes no empty rectangle. The fill width
            ' is rct.Width * Value / MaxValue, a Double that is narrowed to Integer with rounding.
            ' For example, a 200 px wide client gives a 196 px track, and Value 30 of MaxValue 200
            ' gives 196 * 30 / 200 = 29.4, so 29 px. Value is not clamped to 0..MaxValue here.
            If MaxValue > 0 AndAlso CInt(rct.Width * Value / MaxValue) > 0 Then

                '// make the rectangle smaller for the glass part
                rct = New Rectangle(rct.Left, rct.Top, rct.Width * Value / MaxValue, rct.Height)
                ' With Vertical mode the gradient runs from clrTL at the fill's top edge to clrBR
                ' at its bottom edge. The narrowed rectangle is the brush's bounds, so the fill's
                ' width does not change the shading.
                clrTL = Color.GreenYellow
                clrBR = Color.Green

                '// construct the brush
                br = New LinearGradientBrush(rct, clrTL, clrBR, LinearGradientMode.Vertical)


                ' The fill is drawn over the grey track and highlight. Only the filled part hides
                ' them, and the rest of the track stays visible to the right.
                e.Graphics.FillRectangle(br, rct)

                ' These six rows repeat the track's highlight shades at alpha 128 over the fill's
                ' top rows. The green shows through half-covered, which gives the fill the same
                ' gloss as the empty track.
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 242, 242, 242)), rct.Left + 1, rct.Top + 1, rct.Right - 1, rct.Top + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 254, 254, 254)), rct.Left + 1, rct.Top + 1 + 1, rct.Right - 1, rct.Top + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 238, 238, 238)), rct.Left + 1, rct.Top + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 230, 230, 230)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 223, 223, 223)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 217, 217, 217)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1)
            End If
    
            ' This closes the layout suspension opened at the start of the paint.
            Me.ResumeLayout()

            ' The panel passes its Text and a fixed False, since this bar has no TranslateObject
            ' setting of its own.
            clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, False)
        Catch ex As Exception
            ' Any exception in the drawing above ends here, and only the base panel paint runs;
            ' whatever was already drawn stays.
            MyBase.OnPaint(e)

        End Try

    End Sub

End Class

''' <summary>
''' Paints the same bar as the panel above and then draws TextBar centred over it. It is
''' double-buffered, and the caption changes through Invalidate rather than a direct paint.
''' </summary>
Public Class clsPanelProgressBarLikeVistaText
    Inherits Panel

#Region "Proprietà"
    Private nMaxValue As Long = 0
    Private nBarValue As Long = 0
    ''' <summary>
    ''' It starts as an empty string rather than Nothing, so the Trim check in OnPaint works before
    ''' TextBar is ever set.
    ''' </summary>
    Private cTextValue As String = ""
    Private lMarque As Boolean = False
    Private WithEvents oTimerMarque As Timer = Nothing

#End Region

#Region "Metodi"
    Private nMarque As Long = 0
#End Region

#Region "New"
    Sub New()
        MyBase.New()
        ' Double buffering makes the many line draws in OnPaint appear in one step, so the caption
        ' does not flicker over a half-drawn bar on normal paints.
        Me.DoubleBuffered = True
        Me.ResizeRedraw = True
    End Sub
#End Region

    ''' <summary>
    ''' Like the panel above, storing the maximum triggers an immediate full repaint through
    ''' InvokePaint.
    ''' </summary>
    Public Property MaxValue() As Long
        Set(nMax As Long)
            nMaxValue = nMax
            Using oGraphics As Graphics = Me.CreateGraphics
                Me.InvokePaint(Me, New PaintEventArgs(oGraphics, Me.ClientRectangle))
            End Using
        End Set

        Get
            Return nMaxValue
        End Get
    End Property
    ''' <summary>
    ''' Each assignment repaints at once, caption included, because OnPaint always draws the text
    ''' after the bar.
    ''' </summary>
    Public Property Value() As Long
        Set(nValue As Long)
            nBarValue = nValue
            Using oGraphics As Graphics = Me.CreateGraphics
                Me.InvokePaint(Me, New PaintEventArgs(oGraphics, Me.ClientRectangle))
            End Using
        End Set

        Get
            Return nBarValue
        End Get
    End Property

    ''' <summary>
    ''' Unlike Value and MaxValue, the caption only invalidates the control. The redraw happens on
    ''' the next paint message, so several quick changes can merge into one paint.
    ''' </summary>
    Public Property TextBar() As String
        Set(cString As String)
            cTextValue = cString
            Me.Invalidate()
        End Set

        Get
            Return cTextValue
        End Get
    End Property

    ''' <summary>
    ''' The drawing up to the fill is the same as in clsPanelProgressBarLikeVista. The caption is
    ''' drawn last so it sits on top of both the grey track and the green fill.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Try

            Me.SuspendLayout()

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
            Dim rct As Rectangle = Me.ClientRectangle

            Dim clrTL As Color = Color.GreenYellow
            Dim clrBR As Color = Color.Green
            Dim br As LinearGradientBrush = Nothing

            '// "slightly" modify area
            rct.Inflate(-2, -2)
            rct.Offset(1, 1)


            '// draw outer control frame
            e.Graphics.DrawRectangle(New Pen(Color.FromArgb(255, 178, 178, 178)), rct)
            ' The side lines again start at the fixed y of 10, whatever the control's height.
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Left, 10, rct.Left, rct.Bottom)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Right, 10, rct.Right, rct.Bottom)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Left, rct.Bottom, rct.Right, rct.Bottom)


            '// fill background (right part)
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 201, 201, 201)), rct.Left + 1, rct.Top + 1, rct.Width - 1, rct.Height - 1)


            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 242, 242, 242)), rct.Left + 1, rct.Top + 1, rct.Right - 1, rct.Top + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 254, 254, 254)), rct.Left + 1, rct.Top + 1 + 1, rct.Right - 1, rct.Top + 1 + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 238, 238, 238)), rct.Left + 1, rct.Top + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 230, 230, 230)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1)

            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 223, 223, 223)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 217, 217, 217)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1)


            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 203, 203, 203)), rct.Left + 1, rct.Bottom - 10, rct.Right - 1, rct.Bottom - 10)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 203, 203, 203)), rct.Left + 1, rct.Bottom - 9, rct.Right - 1, rct.Bottom - 9)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 205, 205, 205)), rct.Left + 1, rct.Bottom - 8, rct.Right - 1, rct.Bottom - 8)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 205, 205, 205)), rct.Left + 1, rct.Bottom - 7, rct.Right - 1, rct.Bottom - 7)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 209, 209, 209)), rct.Left + 1, rct.Bottom - 6, rct.Right - 1, rct.Bottom - 6)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 209, 209, 209)), rct.Left + 1, rct.Bottom - 5, rct.Right - 1, rct.Bottom - 5)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 213, 213, 213)), rct.Left + 1, rct.Bottom - 4, rct.Right - 1, rct.Bottom - 4)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 213, 213, 213)), rct.Left + 1, rct.Bottom - 3, rct.Right - 1, rct.Bottom - 3)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 234, 234, 234)), rct.Left + 1, rct.Bottom - 2, rct.Right - 1, rct.Bottom - 2)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 234, 234, 234)), rct.Left + 1, rct.Bottom - 1, rct.Right - 1, rct.Bottom - 1)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(255, 141, 141, 141)), rct.Left + 1, rct.Bottom, rct.Right - 1, rct.Bottom)

            ' The same fill rule applies as in the other panel. Value above MaxValue gives a fill
            ' wider than the track: with a 196 px track, Value 300 of 200 gives 294 px.
            If MaxValue > 0 AndAlso CInt(rct.Width * Value / MaxValue) > 0 Then

                '// make the rectangle smaller for the glass part
                rct = New Rectangle(rct.Left, rct.Top, rct.Width * Value / MaxValue, rct.Height)
                clrTL = Color.GreenYellow
                clrBR = Color.Green

                '// construct the brush
                br = New LinearGradientBrush(rct, clrTL, clrBR, LinearGradientMode.Vertical)


                e.Graphics.FillRectangle(br, rct)

                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 242, 242, 242)), rct.Left + 1, rct.Top + 1, rct.Right - 1, rct.Top + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 254, 254, 254)), rct.Left + 1, rct.Top + 1 + 1, rct.Right - 1, rct.Top + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 238, 238, 238)), rct.Left + 1, rct.Top + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 230, 230, 230)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 223, 223, 223)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1)
                e.Graphics.DrawLine(New Pen(Color.FromArgb(128, 217, 217, 217)), rct.Left + 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1, rct.Right - 1, rct.Top + 1 + 1 + 1 + 1 + 1 + 1)
            End If

            ' A caption of only spaces counts as empty and draws nothing. If TextBar is set to
            ' Nothing, Trim throws here, and the Catch then runs only the base paint, after the
            ' bar has been drawn.
            If cTextValue.Trim <> "" Then
                ' rct was narrowed to the fill, so it is reset here. The text is centred over the
                ' whole client area, not over the filled part.
                rct = Me.ClientRectangle

                ' Centring on both axes puts the caption in the middle of the client rectangle.
                ' Text wider than the control is wrapped and clipped by DrawString within that
                ' rectangle.
                Dim oFile As New StringFormat
                oFile.LineAlignment = StringAlignment.Center
                oFile.Alignment = StringAlignment.Center

                ' The caption uses the panel's Font and ForeColor, so changing either property
                ' changes the caption on the next paint.
                e.Graphics.DrawString(cTextValue, Me.Font, New SolidBrush(Me.ForeColor), rct, oFile)

            End If

            Me.ResumeLayout()

            ' As in the other panel, a fixed False goes along with the panel's Text.
            clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, False)
        Catch ex As Exception
            ' This runs only when an exception was thrown above; the rest of that paint is
            ' skipped.
            MyBase.OnPaint(e)

        End Try

    End Sub
  
End Class


''' <summary>
''' Shrinks the current process's memory on request: a forced garbage collection, then a request to
''' Windows to trim the working set.
''' </summary>
Public Class MemoryManagement
    ''' <summary>
    ''' This is the kernel32 SetProcessWorkingSetSize entry point, declared with Integer sizes and
    ''' taking the process handle as IntPtr.
    ''' </summary>
    Private Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As Integer, ByVal maximumWorkingSetSize As Integer) As Integer


    ''' <summary>
    ''' Can be called at any time from any code; every exception is swallowed, so a failure leaves
    ''' memory as it was and reports nothing.
    ''' </summary>
    Public Shared Sub FlushMemory()
        Try
            ' A full collection first frees the managed objects that are unreachable.
            GC.Collect()
            ' Waiting for the finalizers lets them finish before the working set is trimmed, so
            ' memory they release is included.
            GC.WaitForPendingFinalizers()

            ' The trim is only attempted on NT-family Windows; on other platforms only the garbage
            ' collection runs.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Passing -1 for both the minimum and maximum asks Windows to remove as many pages
                ' as possible from the process's working set. Trimmed pages are read back in when
                ' they are next used.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class

#Region "Classi Traduzione degli Oggetti Base"

''' <summary>
''' A Label whose Text can be translated on assignment, and whose font size follows the scale factor
''' applied by ScaleControl, with a floor of 8 points.
''' </summary>
Public Class clsLabel
    Inherits Label

#Region "Property"

    ''' <summary>
    ''' The factor starts at 0,0, so the scaling branch in ScaleFactor is skipped until a real
    ''' factor arrives.
    ''' </summary>
    Private oScaleFactor As New SizeF

    ''' <summary>
    ''' Both accessors pass straight through to the base font; the scaled size is written into it by
    ''' the ScaleFactor setter.
    ''' </summary>
    Overrides Property Font As System.Drawing.Font
        Get
            ' The ScaleFactor setter has already stored the scaled size in the base font.
            Return MyBase.Font
        End Get

        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property

    ''' <summary>
    ''' False by default, so text is stored untranslated unless the flag is switched on.
    ''' </summary>
    Private lTranslateObject As Boolean

    ''' <summary>
    ''' Turning the flag on translates the text already present, and assigning Text later translates
    ''' the new text. Text set before or after the flag is therefore translated exactly once.
    ''' Turning the flag off does not bring the untranslated text back, and turning it on a second
    ''' time translates the current text again.
    ''' </summary>
    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            ' In the designer the text is left as typed, so the form stores the untranslated text.
            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    ''' <summary>
    ''' The getter returns what was stored, which is the translated text whenever the flag was on at
    ''' assignment time.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

    ''' <summary>
    ''' The base class scales bounds first; then the same factor is handed to ScaleFactor to resize
    ''' the font.
    ''' </summary>
    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        MyBase.ScaleControl(factor, specified)

        ScaleFactor = factor
    End Sub

    ''' <summary>
    ''' The property is declared without a type; the stored value is converted to SizeF on
    ''' assignment.
    ''' </summary>
    Public Property ScaleFactor
        Get
            Return oScaleFactor
        End Get
        Set(ByVal oValue)
            oScaleFactor = oValue

            ' The font is only resized when at least one part of the factor is non-zero. A factor
            ' of 0 wide but non-zero high gives a computed size of 0, which the floor raises to 8.
            If oScaleFactor.Width <> 0 OrElse oScaleFactor.Height <> 0 Then
                Dim FontMinimo As Single = 8
                ' Only the width factor is used, and it multiplies the current size, so repeated
                ' scaling compounds. A 10 pt font scaled by 1.25 twice becomes 12.5 and then
                ' 15.625 pt, while 9 pt by 0.75 gives 6.75, raised to 8.
                Dim FontCalcolatoControl As Single = Me.Font.Size * oScaleFactor.Width
                If FontCalcolatoControl < FontMinimo Then
                    FontCalcolatoControl = FontMinimo
                End If
                ' The new font keeps the family and style and goes through the Font override into
                ' the base label.
                Me.Font = New Font(Font.FontFamily, FontCalcolatoControl, Font.Style)
            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    ''' <summary>
    ''' The label paints normally first; the debug drawing then goes over it with the stored text
    ''' and the translation flag.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)
    End Sub

#End Region

End Class

''' <summary>
''' A CheckBox with the same translate-on-assign Text and flag as clsLabel, but without the font
''' scaling.
''' </summary>
Public Class clsCheckBox
    Inherits CheckBox

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            ' The existing caption is translated the moment the flag becomes True outside the
            ' designer.
            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            ' Translation needs the flag and runtime together; otherwise the text is stored
            ' exactly as given.
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    ''' <summary>
    ''' The base check box paints first, and DrawTranslateDebug draws over it.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)

        clsCulturMessages.DrawTranslateDebug(pevent.Graphics, MyBase.Text, TranslateObject)

    End Sub
#End Region

End Class

''' <summary>
''' A GroupBox whose caption follows the same translate-on-assign rules.
''' </summary>
Public Class clsGroupBox
    Inherits GroupBox

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            ' Switching the flag on translates the caption already set, for example by the
            ' designer code.
            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            ' New captions are translated only while the flag is on at runtime.
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)

    End Sub

#End Region

End Class

''' <summary>
''' A ToolStripButton with the same Text translation as the controls above.
''' </summary>
Public Class clsToolStripButton
    Inherits ToolStripButton

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            ' Outside the designer, switching the flag on translates the button's current text
            ' once.
            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    ''' <summary>
    ''' The debug drawing uses the item's own Graphics after the base button paint.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)

    End Sub

#End Region

End Class

''' <summary>
''' The same translation wrapper is applied to the general ToolStripItem.
''' </summary>
Public Class clsToolStripItem
    Inherits ToolStripItem

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            ' The flag is checked on every assignment, so text set while it is off stays
            ' untranslated.
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)

    End Sub

#End Region

End Class

''' <summary>
''' A menu item whose Text is translated on assignment while TranslateObject is on.
''' </summary>
Public Class clsToolStripMenuItem
    Inherits ToolStripMenuItem

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            ' Assigned menu text is translated outside the designer when the flag is set.
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)

    End Sub

#End Region

End Class

''' <summary>
''' A tool strip text box whose Text property follows the translation rule when it is assigned
''' through this property.
''' </summary>
Public Class clsToolStripTextBox
    Inherits ToolStripTextBox

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            ' With the flag on, a value assigned to Text in code is stored in translated form, not
            ' as given.
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)

    End Sub

#End Region

End Class

''' <summary>
''' A tool strip label with the same translate-on-assign behaviour.
''' </summary>
Public Class clsToolStripLabel
    Inherits ToolStripLabel

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            ' Assigned label text is translated only when the flag is on and the item is not in
            ' design mode.
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)

    End Sub

#End Region

End Class

''' <summary>
''' A ContextMenuStrip whose own Text uses the same translation rule; the items it holds are not
''' translated by this class.
''' </summary>
Public Class clsContextMenuStrip
    Inherits ContextMenuStrip

#Region "Property"

    Private lTranslateObject As Boolean

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal lTranslate As Boolean)
            lTranslateObject = lTranslate

            ' Switching the flag on outside the designer translates the strip's current Text once.
            If lTranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(MyBase.Text)
            End If

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal cText As String)
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(cText)

            Else
                MyBase.Text = cText

            End If
        End Set
    End Property

#End Region

#Region "OnPaint"

    ''' <summary>
    ''' After the strip's normal paint, DrawTranslateDebug receives its Text and flag.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        clsCulturMessages.DrawTranslateDebug(e.Graphics, MyBase.Text, TranslateObject)

    End Sub

#End Region

End Class

#End Region
