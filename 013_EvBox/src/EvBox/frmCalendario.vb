' Builds and resizes a calendar-style grid of labels sized from the panel's current size. Both
' resize handlers call ResizeDays. The first call, made while the grid holds no controls, creates
' the styles and labels; later calls only rewrite the row heights and column widths.
Namespace EvBox
Public Class frmCalendario
    Private lFirstActivation As Boolean = False
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Private Sub OnResizePnlDays(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlDayOfWeek.Resize
        ResizeDays()
    End Sub

    Private Sub ResizeDays()
        ' Each cell is one seventh of the width and one sixth of the height, so a 700 by 600 panel
        ' gives 100 by 100 cells.
        Dim nWidth As Single = TableLayoutPanel.Width / 7
        Dim nHeight As Single = TableLayoutPanel.Height / 6
        Dim lbl As Label = Nothing
        Dim n As Integer = 0
        Dim j As Integer = 0
        ' Layout is suspended so all style and control changes are applied together at
        ' ResumeLayout.
        TableLayoutPanel.SuspendLayout()
        '
        For Each ctrl As Control In pnlDayOfWeek.Controls
            ctrl.Width = nWidth
        Next
        '
        If TableLayoutPanel.Controls.Count = 0 Then
            TableLayoutPanel.RowCount = 5
            TableLayoutPanel.ColumnCount = 6
            TableLayoutPanel.RowStyles.Clear()
            TableLayoutPanel.ColumnStyles.Clear()
            '
            For n = 0 To TableLayoutPanel.RowCount
                TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, nHeight))
            Next
            For j = 0 To TableLayoutPanel.ColumnCount
                TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, nWidth))
            Next
            '
            For n = 0 To TableLayoutPanel.RowCount
                For j = 0 To TableLayoutPanel.ColumnCount
                    lbl = New Label
                    ' Each label shows its row and column, such as 2.3.
                    lbl.Text = n.ToString & "." & j.ToString
                    lbl.TextAlign = ContentAlignment.MiddleCenter
                    lbl.Dock = DockStyle.Fill
                    TableLayoutPanel.Controls.Add(lbl, j, n)
                    lbl.Visible = True
                    lbl.BringToFront()
                Next
            Next
        Else
            ' Reuses the styles created on the first build, indexed with the same inclusive
            ' bounds.
            For n = 0 To TableLayoutPanel.RowCount
                TableLayoutPanel.RowStyles(n).Height = nHeight
            Next
            For j = 0 To TableLayoutPanel.ColumnCount
                TableLayoutPanel.ColumnStyles(j).Width = nWidth
            Next
        End If
        TableLayoutPanel.ResumeLayout()

    End Sub

    Private Sub TableLayoutPanel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TableLayoutPanel.SizeChanged
        ResizeDays()
    End Sub
End Class
End Namespace
