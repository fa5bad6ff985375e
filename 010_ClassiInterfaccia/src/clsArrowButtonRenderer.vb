''' <summary>
''' Paints a button face into the given rectangle and optionally centers an image on it. The upper
''' half gets a grey vertical gradient and the lower half a near-black one. A black outline follows,
''' then the image, shrunk with its proportions kept when it is larger than the button, and finally
''' an orange frame drawn over everything. The class has only shared members, and its private
''' constructor stops it from being instantiated.
''' </summary>
<DebuggerStepThrough()>
Public Class clsArrowButtonRenderer


    Private Sub New()

    End Sub
    Public Shared Sub DrawArrowButton(g As Graphics, x As Single, y As Single, w As Single, h As Single, Optional image As Image = Nothing)

        Dim oRect As New Rectangle(x, y, w, h)

        Dim cBackColor As Color
        Dim cBackColorGradient As Color
        Dim oBrush As Drawing2D.LinearGradientBrush
        Dim oRectGradient As New Rectangle(0, 0, 0, 0)
        cBackColor = Color.FromArgb(255, 136, 136, 136)
        cBackColorGradient = Color.FromArgb(255, 100, 100, 100)
        ' Int truncates the half height. For h = 25 the upper band is 12 pixels tall and the lower
        ' band starts at 12 with height 13, so the two bands together reach the bottom edge even
        ' for odd heights.
        oRectGradient = New Rectangle(oRect.Left, oRect.Top, oRect.Width, Int(oRect.Height / 2))
        oBrush = New Drawing2D.LinearGradientBrush(oRectGradient, cBackColor, cBackColorGradient, Drawing2D.LinearGradientMode.Vertical)
        g.FillRectangle(oBrush, oRectGradient)
        oBrush.Dispose()

        cBackColor = Color.FromArgb(255, 10, 10, 10)
        cBackColorGradient = Color.FromArgb(255, 2, 2, 2)
        oRectGradient = New Rectangle(oRect.Left, oRect.Top + Int(oRect.Height / 2), oRect.Width, Int(oRect.Height / 2) + 1)
        oBrush = New Drawing2D.LinearGradientBrush(oRectGradient, cBackColor, cBackColorGradient, Drawing2D.LinearGradientMode.Vertical)
        g.FillRectangle(oBrush, oRectGradient)
        oBrush.Dispose()
        Using oPen As New Pen(Color.Black)
            g.DrawRectangle(oPen, x, y, oRect.Width, oRect.Height)
        End Using

        If image Is Nothing = False Then


            Dim nImageWidth As Single = image.Width
            Dim nImageHeight As Single = image.Height

            ' An image that fits in both directions is drawn at its natural size. Otherwise the
            ' larger overflow ratio picks the side that is pinned. For a 64x32 image in a 20x20
            ' button, 3.2 > 1.6, so the width becomes 20 and the height 20*32/64 = 10.
            If image.Width > oRect.Width Or image.Height > oRect.Height Then
                ' Square images stay square. When they overflow in both directions they take the
                ' button's shorter side.
                If image.Width = image.Height Then
                    If image.Width > oRect.Width And image.Height > oRect.Height Then
                        nImageWidth = Math.Min(oRect.Height, oRect.Width)
                        nImageHeight = nImageWidth
                    ElseIf image.Width > oRect.Width And image.Height <= oRect.Height Then
                        nImageWidth = oRect.Width
                        nImageHeight = nImageWidth
                    ElseIf image.Width <= oRect.Width And image.Height > oRect.Height Then
                        nImageHeight = oRect.Height
                        nImageWidth = nImageHeight
                    End If
                ElseIf image.Width > oRect.Width And image.Height > oRect.Height Then
                    If image.Width / oRect.Width > image.Height / oRect.Height Then
                        nImageWidth = oRect.Width
                        nImageHeight = nImageWidth * image.Height / image.Width
                    Else
                        nImageHeight = oRect.Height
                        nImageWidth = nImageHeight * image.Width / image.Height
                    End If
                ElseIf image.Width > oRect.Width And image.Height <= oRect.Height Then
                    nImageWidth = oRect.Width
                    nImageHeight = nImageWidth * image.Height / image.Width
                ElseIf image.Width <= oRect.Width And image.Height > oRect.Height Then
                    nImageHeight = oRect.Height
                    nImageWidth = nImageHeight * image.Width / image.Height
                End If
                Dim oRectScale As New Rectangle(0, 0, nImageWidth, nImageHeight)
                Dim oG As Graphics = Graphics.FromImage(image)
                oG.SetClip(oRectScale)
                oG.Dispose()
            End If

            Dim oRectImage As New Rectangle(x, y, nImageWidth, nImageHeight)
            ' Centering offset is half the leftover space. A 10-pixel image in a 20-pixel button
            ' starts 5 pixels in; fractional offsets are converted to integer Point coordinates.
            Dim oPoint As New Point(oRect.Left + (oRect.Width - nImageWidth) / 2, oRect.Top + (oRect.Height - nImageHeight) / 2)
            g.DrawImage(image, oPoint.X, oPoint.Y, nImageWidth, nImageHeight)
        End If
        ' The orange frame uses w - 1 and h - 1, so it lies inside the requested bounds and covers
        ' the image edges. The black outline at the earlier DrawRectangle uses the full width and
        ' height.
        g.DrawRectangle(Pens.Orange, x, y, w - 1, h - 1)
    End Sub

End Class
