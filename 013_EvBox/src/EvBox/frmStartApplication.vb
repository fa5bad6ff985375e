' Shows a startup window that calls MdlMainBox.Main on the first timer tick, passing itself and an
' optional data source parameter. While that call runs, other code can update the status text
' through Message, hide and reshow the window, and call UpdateMarque again and again to slide an
' arrow-shaped glowing label across the center panel. Message and the hide and show methods pump
' pending messages, so changes appear even while the message loop is busy.
Namespace EvBox
Public Class frmStartApplication

    Public EndExecutionOnExitMain As Boolean = True
    Sub New(ByVal cDataSourceParameter As String)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        Me.cDataSourceParameter = cDataSourceParameter
    End Sub
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        Me.cDataSourceParameter = ""
    End Sub

    Private cDataSourceParameter As String = ""

    Property StartForm() As System.Windows.Forms.Form
        Get
            Return Me.oStartForm
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            Me.oStartForm = Value
        End Set
    End Property
    Private oStartForm As System.Windows.Forms.Form

    Private Sub TimerStartApp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartApp.Tick

        ' The timer stops first, so Main runs only once even though Main pumps messages.
        Me.TimerStartApp.Stop()
        MdlMainBox.Main(Me, Me.cDataSourceParameter)

    End Sub

    Private prgBarMarque As clsPanelProgBarMarqueStart

    Property Message() As String
        Get
            Return Me.Label1.Text
        End Get
        Set(ByVal Value As String)
            Me.Label1.Text = Value
            ' Repainting and pumping messages here makes the new text appear straight away.
            Me.Refresh()
            My.Application.DoEvents()
        End Set

    End Property

    Public Sub HideForm()
        ' Opacity 0 makes the window invisible without changing its Visible state.
        Me.Opacity = 0
        My.Application.DoEvents()
    End Sub

    Public Sub ShowForm()
        Me.Opacity = 1
        My.Application.DoEvents()
    End Sub

    Public Sub UpdateMarque()


        ' Calls from other threads are run again on the form's thread through Invoke, because
        ' controls may only be used on that thread.
        If (Me.InvokeRequired) Then

            Dim ogg As MethodInvoker = Nothing


            ogg = New MethodInvoker(AddressOf UpdateMarque)
            Me.Invoke(ogg)

            Exit Sub

        End If

        ' The first call creates the marquee. It is a quarter of the panel's inner width and a
        ' fifth of its inner height, set at the bottom. For example, a 400x200 panel with no
        ' padding gives a 100x40 label at y 160.
        If prgBarMarque Is Nothing Then
            prgBarMarque = New clsPanelProgBarMarqueStart
            Me.PanelCenter.Controls.Add(Me.prgBarMarque)
            prgBarMarque.Size = New Size(CInt((prgBarMarque.Parent.ClientRectangle.Width - prgBarMarque.Parent.Padding.Horizontal) / 4), CInt((prgBarMarque.Parent.ClientRectangle.Height - prgBarMarque.Parent.Padding.Vertical) / 5))
            prgBarMarque.Location = New Point(0, prgBarMarque.Parent.Height - prgBarMarque.Parent.Padding.Bottom - prgBarMarque.Height)
            prgBarMarque.Visible = True
            prgBarMarque.BringToFront()
            prgBarMarque.BackColor = Color.Transparent
            Me.ForeColor = Color.LightGreen


        End If

        ' Each call moves the label nDirection pixels right. Once its left edge passes the inner
        ' right edge, it jumps just left of the inner left edge, out of view, and brightens one
        ' step.
        If prgBarMarque.Left > (prgBarMarque.Parent.Width - prgBarMarque.Parent.Padding.Right) Then

            prgBarMarque.Left = (prgBarMarque.Parent.Padding.Left - prgBarMarque.Width - 1)
            prgBarMarque.IncrementAlphaColor()

        Else
            prgBarMarque.Left += nDirection
        End If

        prgBarMarque.Refresh()
    End Sub

    Private nDirection As Integer = 1

    ''' <summary>
    ''' A transparent label whose look is a tapered path filled with a gradient in OnPaint.
    ''' </summary>
    Private Class clsPanelProgBarMarqueStart

        Inherits Label

        Private oBrush As System.Drawing.Drawing2D.PathGradientBrush = Nothing
        Private oPath As System.Drawing.Drawing2D.GraphicsPath = Nothing
        Private nAlphaValue As Integer = 128
        Private nIncrementAlpha As Integer = 64
        Public Sub New()
            Me.BackColor = Color.Transparent
            Me.ForeColor = Color.LightGreen
            Me.AutoSize = False
            Me.Text = ""
        End Sub

        Public Sub IncrementAlphaColor()
            ' Worked example: 128 becomes 192. Next, 192+64=256 is over 255, so alpha is set to
            ' 255 and stays there. The brush is rebuilt each time to use the new alpha.
            If (nAlphaValue + nIncrementAlpha <= 255) Then
                nAlphaValue += nIncrementAlpha
                CreateBrush()
            Else
                nAlphaValue = 255
                Me.CreateBrush()
            End If
        End Sub

        Private Sub CreateBrush()

            Try
                ' No brush is made until OnPaint has built the path. The old brush is disposed
                ' before it is replaced.
                If (Me.oPath IsNot Nothing) Then
                    If (Me.oBrush IsNot Nothing) Then
                        Me.oBrush.Dispose()
                        Me.oBrush = Nothing
                    End If
                    Me.oBrush = New System.Drawing.Drawing2D.PathGradientBrush(Me.oPath)
                    oBrush.CenterColor = Color.FromArgb(nAlphaValue, Me.ForeColor.R, Me.ForeColor.G, Me.ForeColor.B)

                    ' Putting the gradient center near the right tip makes the point brightest,
                    ' fading to transparent at the outline.
                    oBrush.CenterPoint = New PointF(Me.ClientRectangle.Width - ((Me.ClientRectangle.Height / 2)), Me.ClientRectangle.Height / 2)
                    oBrush.SurroundColors = New System.Drawing.Color() {System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.Transparent}
                End If
            Catch ex As Exception

            End Try

        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)

            Try


                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                ' The path is built once from the size at the first paint and then reused.
                If (Me.oPath Is Nothing) Then

                    Me.oPath = New System.Drawing.Drawing2D.GraphicsPath
                    Dim oSquiggle As New System.Drawing.Drawing2D.GraphicsPath

                    ' The points run from a left tip at mid-height, to top and bottom corners half
                    ' the height plus 5 pixels from the right edge, to a right tip. The closed
                    ' curve through them smooths this into a streak.
                    oSquiggle.AddPolygon(New System.Drawing.PointF() _
                 {New PointF(1, Me.ClientRectangle.Height / 2), New PointF(3, (Me.ClientRectangle.Height / 2) - 1), New PointF(Me.ClientRectangle.Width - ((Me.ClientRectangle.Height / 2) + 5), 1), New PointF(Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height / 2), New PointF(Me.ClientRectangle.Width - ((Me.ClientRectangle.Height / 2) + 5), CType(Me.ClientRectangle.Height - 1, Single)), New PointF(3, (Me.ClientRectangle.Height / 2) + 1), New PointF(1, Me.ClientRectangle.Height / 2)})

                    oPath.AddClosedCurve(oSquiggle.PathPoints)
                End If

                ' The first paint creates the brush, because CreateBrush needs the path built just
                ' above.
                If (oBrush Is Nothing) Then
                    Me.CreateBrush()
                End If
                e.Graphics.FillPath(oBrush, Me.oPath)
            Catch ex As Exception

            End Try

        End Sub

    End Class
End Class
End Namespace
