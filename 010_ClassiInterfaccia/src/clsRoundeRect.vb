''' <summary>
''' Shared helpers for drawing rounded rectangles. Draw nests three outlines, each inset one pixel
''' further: black, dim grey, then a filled ghost-white one. DrawRoundedRectangle takes w and h as
''' the right and bottom coordinates, not as sizes, and builds each shape from straight edges plus
''' four quarter-circle corners of radius r.
''' </summary>
<DebuggerStepThrough()>
Public Class clsRoundeRect
    Inherits Panel

    Public Shared Sub Draw(g As Graphics, x As Single, y As Single, w As Single, h As Single, n As Single, r As Single, BackColor As Color)
        Dim nBorderWidth As Integer = n
        Dim oRect As Rectangle = New Rectangle(x, y, w, h)
        Dim oBorderCol As Color = Color.DimGray
        Dim oBlackBorderCol As Color = Color.Black
        Dim oWhiteBorderCol As Color = Color.GhostWhite

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Comparing with Nothing compares with the default Color, so passing Color.Empty, as the
        ' scrollbar does, skips this call.
        If BackColor <> Nothing Then
            DrawRoundedRectangle(g, BackColor, oRect.Left + nBorderWidth, oRect.Top + nBorderWidth, oRect.Right - nBorderWidth, oRect.Bottom - nBorderWidth, r, False)
        End If
        ' n insets every side. For x = 1, y = 10, w = 17, h = 100 and n = 2, the black outline
        ' runs from (3,12) to (16,108), because Right = 18 and Bottom = 110.
        DrawRoundedRectangle(g, oBlackBorderCol, oRect.Left + nBorderWidth, oRect.Top + nBorderWidth, oRect.Right - nBorderWidth, oRect.Bottom - nBorderWidth, r, False)
        DrawRoundedRectangle(g, oBorderCol, oRect.Left + nBorderWidth + 1, oRect.Top + nBorderWidth + 1, oRect.Right - nBorderWidth - 1, oRect.Bottom - nBorderWidth - 1, r, False)
        DrawRoundedRectangle(g, oWhiteBorderCol, oRect.Left + nBorderWidth + 2, oRect.Top + nBorderWidth + 2, oRect.Right - nBorderWidth - 2, oRect.Bottom - nBorderWidth - 2, r, True)

    End Sub

    ''' <summary>
    ''' The corner arcs lie in 2r by 2r squares anchored at each corner, so r must fit within half
    ''' the shape for the edges and arcs to meet.
    ''' </summary>
    Public Shared Sub DrawRoundedRectangle(g As Graphics, c As Color, x As Single, y As Single, w As Single, h As Single, r As Single, Optional f As Boolean = False, Optional b As Brush = Nothing)
        Dim p As New Pen(c)
        If f = False Then
            g.DrawLine(p, x + r, y, w - r, y)
            g.DrawLine(p, x + r, h, w - r, h)
            g.DrawLine(p, x, y + r, x, h - r)
            g.DrawLine(p, w, y + r, w, h - r)

            g.DrawArc(p, x, y, r * 2, r * 2, 180, 90)
            g.DrawArc(p, w - r * 2, y, r * 2, r * 2, 0, -90)
            g.DrawArc(p, x, h - r * 2, r * 2, r * 2, 90, 90)
            g.DrawArc(p, w - r * 2, h - r * 2, r * 2, r * 2, 0, 90)
        Else
            Dim oFillBrush As Brush
            If b Is Nothing Then
                oFillBrush = New SolidBrush(c)
            Else
                oFillBrush = b
            End If
            ' Two overlapping bands fill the body. One is narrowed by r on each side, the other
            ' shortened by r at the top and bottom; the -1 and +2 add a pixel of overlap. The pies
            ' fill the corners.
            g.FillRectangle(oFillBrush, x + r - 1, y, w - x - r * 2 + 2, h - y)
            g.FillRectangle(oFillBrush, x, y + r - 1, w - x, h - y - r * 2 + 2)
            g.DrawLine(p, x + r, y, w - r, y)
            g.DrawLine(p, x + r, h, w - r, h)
            g.DrawLine(p, x, y + r, x, h - r)
            g.DrawLine(p, w, y + r, w, h - r)

            g.FillPie(oFillBrush, x, y, r * 2, r * 2, 180, 90)
            g.DrawArc(p, x, y, r * 2, r * 2, 180, 90)
            g.FillPie(oFillBrush, w - r * 2, y, r * 2, r * 2, 0, -90)
            g.DrawArc(p, w - r * 2, y, r * 2, r * 2, 0, -90)
            g.FillPie(oFillBrush, x, h - r * 2, r * 2, r * 2, 90, 90)
            g.DrawArc(p, x, h - r * 2, r * 2, r * 2, 90, 90)
            g.FillPie(oFillBrush, w - r * 2, h - r * 2, r * 2, r * 2, 0, 90)
            g.DrawArc(p, w - r * 2, h - r * 2, r * 2, r * 2, 0, 90)
            ' Only a brush created here is disposed. A brush passed in stays the caller's to
            ' dispose.
            If b Is Nothing Then
                oFillBrush.Dispose()
            End If
        End If
        p.Dispose()

    End Sub

End Class
