' Paints a custom caption-bar button. After the base button paints, OnPaint covers it with a
' translucent two-tone gradient, adds an optional red wash, and then draws a white glyph chosen by
' StyleFunctionButton. The style lives in nStyle, which only the property setter changes. The
' setter calls Invalidate, so each change triggers a fresh OnPaint. Glyph coordinates are fixed
' pixel offsets from the top-left corner or from the bottom edge, so they do not scale with the
' button width.
Imports System.Drawing.Drawing2D

<System.Diagnostics.DebuggerStepThrough(), System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class clsButtonControlBox
    Inherits System.Windows.Forms.Button
    ''' <summary>
    ''' Current glyph style; it defaults to Undefined (0), which paints the gradient with no glyph.
    ''' </summary>
    Private nStyle As StyleDef

    'Constructor
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Draws in layers, each over the previous one: base button, top-half gradient, bottom-half
    ''' gradient, optional red wash, then the glyph. The outer Try discards any exception raised
    ''' along the way.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Try
            ' Base painting comes first so the layers below cover it; their alpha of 140 lets some
            ' of it show through.
            MyBase.OnPaint(pevent)

            ' Inset in pixels used by the ExtButton cross; with Width and Height 24, the first
            ' diagonal runs from (6,6) to (16,16).
            Dim nCostante As Integer = 7

            Dim nPenBorder As Pen = Pens.White
            Dim nColor1, nColor2 As Color
            Dim oBrush1 As LinearGradientBrush

            ' Upper half: light grey fading to a darker grey, both at alpha 140.
            nColor1 = Color.FromArgb(140, 136, 136, 136)
            nColor2 = Color.FromArgb(140, 100, 100, 100)
            ' Height / 2 yields a Double that is implicitly converted to Integer with banker's
            ' rounding, so Height 25 gives 12 and Height 27 gives 14.
            oBrush1 = New LinearGradientBrush(New Rectangle(0, 0, Width, Height / 2), _
                                         nColor1, _
                                         nColor2, _
                                         LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(oBrush1, New Rectangle(0, 0, Width, Height / 2))
            ' Each brush is disposed as soon as its fill is done, because the same variable is
            ' reused for the next layer.
            oBrush1.Dispose()

            ' Lower half: a near-black gradient filled from Height / 2 downward, so the two halves
            ' meet in the middle.
            nColor1 = Color.FromArgb(140, 10, 10, 10)
            nColor2 = Color.FromArgb(140, 2, 2, 2)
            oBrush1 = New LinearGradientBrush(New Rectangle(0, 0, Width, Height / 2), _
                                         nColor1, _
                                         nColor2, _
                                         LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(oBrush1, New Rectangle(0, Height / 2, Width, Height / 2))
            oBrush1.Dispose()

            ' Only ExtButton gets the extra wash: a translucent red fill inset by one pixel, then
            ' a barely visible white overlay (alpha 12) over the same area; both colours of each
            ' pair are equal, so each fill is solid.
            If nStyle = StyleDef.ExtButton Then
                nColor1 = Color.FromArgb(140, Color.Red.R, Color.Red.G, Color.Red.B)
                nColor2 = Color.FromArgb(140, Color.Red.R, Color.Red.G, Color.Red.B)
                oBrush1 = New LinearGradientBrush(New Rectangle(0, 0, Width - 2, Height - 2), _
                                             nColor1, _
                                             nColor2, _
                                             LinearGradientMode.Vertical)
                pevent.Graphics.FillRectangle(oBrush1, New Rectangle(1, 1, Width - 2, Height - 2))
                oBrush1.Dispose()

                nColor1 = Color.FromArgb(12, Color.White.R, Color.White.G, Color.White.B)
                nColor2 = Color.FromArgb(12, Color.White.R, Color.White.G, Color.White.B)
                oBrush1 = New LinearGradientBrush(New Rectangle(0, 0, Width - 2, Height - 2), _
                                             nColor1, _
                                             nColor2, _
                                             LinearGradientMode.Vertical)
                pevent.Graphics.FillRectangle(oBrush1, New Rectangle(1, 1, Width - 2, Height - 2))
                oBrush1.Dispose()

            End If
            ' Glyphs are drawn last so they sit on top of the fills; Undefined draws nothing.
            Select Case nStyle
                Case StyleDef.MinButton
                    ' Three adjacent horizontal lines at Height-10, -9 and -8 form a bar 7 pixels
                    ' wide and 3 pixels thick near the bottom.
                    pevent.Graphics.DrawLine(nPenBorder, 6, Height - 10, 12, Height - 10)
                    pevent.Graphics.DrawLine(nPenBorder, 6, Height - 8, 12, Height - 8)
                    pevent.Graphics.DrawLine(nPenBorder, 6, Height - 9, 12, Height - 9)

                Case StyleDef.MaxButton
                    ' An 11 by 11 outline from (6,6), with the lines at y 7 and 8 thickening its
                    ' top edge to three pixels.
                    pevent.Graphics.DrawRectangle(nPenBorder, 6, 6, 11, 11)
                    pevent.Graphics.DrawLine(nPenBorder, 6, 7, 16, 7)
                    pevent.Graphics.DrawLine(nPenBorder, 6, 8, 16, 8)

                Case StyleDef.NorButton
                    ' These lines and the vertical at x 15 draw the thickened top and the right
                    ' edge of a rear square; the 6 by 6 outline at (6, Height-14), with its top
                    ' thickened at Height-13, forms a front square.
                    pevent.Graphics.DrawLine(nPenBorder, 9, Height - 17, 14, Height - 17)
                    pevent.Graphics.DrawLine(nPenBorder, 9, Height - 16, 14, Height - 16)

                    pevent.Graphics.DrawLine(nPenBorder, 15, Height - 17, 15, Height - 11)
                    pevent.Graphics.DrawLine(nPenBorder, 14, Height - 11, 14, Height - 11)


                    pevent.Graphics.DrawRectangle(nPenBorder, 6, Height - 14, 6, 6)
                    pevent.Graphics.DrawLine(nPenBorder, 7, Height - 13, 11, Height - 13)
                    pevent.Graphics.DrawLine(nPenBorder, 14, Height - 11, 15, Height - 11)

                Case StyleDef.ExtButton
                    ' Dark grey diagonals form the shadow of the cross. The white lines after them
                    ' are offset by one pixel on either side, so each stroke of the cross is about
                    ' three pixels wide.
                    pevent.Graphics.DrawLine(Pens.DarkGray, nCostante - 1, nCostante - 1, Width - nCostante - 1, Height - nCostante - 1)
                    pevent.Graphics.DrawLine(Pens.DarkGray, nCostante - 1, Height - nCostante - 1, Width - nCostante - 1, nCostante - 1)

                    pevent.Graphics.DrawLine(nPenBorder, nCostante + 1 - 1, nCostante + 1 - 1, Width - nCostante - 1 - 1, Height - nCostante - 1 - 1)
                    pevent.Graphics.DrawLine(nPenBorder, nCostante - 1, nCostante + 1 - 1, Width - nCostante - 1 - 1, Height - nCostante - 1)
                    pevent.Graphics.DrawLine(nPenBorder, nCostante + 1 - 1, nCostante - 1, Width - nCostante - 1, Height - nCostante - 1 - 1)

                    pevent.Graphics.DrawLine(nPenBorder, nCostante, Height - nCostante - 2, Width - nCostante - 2, nCostante)
                    pevent.Graphics.DrawLine(nPenBorder, nCostante, Height - nCostante - 1, Width - nCostante - 1, nCostante)
                    pevent.Graphics.DrawLine(nPenBorder, nCostante - 1, Height - nCostante - 1 - 1, Width - nCostante - 1 - 1, nCostante - 1)
                Case StyleDef.Undefined
            End Select

        Catch ex As Exception
        End Try
    End Sub

    Enum StyleDef
        Undefined = 0
        MinButton = 1
        MaxButton = 2
        NorButton = 3
        ExtButton = 5
    End Enum
    ''' <summary>
    ''' Setting the style repaints the button at once through Invalidate.
    ''' </summary>
    Property StyleFunctionButton() As StyleDef
        Get
            Return nStyle
        End Get
        Set(ByVal value As StyleDef)
            nStyle = value
            Invalidate()
        End Set
    End Property

End Class
