' Draws a group box whose border can have rounded corners and whose caption sits over the top
' border line. Setting RoundRect or BorderColor triggers a repaint, and OnPaint redraws the whole
' control from those two values plus BackColor, ForeColor, Font and Text.
Imports System.Drawing.Drawing2D


Public Class GroupBoxOperatori
    Inherits GroupBox

    ''' <summary>
    ''' Corner radius in pixels; 0 makes OnPaint draw a plain rectangle with square corners.
    ''' </summary>
    Private nRoundRect As Integer = 0
    Private nBorderColor As Color

    Property RoundRect() As Integer
        Get
            Return nRoundRect
        End Get
        Set(ByVal Value As Integer)
            nRoundRect = Value
            Invalidate()
        End Set
    End Property

    Property BorderColor() As Color
        Get
            Return nBorderColor
        End Get
        Set(ByVal Value As Color)
            nBorderColor = Value
            Invalidate()
        End Set
    End Property


    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim bcb As New SolidBrush(Me.BackColor)
        Dim fcb = New SolidBrush(Me.ForeColor)
        Dim bp As New Pen(BorderColor)
        Dim xl, yu, xr, yd As Integer

        ' For a 200x100 client area r starts as 0,0,199,99; the next two steps move its top to 8
        ' while the bottom stays at 99, leaving room above the border for the caption that
        ' straddles the top line.
        Dim r As New Rectangle(ClientRectangle.X, ClientRectangle.Y, _
                    ClientRectangle.Width - 1, ClientRectangle.Height - 1)

        r.Inflate(0, -4)
        r.Y += 4
        e.Graphics.FillRectangle(bcb, ClientRectangle)
        If RoundRect = 0 Then
            e.Graphics.DrawRectangle(bp, r)
        Else
            ' Each straight edge stops RoundRect pixels short of its corners, where a quarter arc
            ' with diameter RoundRect*2 joins the two edges.
            xl = r.X + RoundRect
            yu = r.Y + RoundRect
            xr = r.Right - RoundRect
            yd = r.Bottom - RoundRect
            e.Graphics.DrawLine(bp, xl, r.Y, xr, r.Y)
            e.Graphics.DrawLine(bp, xl, r.Bottom, xr, r.Bottom)
            e.Graphics.DrawLine(bp, r.X, yu, r.X, yd)
            e.Graphics.DrawLine(bp, r.Right, yu, r.Right, yd)
            e.Graphics.DrawArc(bp, r.X, r.Y, _
                       RoundRect * 2, RoundRect * 2, 180, 90)
            e.Graphics.DrawArc(bp, r.Right - RoundRect * 2, r.Y, _
                       RoundRect * 2, RoundRect * 2, -90, 90)
            e.Graphics.DrawArc(bp, r.X, r.Bottom - RoundRect * 2, _
                       RoundRect * 2, RoundRect * 2, 180, -90)
            e.Graphics.DrawArc(bp, r.Right - RoundRect * 2, r.Bottom - RoundRect * 2, _
                       RoundRect * 2, RoundRect * 2, 0, 90)
        End If

        If Text <> "" Then
            ' The caption area is filled with BackColor first so the border line is hidden behind
            ' the text, then the text is drawn vertically centered on that line and indented by
            ' RoundRect plus 4 pixels.
            e.Graphics.FillRectangle(bcb, New Rectangle(r.X + RoundRect + 4, _
                  CInt(r.Y - FontHeight / 2), _
                  CInt(e.Graphics.MeasureString(Text, Font).Width), _
                  FontHeight))
            e.Graphics.DrawString(Text, Font, fcb, _
                                    r.X + RoundRect + 4, _
                                    CSng(r.Y - FontHeight / 2))
        End If
        bcb.Dispose()
        fcb.Dispose()
        bp.Dispose()
    End Sub
End Class
