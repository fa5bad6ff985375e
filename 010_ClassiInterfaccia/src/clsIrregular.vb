Imports System.Drawing.Drawing2D

''' <summary>
''' Gives a button the outline of a bitmap: ScanBitmap collects the runs of pixels that are not
''' fully transparent, row by row, and the Apply methods hand on the bitmap and the region built
''' from those runs. With a file name the runs are also written there, one "x y width" a line.
''' </summary>
Public Class clsIrregular
    Private oBitmap As Bitmap = Nothing
    Private oPath As New GraphicsPath

    Public Sub ScanBitmap(ByVal Bitmap As Bitmap, ByVal RegionFile As String)
        oBitmap = Bitmap
        oPath = New GraphicsPath
        Dim lstLines As New List(Of String)
        For y As Integer = 0 To Bitmap.Height - 1
            Dim nStart As Integer = -1
            For x As Integer = 0 To Bitmap.Width
                Dim lOpaque As Boolean = x < Bitmap.Width AndAlso Bitmap.GetPixel(x, y).A > 0
                If lOpaque AndAlso nStart < 0 Then
                    nStart = x
                ElseIf Not lOpaque AndAlso nStart >= 0 Then
                    oPath.AddRectangle(New Rectangle(nStart, y, x - nStart, 1))
                    lstLines.Add(nStart & " " & y & " " & (x - nStart))
                    nStart = -1
                End If
            Next
        Next
        If RegionFile <> "" Then
            IO.File.WriteAllLines(RegionFile, lstLines.ToArray())
        End If
    End Sub

    Public Sub SetButtonToScannedBitmapSize(ByVal Control As Control)
        Control.Size = oBitmap.Size
    End Sub

    Public Sub ApplyScannedBitmap(ByRef Bitmap As Bitmap)
        Bitmap = oBitmap
    End Sub

    Public Sub ApplyScannedBitmapRegion(ByRef Region As System.Drawing.Region)
        Region = New System.Drawing.Region(oPath)
    End Sub
End Class
