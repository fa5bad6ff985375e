''' <summary>
''' Panel that paints a stripe pattern from the text of a linked control. Each TextChanged on that
''' control copies its text and invalidates the panel. OnPaint turns every character into its ASCII
''' byte and lays the bits out left to right, one pixel each, drawing a full-height black line for
''' each set bit. It then prints the text over a background-colored box at the bottom.
''' </summary>
<DebuggerStepThrough()>
Public Class clsPanelBarCode
    Inherits Panel
    Private oControlLinked As Control = Nothing
    Private cBarCode As String = ""
    Public Property ControlLinked As Control
        Get
            Return oControlLinked
        End Get
        Set(value As Control)
            ' Unhooking before the swap keeps at most one subscription, always on the current
            ' control.
            RemoveHandlerCaptureTextChange()
            oControlLinked = value
            If oControlLinked Is Nothing = False Then
                AddHandlerCaptureTextChange()
            End If
        End Set
    End Property
    Private Sub AddHandlerCaptureTextChange()
        If oControlLinked Is Nothing = False Then
            AddHandler oControlLinked.TextChanged, AddressOf CaptureTextChange
        End If
    End Sub
    Private Sub RemoveHandlerCaptureTextChange()
        If oControlLinked Is Nothing = False Then
            RemoveHandler oControlLinked.TextChanged, AddressOf CaptureTextChange
        End If
    End Sub
    Private Sub CaptureTextChange(sender As Object, e As EventArgs)
        If oControlLinked Is Nothing = False Then
            cBarCode = ControlLinked.Text
            Me.Invalidate()
        End If
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try

            If cBarCode.Trim <> "" Then
                Dim ascii As Byte()
                Dim sAllBitAsString As String = ""
                Dim bit As System.Collections.BitArray
                Dim Count As Integer = 0
                For Each c As Char In cBarCode
                    ' ASCII encoding turns characters outside ASCII into '?', so every character
                    ' yields exactly one byte and eight bits.
                    ascii = System.Text.Encoding.ASCII.GetBytes(c)
                    ' BitArray lists each byte's least significant bit first. 'A' (65, binary
                    ' 01000001) therefore becomes "10000010".
                    bit = New System.Collections.BitArray(ascii)
                    Count = 0
                    For Count = 0 To bit.Length - 1
                        sAllBitAsString &= IIf(bit.Get(Count) = True, "1", "0")
                    Next
                Next
                Dim oPath As New Drawing2D.GraphicsPath
                Dim nX As Single = 0
                Dim nY As Single = Me.ClientRectangle.Height
                For Each c As Char In sAllBitAsString
                    ' One pixel per bit, so nX ends at eight times the character count; 10
                    ' characters give 80 pixels.
                    nX += 1
                    If c = "1" Then
                        e.Graphics.DrawLine(Pens.Black, nX, 0, nX, nY)
                    End If
                Next
                Dim osize As Size = TextRenderer.MeasureText(cBarCode, Font)
                Using oBrush As New SolidBrush(BackColor)
                ' Text wider than the pattern is left-aligned at x = 1. Otherwise it is centered
                ' under the pattern. The filled box hides the bars behind the text.
                If osize.Width >= nX Then
                    e.Graphics.FillRectangle(oBrush, 0, nY - osize.Height - 2, osize.Width + 2, osize.Height + 2)
                    TextRenderer.DrawText(e.Graphics, cBarCode, Font, New Point(1, nY - osize.Height - 1), Color.Black)
                Else
                    e.Graphics.FillRectangle(oBrush, (nX - osize.Width) / 2, nY - osize.Height - 2, osize.Width + 2, osize.Height + 2)
                    TextRenderer.DrawText(e.Graphics, cBarCode, Font, New Point((nX - osize.Width) / 2 + 1, nY - osize.Height - 1), Color.Black)
                End If
                End Using

            End If
        Catch ex As Exception

        End Try
        clsCulturMessages.DrawTranslateDebug(e.Graphics, Me.Text, False)

    End Sub

End Class
