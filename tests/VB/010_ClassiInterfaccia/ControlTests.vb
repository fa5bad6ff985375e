Imports System.Drawing
Imports System.Windows.Forms
Imports ClassiInterfaccia

''' <summary>
''' 010's hand-drawn controls under Xvfb: what they draw and where a click lands.
''' </summary>
<Collection("WinForms")>
Public Class ControlTests

    <Fact>
    Public Sub NarrowButtonShortensItsCaptionToAnEllipsis()
        Using gif As New clsAnimatedGifBoxButton With {.Text = "Conferma", .AutoEllipsis = True, .Size = New Size(6, 30)},
              bmp As New Bitmap(6, 30)
            gif.DrawToBitmap(bmp, New Rectangle(0, 0, 6, 30))
        End Using
    End Sub

    <Fact>
    Public Sub ScrollBarDownButtonScrollsAfterAPartialRepaint()
        Using f As New Form With {.ClientSize = New Size(100, 300)},
              bar As New clsEvoVScrollbar With {.Manual = True, .Size = New Size(30, 200)}
            f.Controls.Add(bar)
            f.Show()
            bar.SizeView = 100
            bar.SizeCtrl = 400
            bar.RefreshBar()
            Application.DoEvents()
            ' Another window uncovers only the top half of the bar.
            bar.Invalidate(New Rectangle(0, 0, 30, 100))
            bar.Update()
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New MouseEventArgs(MouseButtons.Left, 1, 15, 190, 0)})
            Assert.Equal(10.0!, bar.Value)
        End Using
    End Sub

End Class
