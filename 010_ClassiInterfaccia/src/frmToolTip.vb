' Shows a balloon tip next to a control. The constructor splits the message into lines, sizes the
' balloon from their measured widths, picks a side of the control and sets the form position and
' the balloon and text rectangles. ShowToolTip applies the computed size and shows the form, and
' OnPaint draws the rounded body, the centred title and lines, and the pointer. Setting Delay
' starts a timer whose Tick hides the form once the delay has passed, and CloseToolTip moves that
' deadline into the past so the next tick hides it.
Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class frmToolTip

    Public Sub New(ByVal Control As Control, ByVal Message As String, Optional ByVal Title As String = "")

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Off while the constructor moves the form, and turned back on at the end so that the
        ' resize done in ShowToolTip repaints the whole balloon.
        ResizeRedraw = False
        cMessage = Message
        oControl = Control
        Dim nNumMsg As Integer = 0
        Dim nMaxWidth As Integer = 0
        Dim nMyHeight As Integer = 0
        cTitle = Title
        ' CrLf is tested first so that Windows line breaks are not split on Lf alone, which would
        ' leave a stray Cr at the end of each line.
        If cMessage.Contains(vbCrLf) Then
            MyMessages = cMessage.Split(New String() {vbCrLf}, StringSplitOptions.None)
        ElseIf cMessage.Contains(Chr(10)) Then
            MyMessages = cMessage.Split(Chr(10))
        ElseIf cMessage.Contains(vbCr) Then
            MyMessages = cMessage.Split(vbCr)
        Else
            ' A single-line message gets a two-slot array whose second slot stays Nothing, and the
            ' Nothing checks here and in OnPaint skip it.
            ReDim MyMessages(1)
            MyMessages(0) = cMessage
        End If

        nMaxWidth = 0
        nNumMsg = 0
        ' Line widths are measured with the same Font used for line height and drawing.

        For Each im As String In MyMessages
            ' Blank lines are neither counted nor measured, so they add no height.
            If im <> Nothing Then
                If im.Trim <> "" Then
                    nNumMsg += 1
                    nMaxWidth = Math.Max(nMaxWidth, TextRenderer.MeasureText(im, Font).Width)
                End If
            End If
        Next
        ' The height of one text line, used for the message lines and for the title.
        Dim nHeight As Integer = TextRenderer.MeasureText("X", Font).Height
        If cTitle.Trim <> "" Then
            nNumMsg += 1
        End If
        If nMaxWidth > MaximumSize.Width - Padding.Horizontal Then
            ' Too wide: one extra line height is added for each full usable width the text
            ' overflows. With MaximumSize.Width 300, Padding.Horizontal 20 and a widest line of
            ' 700, 700/280 = 2.5, so Int gives 2 extra lines and the width is capped at 300.
            nMyHeight = nHeight * nNumMsg + nHeight * Int(nMaxWidth / (MaximumSize.Width - Padding.Horizontal)) + Padding.Vertical
            nMaxWidth = MaximumSize.Width
        Else
            ' Fits: the height gets half the vertical padding and the width gets the whole
            ' horizontal padding.
            nMyHeight = nHeight * nNumMsg + Padding.Vertical / 2
            nMaxWidth += Padding.Horizontal
        End If
        MySize = New Size(nMaxWidth, nMyHeight)
        MyRectBallon = New Rectangle(0, 0, nMaxWidth, nMyHeight)
        ' The text area is inset by one eighth of the padding on each side. With
        ' Padding.Horizontal 16 it starts at x 2 and is 4 narrower than the balloon.
        MyClientRectangle = New Rectangle(Padding.Horizontal / 8,
                                          Padding.Vertical / 8,
                                          nMaxWidth - Padding.Horizontal / 4,
                                          nMyHeight - Padding.Vertical / 4)

        MyAnchor = AnchorStyles.None
        If Not oControl Is Nothing Then
            ' Going above or below needs room for the balloon plus the pointer's height.
            Dim mnMover As Integer = MySizeCone.Height
            Dim MyRect As Rectangle = oControl.RectangleToScreen(oControl.ClientRectangle)
            ' Sides are tried in order: above the control, then below it, then right, and left as
            ' the fallback.
            If MyRect.Top - MySize.Height - mnMover >= 0 Then
                'vado su
                MyAnchor = AnchorStyles.Bottom

                ' The form grows by the pointer height, and the pointer sits under the balloon, so
                ' the form's bottom edge touches the control's top.
                MySize.Height += mnMover
                Top = MyRect.Top - MySize.Height

                If MySize.Width > MyRect.Width Then
                    ' Wider than the control: the form is left-aligned with it but pulled back so
                    ' it ends at the primary screen's right edge. With a 1920 screen and a width
                    ' of 300, Left is at most 1620.
                    Left = Math.Min(MyRect.Left, SystemInformation.PrimaryMonitorSize.Width - MySize.Width)
                Else
                    ' Narrower than the control: the form is centred over it.
                    Left = MyRect.Left + (MyRect.Width - MySize.Width) / 2
                End If
            ElseIf MyRect.Bottom + mnMover + MySize.Height <= SystemInformation.PrimaryMonitorSize.Height Then
                'vado giù 
                MyAnchor = AnchorStyles.Top

                ' Below: the balloon and the text area move down by the pointer height, which
                ' leaves the top strip for the pointer.
                Top = MyRect.Bottom
                MySize.Height += mnMover
                MyRectBallon.Y += mnMover
                MyClientRectangle.Y += mnMover

                If MySize.Width > MyRect.Width Then
                    Left = Math.Min(MyRect.Left, SystemInformation.PrimaryMonitorSize.Width - MySize.Width)
                Else
                    Left = MyRect.Left + (MyRect.Width - MySize.Width) / 2
                End If
            Else
                ' To the side the pointer takes horizontal room, so its width of 20 is used.
                mnMover = MySizeCone.Width
                If MyRect.Right + mnMover + MySize.Width <= SystemInformation.PrimaryMonitorSize.Width Then
                    'a dx
                    MyAnchor = AnchorStyles.Left
                    MySize.Width += mnMover
                    MyRectBallon.X += mnMover
                    MyClientRectangle.X += mnMover
                    Left = MyRect.Right
                    ' Top follows the control but is pulled up so the form ends at the primary
                    ' screen's bottom edge.
                    Top = Math.Min(MyRect.Top, SystemInformation.PrimaryMonitorSize.Height - MySize.Height)
                Else
                    'a sx 
                    MyAnchor = AnchorStyles.Right
                    MySize.Width += mnMover
                    Left = MyRect.Left - MySize.Width
                    Top = Math.Min(MyRect.Top, SystemInformation.PrimaryMonitorSize.Height - MySize.Height)

                End If
            End If
            MyPointCenter = New Point(Width / 2, Height / 2)
        End If
        ResizeRedraw = True
    End Sub
    Public Property Delay As Integer
        Get
            Return CInt(nDelay)
        End Get
        Set(ByVal nValue As Integer)

            ' Each assignment restarts the countdown from now, so the value is a duration in
            ' milliseconds from the moment it is set.
            nDelay = nValue
            dDelay = Now
            TimerFrmToolTip.Start()

        End Set
    End Property
    Private cTitle As String = ""
    Private cMessage As String = ""
    Private oControl As Windows.Forms.Control
    Private MySize As Size
    Private MyClientRectangle As Rectangle
    Private MyMessages() As String
    Private MyRectBallon As Rectangle
    Private MyAnchor As AnchorStyles = AnchorStyles.None
    Private MyPointCenter As Point
    ''' <summary>
    ''' Pointer size: width is the base of the triangle and height is its length.
    ''' </summary>
    Private MySizeCone As New Size(20, 25)
    Private nDelay As Long = 0
    Private dDelay As Date
    Public Sub ShowToolTip()
        ' The form size is applied only here, so Width and Height match MySize only after this
        ' call.
        Size = MySize
        Show()
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        MyBase.OnPaint(e)

        ' The corner circles have a diameter of half the horizontal padding. With
        ' Padding.Horizontal 20 each corner is a 10 by 10 circle.
        Dim nOffSetX As Single = Padding.Horizontal / 2
        Dim oColor As Pen = Pens.LightBlue
        Dim oFill As Brush = Brushes.WhiteSmoke

        ' The body is filled as four corner circles plus overlapping rectangles that cover the
        ' space between them, which gives rounded corners.
        e.Graphics.FillEllipse(oFill, MyRectBallon.Left, MyRectBallon.Top, nOffSetX, nOffSetX)
        e.Graphics.FillEllipse(oFill, MyRectBallon.Right - nOffSetX, MyRectBallon.Top, nOffSetX, nOffSetX)
        e.Graphics.FillEllipse(oFill, MyRectBallon.Left, MyRectBallon.Bottom - nOffSetX, nOffSetX, nOffSetX)
        e.Graphics.FillEllipse(oFill, MyRectBallon.Right - nOffSetX, MyRectBallon.Bottom - nOffSetX, nOffSetX, nOffSetX)

        e.Graphics.FillRectangle(oFill, MyRectBallon.Left + nOffSetX / 2, MyRectBallon.Top, MyRectBallon.Width - nOffSetX, nOffSetX)
        e.Graphics.FillRectangle(oFill, MyRectBallon.Left + nOffSetX / 2, MyRectBallon.Bottom - nOffSetX, MyRectBallon.Width - nOffSetX, nOffSetX)
        e.Graphics.FillRectangle(oFill, MyRectBallon.Left + 1, MyRectBallon.Top + nOffSetX / 2, MyRectBallon.Width - 1, MyRectBallon.Height - nOffSetX)

        ' The outline is four quarter arcs at the corners joined by four straight edges, with
        ' Right and Bottom moved in by 1 so the lines stay inside the rectangle.
        e.Graphics.DrawArc(oColor, MyRectBallon.Left, MyRectBallon.Top, nOffSetX, nOffSetX, 180, 90)
        e.Graphics.DrawArc(oColor, MyRectBallon.Left, MyRectBallon.Bottom - nOffSetX - 1, nOffSetX, nOffSetX, -180, -90)
        e.Graphics.DrawArc(oColor, MyRectBallon.Right - nOffSetX - 1, MyRectBallon.Top, nOffSetX, nOffSetX, 0, -90)
        e.Graphics.DrawArc(oColor, MyRectBallon.Right - nOffSetX - 1, MyRectBallon.Bottom - nOffSetX - 1, nOffSetX, nOffSetX, 0, 90)
        'linee

        e.Graphics.DrawLine(oColor, MyRectBallon.Left + nOffSetX / 2, MyRectBallon.Top, MyRectBallon.Right - nOffSetX / 2, MyRectBallon.Top)
        e.Graphics.DrawLine(oColor, MyRectBallon.Left + nOffSetX / 2, MyRectBallon.Bottom - 1, MyRectBallon.Right - nOffSetX / 2, MyRectBallon.Bottom - 1)
        e.Graphics.DrawLine(oColor, MyRectBallon.Left, MyRectBallon.Top + nOffSetX / 2, MyRectBallon.Left, MyRectBallon.Bottom - nOffSetX / 2)
        e.Graphics.DrawLine(oColor, MyRectBallon.Right - 1, MyRectBallon.Top + nOffSetX / 2, MyRectBallon.Right - 1, MyRectBallon.Bottom - nOffSetX / 2)

        Dim nY As Integer = MyClientRectangle.Top + 1
        Dim nX As Integer = MyClientRectangle.Left
        ' The title is centred on its own line, and nY moves down by its measured height.
        If cTitle.Trim <> "" Then
            nX = MyClientRectangle.Left + (MyClientRectangle.Width - e.Graphics.MeasureString(cTitle, Font).Width) / 2
            e.Graphics.DrawString(cTitle, Font, Brushes.Black, nX, nY)
            nY += e.Graphics.MeasureString(cTitle, Font).Height
        End If

        For Each Msg As String In MyMessages
            If Not Msg Is Nothing Then

                ' Measuring with the text width as the wrap limit gives the wrapped width and
                ' height, so a long line is centred on its widest row and nY moves past all of its
                ' rows.
                nX = MyClientRectangle.Left + (MyClientRectangle.Width - e.Graphics.MeasureString(Msg, Font, MyClientRectangle.Width).Width) / 2
                e.Graphics.DrawString(Msg, Font, Brushes.Black, New RectangleF(nX, nY, MyClientRectangle.Right - nX, Height))
                nY += e.Graphics.MeasureString(Msg, Font, MyClientRectangle.Width).Height
            End If
        Next

        Dim Mypts() As Point

        ReDim Mypts(2)
        Select Case MyAnchor
            Case AnchorStyles.Bottom
                ' Pointer below the balloon: the triangle's base runs along the balloon's bottom
                ' and its tip is at the form's bottom centre. With Width 220 the base goes from x
                ' 100 to x 120.
                Mypts(0) = New Point(Width / 2 - MySizeCone.Width / 2, Height - MySizeCone.Height - 1)
                Mypts(1) = New Point(Width / 2, Height)
                Mypts(2) = New Point(Width / 2 + MySizeCone.Width / 2, Height - MySizeCone.Height - 1)
                e.Graphics.FillPolygon(oFill, Mypts)
                e.Graphics.DrawLine(oColor, Mypts(0), Mypts(1))
                e.Graphics.DrawLine(oColor, Mypts(1), Mypts(2))
            Case AnchorStyles.Top
                Mypts(0) = New Point(Width / 2 - MySizeCone.Width / 2, MySizeCone.Height + 1)
                Mypts(1) = New Point(Width / 2, 0)
                Mypts(2) = New Point(Width / 2 + MySizeCone.Width / 2, MySizeCone.Height + 1)
                e.Graphics.FillPolygon(oFill, Mypts)
                e.Graphics.DrawLine(oColor, Mypts(0), Mypts(1))
                e.Graphics.DrawLine(oColor, Mypts(1), Mypts(2))
            Case AnchorStyles.Left
                e.Graphics.DrawRectangle(Pens.Yellow, 0, 0, 10, 10)
            Case AnchorStyles.Right
                e.Graphics.DrawRectangle(Pens.Yellow, Me.Width - 10, 0, 10, 10)
        End Select

    End Sub

    Private Sub TimerFrmToolTip_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFrmToolTip.Tick
        ' The form is hidden once the time since Delay was set is longer than nDelay milliseconds.
        If Now > dDelay.AddMilliseconds(nDelay) Then
            TimerFrmToolTip.Stop()
            Hide()
        End If
    End Sub
    Public Sub CloseToolTip()
        ' Sets a 1 ms deadline that began 2 ms ago, so the next Tick hides the form. This happens
        ' only while the timer is running, which setting Delay starts.
        nDelay = 1
        dDelay = Now.AddMilliseconds(-2)
    End Sub
End Class
