' A startup splash form whose constructor shows the window, runs StartEvolutiuon on it, then
' disposes the form and ends the process. The nested Label subclass draws a pointed, smoothed
' shape filled with a green radial gradient. UpdateMarque creates that shape inside pnlBar, slides
' it right one step per call and wraps it back to the left. UpdateMarque and SetMessage both
' refresh and pump messages, so the form keeps repainting while the constructor is still busy.
Imports System.Drawing.Drawing2D
Public Class frmStartEvolution

    ''' <summary>
    ''' Transparent label that paints only a gradient-filled arrow shape; its alpha rises each time
    ''' the marquee wraps.
    ''' </summary>
    Private Class clsPanelProgBarMarqueStart
        Inherits Label

        Private oBrush As System.Drawing.Drawing2D.PathGradientBrush = Nothing
        Private oPath As System.Drawing.Drawing2D.GraphicsPath = Nothing
        ''' <summary>
        ''' Alpha of the gradient's centre colour, kept within 0 to 255.
        ''' </summary>
        Private nAlphaValue As Integer = 128
        Private nIncrementAlpha As Integer = 64
        Public Sub New()
            MyBase.new()
            Me.BackColor = color.Transparent
            ForeColor = color.LightGreen
            AutoSize = False
            text = ""
        End Sub
        ''' <summary>
        ''' With a step of 64 the alpha goes 128, then 192, then 255 (256 is clamped) and stays
        ''' there.
        ''' </summary>
        Public Sub IncrementAlphaColor()
            If nAlphaValue + nIncrementAlpha <= 255 Then
                nAlphaValue += nIncrementAlpha
                CreateBrush()
            Else
                nAlphaValue = 255
                CreateBrush()
            End If

        End Sub
        ''' <summary>
        ''' Does nothing until OnPaint has built oPath, so alpha changes before the first paint only
        ''' take effect once a later paint creates the brush.
        ''' </summary>
        Private Sub CreateBrush()
            Try
                If oPath IsNot Nothing Then
                    If oBrush IsNot Nothing Then oBrush.Dispose()
                    oBrush = New PathGradientBrush(oPath)
                    oBrush.CenterColor = Color.FromArgb(nAlphaValue _
                                                        , Me.ForeColor.R, Me.ForeColor.G, Me.ForeColor.B)
                    ' Centres the glow near the right-hand tip, half the height in from the right
                    ' edge.
                    oBrush.CenterPoint = New PointF(Me.ClientRectangle.Width - Me.ClientRectangle.Height / 2, Me.ClientRectangle.Height / 2)
                    oBrush.SurroundColors = New Color() {Color.Transparent, Color.Transparent, Color.Transparent, Color.Transparent}
                End If
            Catch e As Exception

            End Try
        End Sub
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            Try
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                ' The path is built only once, from the size at first paint, so later resizes keep
                ' the old shape.
                If oPath Is Nothing Then
                    oPath = New GraphicsPath
                    With New Drawing2D.GraphicsPath
                        .AddPolygon(New PointF() {New PointF(1, Me.ClientRectangle.Height / 2), _
                                                  New PointF(3, Me.ClientRectangle.Height / 2 - 1), _
                                                  New PointF(Me.ClientRectangle.Width - Me.ClientRectangle.Height / 2 - 5, 1), _
                                                  New PointF(Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height / 2), _
                                                  New PointF(Me.ClientRectangle.Width - Me.ClientRectangle.Height / 2 - 5, Me.ClientRectangle.Height - 1), _
                                                  New PointF(3, Me.ClientRectangle.Height / 2 + 1), _
                                                  New PointF(1, Me.ClientRectangle.Height / 2)})
                        ' The polygon's points become a closed curve, which rounds the pointed
                        ' outline.
                        oPath.AddClosedCurve(.PathPoints)
                    End With
                End If
                If oBrush Is Nothing Then CreateBrush()
                e.Graphics.FillPath(oBrush, oPath)
            Catch e_ As Exception

            End Try
        End Sub


    End Class
    ''' <summary>
    ''' Created the first time UpdateMarque runs, not in the constructor.
    ''' </summary>
    Private prgBarMarque As clsPanelProgBarMarqueStart
    ''' <summary>
    ''' Pixels the bar moves on each UpdateMarque call.
    ''' </summary>
    Private nDirection As Integer = 1

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        Try
            PictureBox1.Image = My.Resources.EVOX.ToBitmap
        Catch e As Exception

        End Try

        ' Aggiungi le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        Me.Visible = True
        Me.Refresh()
        ' Pumps messages so the splash is drawn before the blocking startup call below.
        Application.DoEvents()
        UpdateMarque()
        Try
            StartEvolutiuon(Me)

        Catch e As Exception
            ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'avvio:" & vbCrLf & e.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        ' Startup has either returned or failed here, and the process ends either way.
        Me.Dispose()
        End
    End Sub


    Public Sub UpdateMarque()
        ' Calls from other threads re-run this method synchronously on the form's thread.
        If Me.InvokeRequired Then
            Dim oMethod As New MethodInvoker(AddressOf UpdateMarque)
            Me.Invoke(oMethod)
        Else
            If prgBarMarque Is Nothing Then
                prgBarMarque = New clsPanelProgBarMarqueStart

                pnlBar.Controls.Add(prgBarMarque)

                ' Takes a quarter of the panel's inner width, e.g. panel width 410 with 5 px
                ' padding on each side gives 100.
                prgBarMarque.Size = New Size((prgBarMarque.Parent.ClientRectangle.Width - prgBarMarque.Parent.Padding.Horizontal) / 4, prgBarMarque.Parent.ClientRectangle.Height - prgBarMarque.Parent.Padding.Vertical)

                prgBarMarque.Location = New Point(prgBarMarque.Parent.Padding.Left, prgBarMarque.Parent.Height - prgBarMarque.Parent.Padding.Bottom - prgBarMarque.Height)
                prgBarMarque.Visible = True
                prgBarMarque.BringToFront()
                prgBarMarque.BackColor = Color.Black
                Me.ForeColor = Color.LightGreen
            End If
            ' After passing the right padding, the bar jumps to just left of the left padding and
            ' brightens.
            If prgBarMarque.Left > prgBarMarque.Parent.Width - prgBarMarque.Parent.Padding.Right Then
                prgBarMarque.Left = prgBarMarque.Parent.Padding.Left - prgBarMarque.Width
                prgBarMarque.IncrementAlphaColor()
            Else
                prgBarMarque.Left += nDirection
            End If
            prgBarMarque.Refresh()
            Application.DoEvents()
        End If
    End Sub
    Public Sub SetMessage(ByVal cMessage As String)
        ' Shows the fixed title on the first line and the message on the second.
        Label1.Text = "Evolution" & Chr(13) & Chr(10) & cMessage
        Label1.Refresh()
        Me.Refresh()
        My.Application.DoEvents()
    End Sub
End Class
