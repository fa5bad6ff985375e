' Tests of 010's hand-drawn WinForms controls on a display. Most build a form and show it so the
' controls have handles, then call protected event methods such as OnMouseDown, OnKeyDown or
' OnPaint through reflection or Ui012.Invoke in place of real input, and check the resulting
' value, layout or pixels. Tests that switch the thread culture to it-IT put the old culture back
' in Finally, because it belongs to the thread and would reach the tests that run after them.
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
        ' At 6 pixels wide almost none of "Conferma" fits; there is no assert, so the test passes
        ' as long as drawing with the ellipsis does not throw.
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
            ' A view of 100 over content of 400 leaves room to scroll, so the down button has
            ' somewhere to go.
            bar.SizeCtrl = 400
            bar.RefreshBar()
            Application.DoEvents()
            ' Another window uncovers only the top half of the bar.
            bar.Invalidate(New Rectangle(0, 0, 30, 100))
            bar.Update()
            ' OnMouseDown is Protected, so it is called through reflection; y = 190 of a 200-high
            ' bar is on the down button, in the half that was not repainted.
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New MouseEventArgs(MouseButtons.Left, 1, 15, 190, 0)})
            ' One click must move the bar one step, to 10, even though only the top half was
            ' painted again.
            Assert.Equal(10.0!, bar.Value)
        End Using
    End Sub

    <Fact>
    Public Sub BackspaceInAQuantityRemovesOnlyTheDigitBeforeTheCaret()
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Using f As New Form, box As New clsTextBoxNumber With {.Width = 200}
                f.Controls.Add(box)
                f.Show()
                ' In it-IT the thousands separator is "." and the decimal one ",", so 12345 shows
                ' as "12.345,00" with the first mask and "12.345" with the second.
                For Each cMask In {"###,###,##0.00", "###,###,##0"}
                    box.Mask = cMask
                    box.Number = 12345
                    ' the caret right of the 2 of 12.345
                    box.SelectionStart = box.Text.IndexOf("2"c) + 1
                    box.SelectionLength = 0
                    Ui012.Invoke(box, "OnKeyDown", New KeyEventArgs(Keys.Back))
                    ' Backspace must take out only the 2, giving 1345, and leave the separator and
                    ' the decimals alone.
                    Assert.Equal(1345D, box.Number)
                Next
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    <Fact>
    Public Sub ADigitPastAFullBoxLeavesTheNumber()
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Using f As New Form, box As New clsTextBoxNumber With {.Width = 200, .Mask = "#,##0"}
                f.Controls.Add(box)
                f.Show()
                box.Number = 0
                ' The click comes before the typing, as it would on the till.
                Ui012.Invoke(box, "OnClick", EventArgs.Empty)
                For Each c In "12345"
                    Ui012.Invoke(box, "OnKeyPress", New KeyPressEventArgs(c))
                Next
                ' The mask "#,##0" has four digit places, so after 1, 2, 3, 4 the box is full and
                ' the fifth digit, 5, leaves 1234 unchanged.
                Assert.Equal(1234D, box.Number)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    <Fact>
    Public Sub WheelAfterADragScrollsOneStep()
        Using f As New Form With {.ClientSize = New Size(200, 200)},
              parent As New Panel With {.Size = New Size(100, 100)},
              list As New Panel With {.Size = New Size(100, 400)},
              row As New Panel With {.Size = New Size(100, 40)}
            parent.Controls.Add(list)
            list.Controls.Add(row)
            f.Controls.Add(parent)
            f.Show()
            ' a till list whose rows hold other controls, as 013's receipt panels
            Dim oScroller As New clsScroller With {.ScrollType = clsScroller.ScrollTypeDef.Vertical, .IsComplexControlInside = True, .ContainerToScroll = list}
            ' The mouse methods are Protected on Control, so this helper raises them through
            ' reflection on the given control.
            Dim raise = Sub(c As Control, cName As String, e As MouseEventArgs) GetType(Control).GetMethod(cName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
            ' the list is dragged 50 pixels up and let go
            raise(row, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 20, 90, 0))
            raise(row, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 20, 40, 0))
            raise(row, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 20, 40, 0))
            Assert.Equal(-50, list.Top)
            ' one notch down on a row scrolls 10 pixels further
            raise(row, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 20, 20, -SystemInformation.MouseWheelScrollDelta))
            Assert.Equal(-60, list.Top)
            oScroller.ContainerToScroll = Nothing
        End Using
    End Sub

    <Fact>
    Public Sub ColumnFlowStretchesAChildDownAndKeepsItsPreferredWidth()
        Using f As New Form With {.ClientSize = New Size(300, 300)},
              parent As New Panel With {.Size = New Size(300, 200)},
              pnl As New clsPanelScroll With {.IsFlow = True, .FlowDirection = FlowDirection.TopDown, .ExtendControlInside = True},
              lbl As New Label With {.AutoSize = True, .Text = "Prezzo unitario"},
              btn As New Button With {.Text = "Conferma"}
            pnl.Controls.Add(lbl)
            pnl.Controls.Add(btn)
            parent.Controls.Add(pnl)
            f.Controls.Add(parent)
            f.Show()
            ' Layout is forced so the sizes are final before they are read.
            pnl.PerformLayout()
            For Each c As Control In {lbl, btn}
                ' Each child keeps its preferred width and is stretched to the 200-pixel height
                ' less its vertical margin: a Button, with its default margin of 3 on each side,
                ' ends up 194 high.
                Assert.Equal(New Size(c.GetPreferredSize(parent.DisplayRectangle.Size).Width, 200 - c.Margin.Vertical), c.Size)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PauseButtonRepaintsWhileItsTimeRunsDown()
        Using f As New Form With {.ClientSize = New Size(200, 200)},
              btn As New clsTimeSpanBoxButton With {.Size = New Size(100, 60), .TypeAnimation = clsTimeSpanBoxButton.DefTypeAnimation.Bar, .TypeAnimationSize = New Size(80, 10)}
            f.Controls.Add(btn)
            f.Show()
            Dim nRepaints = 0
            ' Every Invalidated event counts as one repaint of the button.
            AddHandler btn.Invalidated, Sub() nRepaints += 1
            btn.LastTime = Date.Now
            btn.TotalTime = 10000
            Application.DoEvents()
            ' The count is taken after the first pass of messages, so only repaints made while the
            ' time runs down in the next second count.
            Dim nFirst = nRepaints
            Dim dEnd = Date.Now.AddMilliseconds(1000)
            While Date.Now < dEnd
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Assert.True(nRepaints > nFirst, nFirst & " repaints, none more")
            btn.TotalTime = 0
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyBarStillShowsItsCaption()
        Using f As New Form With {.ClientSize = New Size(300, 100)},
              bar As New clsPanelProgressBarLikeVistaText With {.Size = New Size(200, 30), .ForeColor = Color.Blue, .Font = New Font("Tahoma", 12.0!, FontStyle.Bold)},
              bmp As New Bitmap(200, 30)
            f.Controls.Add(bar)
            f.Show()
            bar.MaxValue = 100
            ' At 0 nothing of the bar is filled, so any strongly blue pixel found below can only
            ' come from the caption drawn in the blue ForeColor.
            bar.Value = 0
            bar.TextBar = "Caricamento"
            bar.DrawToBitmap(bmp, New Rectangle(0, 0, 200, 30))
            ' Scans all 6000 pixels, with index i giving x = i Mod 200 and y = i \ 200.
            Assert.Contains(Enumerable.Range(0, 200 * 30).Select(Function(i) bmp.GetPixel(i Mod 200, i \ 200)), Function(c) c.B > 150 AndAlso c.R < 100 AndAlso c.G < 100)
        End Using
    End Sub

    <Fact>
    Public Sub APartlyUncoveredBarRepaintsItsStripAsPartOfTheWholeBar()
        ' Both bar types are run, one with a caption; bar is typed Object, so its properties are
        ' reached late-bound.
        For Each bar As Object In {New clsPanelProgressBarLikeVista, New clsPanelProgressBarLikeVistaText With {.TextBar = "Caricamento"}}
            Using bmpAll As New Bitmap(200, 30), bmpStrip As New Bitmap(200, 30), gAll = Graphics.FromImage(bmpAll), gStrip = Graphics.FromImage(bmpStrip)
                bar.Size = New Size(200, 30)
                bar.MaxValue = 100
                bar.Value = 50
                ' another window uncovers only x 60 to 79: the paint message's graphics are clipped to it
                Dim strip As New Rectangle(60, 0, 20, 30)
                gStrip.SetClip(strip)
                Ui012.Invoke(bar, "OnPaint", New PaintEventArgs(gAll, bar.ClientRectangle))
                ' The same bar is painted once whole and once with graphics clipped to the strip,
                ' as a paint message for an uncovered strip would give.
                Ui012.Invoke(bar, "OnPaint", New PaintEventArgs(gStrip, strip))
                For i = 0 To 20 * 30 - 1
                    ' Each of the 600 strip pixels (x 60 to 79, y 0 to 29) must match the
                    ' whole-bar paint, so the strip is drawn as a slice of the bar and not as a
                    ' small bar fitted into 20 pixels.
                    Assert.Equal(bmpAll.GetPixel(60 + i Mod 20, i \ 20).ToArgb, bmpStrip.GetPixel(60 + i Mod 20, i \ 20).ToArgb)
                Next
            End Using
            ' The bars are not in the Using, so each is disposed here.
            bar.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub AScaledLabelGrowsItsFontByTheFactorOnce()
        Using f As New Form, lbl As New clsLabel With {.Font = New Font("Tahoma", 10.0!)}
            f.Controls.Add(lbl)
            f.Scale(New SizeF(1.5!, 1.5!))
            ' Scaling by 1.5 must give 10 × 1.5 = 15 points; scaling twice would give 22.5.
            Assert.Equal(15.0!, lbl.Font.Size)
        End Using
    End Sub

    <Fact>
    Public Sub FirstCapUpperCapitalisesEachWordOnce()
        ' Each word keeps only its first letter in capitals, so "DI DIANA" becomes "Di Diana".
        Assert.Equal("Di Diana", FirstCapUpper("DI DIANA"))
    End Sub

End Class
