' Draws a bevelled frame inside a panel's padding margin as four trapezoids, one per side, each
' filled with a WhiteSmoke-to-Black gradient. Every corner point is recomputed from the current
' client size and padding on each paint, so the constructor and the padding handler only have to
' trigger repaints.
Imports System.Drawing.Drawing2D


Namespace EvBox
Public Class clsPanelMarginGradient : Inherits Panel

   Public Sub New()
      MyBase.New()
      ' Forces a full repaint on resize, since every corner depends on ClientRectangle.
      ResizeRedraw = True
      Padding = New Padding(6)
   End Sub


   Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
      MyBase.OnPaint(e)
      Dim poly(5) As Point
      Dim brush As LinearGradientBrush

      ' One thickness shared by all four bands.
      Dim width As Integer = Padding.All

      ' Five points, indices 0 to 4, with the last repeating the first.
      ReDim poly(4)

      ' With padding 6 on a 100x50 panel, the top band is (0,0),(100,0),(94,6),(6,6).
      poly(0) = New Point(0, 0)
      poly(1) = New Point(ClientRectangle.Width, 0)
      poly(2) = New Point(ClientRectangle.Width - width, width)
      poly(3) = New Point(width, width)
      poly(4) = New Point(0, 0)

      ' The brush rectangle matches the band, shading from WhiteSmoke at the outer edge to Black
      ' at the inner edge.
      brush = New LinearGradientBrush(New Rectangle(0, 0, ClientRectangle.Width, width), Color.WhiteSmoke, _
         Color.Black, LinearGradientMode.Vertical)
      e.Graphics.FillPolygon(brush, poly)
      brush.Dispose()


      ' -------------------------------

      ReDim poly(4)

      poly(0) = New Point(width, ClientRectangle.Height - width)
      poly(1) = New Point(ClientRectangle.Width - width, ClientRectangle.Height - width)
      poly(2) = New Point(ClientRectangle.Width, ClientRectangle.Height)
      poly(3) = New Point(0, ClientRectangle.Height)
      poly(4) = New Point(width, ClientRectangle.Height - width)

      ' Here WhiteSmoke falls on the inner edge and Black on the outer edge, the reverse of the
      ' top band.
      brush = New LinearGradientBrush(New Rectangle(0, ClientRectangle.Height - width, ClientRectangle.Width, width), _
         Color.WhiteSmoke, Color.Black, LinearGradientMode.Vertical)
      e.Graphics.FillPolygon(brush, poly)
      brush.Dispose()

      ' -------------------------------

      ReDim poly(4)

      poly(0) = New Point(ClientRectangle.Width, 0)
      poly(1) = New Point(ClientRectangle.Width, ClientRectangle.Height)
      poly(2) = New Point(ClientRectangle.Width - width, ClientRectangle.Height - width)
      poly(3) = New Point(ClientRectangle.Width - width, width)
      poly(4) = New Point(ClientRectangle.Width, 0)

      ' The right band is shaded like the bottom band: light inside, dark outside.
      brush = New LinearGradientBrush(New Rectangle(ClientRectangle.Width - width, 0, width, ClientRectangle.Height), _
         Color.WhiteSmoke, Color.Black, LinearGradientMode.Horizontal)
      e.Graphics.FillPolygon(brush, poly)
      brush.Dispose()

      ' -------------------------------

      ReDim poly(4)

      poly(0) = New Point(0, 0)
      poly(1) = New Point(width, width)
      poly(2) = New Point(width, ClientRectangle.Height - width)
      poly(3) = New Point(0, ClientRectangle.Height)
      poly(4) = New Point(0, 0)


      ' The left band is shaded like the top band: light outside, dark inside.
      brush = New LinearGradientBrush(New Rectangle(0, 0, width, ClientRectangle.Height), _
         Color.WhiteSmoke, Color.Black, LinearGradientMode.Horizontal)
      e.Graphics.FillPolygon(brush, poly)
      brush.Dispose()
   End Sub

   Protected Overrides Sub OnPaddingChanged(ByVal e As System.EventArgs)
      MyBase.OnPaddingChanged(e)
      ' Repaints because the band thickness is read from Padding.
      Invalidate()
   End Sub

End Class
End Namespace
