' Shows a usrCalculator's entries as a scrolling list of right-aligned labels in pnlROWS, with the
' running total in lblTotal and the calculator's symbol in lblSymbol. LinkCalculator subscribes to
' the calculator's events and UnLinkCalculator detaches them, so the two must be paired before
' linking another calculator. Row events either patch one label, found by the row Index kept in
' its Tag, or fall back to DrawLines, which rebuilds every label from CalcRows. While the control
' is hidden the handlers do nothing; OnVisibleChanged clears the labels on hide and rebuilds them
' on show.
Namespace EvBox

Partial Public Class usrCalculatorList
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The calculator whose events drive this list; Nothing while unlinked.
    ''' </summary>
    Private oLinkeCalculator As usrCalculator

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

    ''' <summary>
    ''' Subscribes to the calculator's events and copies its current symbol state. Rows are only
    ''' drawn now if the control is already visible; otherwise OnVisibleChanged draws them later.
    ''' </summary>
    Public Sub LinkCalculator(ByVal oCalc As usrCalculator)
        oLinkeCalculator = oCalc
        AddHandler oLinkeCalculator.RowAddedToDisplay, AddressOf CaptureRowAddedToDisplay
        AddHandler oLinkeCalculator.RowUpdatedToDisplay, AddressOf CaptureRowUpdatedToDisplay
        AddHandler oLinkeCalculator.TotalChanged, AddressOf CaptureCalcTotalChanged
        AddHandler oLinkeCalculator.SymbolChanged, AddressOf CaptureCalcSymbolChanged
        AddHandler oLinkeCalculator.SymbolVisibleChanged, AddressOf CaptureCalcSymbolVisibleChanged
        AddHandler oLinkeCalculator.RowsCleared, AddressOf CaptureRowsCleared
        AddHandler oLinkeCalculator.EnterCalcMode, AddressOf CaptureEnterCalcMode
        AddHandler oLinkeCalculator.ExitCalcMode, AddressOf CaptureExitCalcMode

        lblSymbol.Text = oLinkeCalculator.Symbol
        lblSymbol.Visible = oLinkeCalculator.SymbolDisplayed
        If lblSymbol.Visible Then
            ' With a symbol shown, the right column is as wide as the symbol label plus padding;
            ' without one it keeps the width of a vertical scroll bar.
            pnlWidthScroll.Width = pnlWidthScroll.Padding.Horizontal + lblSymbol.Width
        Else
            pnlWidthScroll.Width = SystemInformation.VerticalScrollBarWidth
        End If


        If Me.Visible Then
            DrawLines()
        End If

    End Sub

    ''' <summary>
    ''' Removes exactly the handlers added in LinkCalculator and clears the rows; calling it twice,
    ''' or before any link, is harmless.
    ''' </summary>
    Public Sub UnLinkCalculator()
        If Not oLinkeCalculator Is Nothing Then
            RemoveHandler oLinkeCalculator.RowAddedToDisplay, AddressOf CaptureRowAddedToDisplay
            RemoveHandler oLinkeCalculator.RowUpdatedToDisplay, AddressOf CaptureRowUpdatedToDisplay
            RemoveHandler oLinkeCalculator.TotalChanged, AddressOf CaptureCalcTotalChanged
            RemoveHandler oLinkeCalculator.SymbolChanged, AddressOf CaptureCalcSymbolChanged
            RemoveHandler oLinkeCalculator.SymbolVisibleChanged, AddressOf CaptureCalcSymbolVisibleChanged
            RemoveHandler oLinkeCalculator.RowsCleared, AddressOf CaptureRowsCleared
            RemoveHandler oLinkeCalculator.EnterCalcMode, AddressOf CaptureEnterCalcMode
            RemoveHandler oLinkeCalculator.ExitCalcMode, AddressOf CaptureExitCalcMode
            ClearLines()
        End If
        oLinkeCalculator = Nothing

    End Sub

#Region "Intercept Calculator Events"
    Private Sub CaptureRowsCleared(ByVal oCalc As usrCalculator)
        If Me.Visible Then
            DrawLines()
        End If
    End Sub
    Private Sub CaptureEnterCalcMode(ByVal oCalc As usrCalculator)
        If Me.Visible Then
            DrawLines()
        End If
    End Sub
    Private Sub CaptureExitCalcMode(ByVal oCalc As usrCalculator)
        If Me.Visible Then
            DrawLines()
        End If
    End Sub
    ''' <summary>
    ''' When the panel is empty it rebuilds from the calculator's rows instead of adding one label,
    ''' so the list is never started from a single row.
    ''' </summary>
    Private Sub CaptureRowAddedToDisplay(ByVal oItem As clsSingleKeyPressed)
        If Me.Visible Then
            If pnlROWS.Controls.Count = 0 Then
                DrawLines()
            Else
                Dim oLabel As New Windows.Forms.Label
                oLabel.AutoEllipsis = True
                oLabel.AutoSize = False
                oLabel.Font = Me.Font
                oLabel.Dock = DockStyle.Top
                oLabel.TextAlign = ContentAlignment.MiddleRight
                oLabel.Text = oItem.Display
                oLabel.Tag = oItem.Index
                oLabel.BorderStyle = BorderStyle.None
                oLabel.BackColor = Color.Transparent
                pnlROWS.Controls.Add(oLabel)
                ' With Dock Top, the control at the front of the z-order docks last, so each new
                ' label lands below the existing ones.
                oLabel.BringToFront()
                pnlROWS.ScrollControlIntoView(oLabel)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the label whose Tag equals the row's Index and updates only its text; when no label
    ''' matches, or the panel is empty, the whole list is rebuilt. Any exception is swallowed,
    ''' leaving the display as it was.
    ''' </summary>
    Private Sub CaptureRowUpdatedToDisplay(ByVal oItem As clsSingleKeyPressed)
        If Me.Visible Then
            Try
                If pnlROWS.Controls.Count > 0 Then
                    Dim lFound As Boolean = False
                    Dim oLabel As Windows.Forms.Label
                    For Each oLabel In pnlROWS.Controls
                        If oLabel.Tag = oItem.Index Then
                            oLabel.Text = oItem.Display
                            lFound = True
                            Exit For
                        End If
                    Next
                    If Not lFound Then DrawLines()

                Else
                    DrawLines()

                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The passed value is not used; the text comes from the calculator's Total(False).
    ''' </summary>
    Private Sub CaptureCalcTotalChanged(ByVal Value As Decimal)
        If Me.Visible Then
            lblTotal.Text = oLinkeCalculator.Total(False)
            If pnlROWS.Controls.Count = 0 Then DrawLines()
        End If
    End Sub

    Private Sub CaptureCalcSymbolChanged(ByVal Symbol As String)
        lblSymbol.Text = Symbol
        If lblSymbol.Visible Then
            pnlWidthScroll.Width = pnlWidthScroll.Padding.Horizontal + lblSymbol.Width
        Else
            pnlWidthScroll.Width = SystemInformation.VerticalScrollBarWidth
        End If
    End Sub
    ''' <summary>
    ''' Reapplies the same column sizing as SymbolChanged, since showing or hiding the symbol
    ''' changes the width needed.
    ''' </summary>
    Private Sub CaptureCalcSymbolVisibleChanged(ByVal Visible As Boolean)
        lblSymbol.Visible = Visible
        If lblSymbol.Visible Then
            pnlWidthScroll.Width = pnlWidthScroll.Padding.Horizontal + lblSymbol.Width
        Else
            pnlWidthScroll.Width = SystemInformation.VerticalScrollBarWidth
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Full rebuild: clears, then adds one label per CalcRows entry in order, with each brought to
    ''' front so the first row ends up at the top. Layout is suspended so docking is computed once
    ''' at the end. With no linked calculator the list just stays empty.
    ''' </summary>
    Private Sub DrawLines()
        SuspendLayout()
        ClearLines()

        Dim oLabel As Windows.Forms.Label

        If Not oLinkeCalculator Is Nothing Then
            lblTotal.Text = oLinkeCalculator.Total(False)

            For Each oItem As clsSingleKeyPressed In oLinkeCalculator.CalcRows
                oLabel = New Windows.Forms.Label
                oLabel.AutoEllipsis = True
                oLabel.AutoSize = False
                oLabel.Font = Me.Font
                oLabel.Dock = DockStyle.Top
                oLabel.TextAlign = ContentAlignment.MiddleRight
                oLabel.Text = oItem.Display
                oLabel.Tag = oItem.Index
                oLabel.BorderStyle = BorderStyle.None
                oLabel.BackColor = Color.Transparent
                pnlROWS.Controls.Add(oLabel)
                oLabel.BringToFront()
                pnlROWS.ScrollControlIntoView(oLabel)
            Next
        End If
        ResumeLayout()
    End Sub
    ''' <summary>
    ''' Disposes labels from the last index down, since disposing a child removes it from the
    ''' collection and would shift later indices in a forward loop. The total is blanked too.
    ''' </summary>
    Private Sub ClearLines()
        SuspendLayout()
        For i As Integer = pnlROWS.Controls.Count - 1 To 0 Step -1
            pnlROWS.Controls(i).Dispose()
        Next
        pnlROWS.Controls.Clear()
        lblTotal.Text = ""
        ResumeLayout()
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        If Me.Visible Then
            DrawLines()
        Else
            ClearLines()
        End If
    End Sub

    ''' <summary>
    ''' Overlays the client area with WhiteSmoke at alpha 128, a half-transparent wash over whatever
    ''' the base paint drew.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim oldColor As Color = Color.WhiteSmoke
        Dim newColor As Color = Color.FromArgb(128, oldColor.R, oldColor.G, oldColor.B)
        Using oBrush As New SolidBrush(newColor)
            e.Graphics.FillRectangle(oBrush, Me.ClientRectangle)
        End Using

    End Sub

End Class
End Namespace
