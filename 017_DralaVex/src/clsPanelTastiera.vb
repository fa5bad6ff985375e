' The keyboard designer's grid panel (usrTastiera: pnlTastiera, pnlFixTastiera and the two
' grid preview overlays): draws the snap grid, the target screen area, the cells under the
' button being moved and an optional background text, and reports the grid cell under the mouse.
Public Class clsPanelTastiera
    Inherits Panel

    Public Delegate Sub PositionChangedEventHandler(ByVal Position As Point)
    ''' <summary>
    ''' Raised only when the mouse crosses into a different cell, not on every move.
    ''' </summary>
    Public Event PositionChanged As PositionChangedEventHandler

    ''' <summary>
    ''' Pixels per grid cell; the setter keeps it at least 1, so the cell arithmetic never divides
    ''' by zero.
    ''' </summary>
    Private nGridSize As Single = 10
    Private oGridColor As Color = Color.Gray
    Private lGridVisible As Boolean = False
    ''' <summary>
    ''' The default equals the default grid size, so with default settings the grid draws once
    ''' GridVisible is set.
    ''' </summary>
    Private nGridSizeVisible As Long = 10
    Private oSizeScreen As Size = New Size(0, 0)
    Private oPosition As Point = New Point(0, 0)
    Private cTextBackGround As String = ""
    Private oCells As New List(Of Rectangle)

    Public PanelFix As Boolean = False
    Public MaxRight As Single = 0
    ''' <summary>
    ''' When set, AdjustSizeToClientOrToParent also grows the panel to the screen frame and to the
    ''' parent's client area.
    ''' </summary>
    Public ResizeToParentOrToClient As Boolean = False
    Public LinkedfixedPanel As clsPanelTastiera = Nothing

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        Me.ResizeRedraw = True
    End Sub

    Public Property GridSize() As Single
        Get
            Return nGridSize
        End Get
        Set(ByVal value As Single)
            nGridSize = Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    Public Property GridColor() As Color
        Get
            Return oGridColor
        End Get
        Set(ByVal value As Color)
            oGridColor = value
            Invalidate()
        End Set
    End Property

    Public Property GridVisible() As Boolean
        Get
            Return lGridVisible
        End Get
        Set(ByVal value As Boolean)
            lGridVisible = value
            Invalidate()
        End Set
    End Property

    ' The grid lines are drawn only while a cell is at least this many pixels wide.
    Public Property GridSizeVisible() As Long
        Get
            Return nGridSizeVisible
        End Get
        Set(ByVal value As Long)
            nGridSizeVisible = value
            Invalidate()
        End Set
    End Property

    ' Keyboard area of the target screen (0,0 = none): drawn as a frame.
    Public Property SizeScreen() As Size
        Get
            Return oSizeScreen
        End Get
        Set(ByVal value As Size)
            oSizeScreen = value
            ' The screen frame takes part in the minimum size, so the size is recomputed before
            ' the repaint.
            AdjustSizeToClientOrToParent()
            Invalidate()
        End Set
    End Property

    ' Grid cell (1-based) under the mouse.
    Public Property Position() As Point
        Get
            Return oPosition
        End Get
        Set(ByVal value As Point)
            ' OnMouseMove sets this on every move, and this check keeps the event to actual cell
            ' changes.
            If value <> oPosition Then
                oPosition = value
                RaiseEvent PositionChanged(oPosition)
            End If
        End Set
    End Property

    Public Property TextBackGround() As String
        Get
            Return cTextBackGround
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string so OnPaint's comparison stays valid.
            cTextBackGround = If(value, "")
            Invalidate()
        End Set
    End Property

    ' Cells (1-based) that a control covers on the current grid.
    Public Function CalcObjectCells(ByVal oCtrl As Control) As Rectangle
        ' Rounds the control's bounds to cells. Grid 10 with Left 34, Width 46, Height 8 gives X
        ' round(3.4)+1 = 4, W 5, H max(1, 1) = 1. Math.Round rounds halves to even, so Left 25
        ' gives round(2.5) = 2 and column 3.
        Return New Rectangle(CInt(Math.Round(oCtrl.Left / nGridSize)) + 1, CInt(Math.Round(oCtrl.Top / nGridSize)) + 1,
                             Math.Max(1, CInt(Math.Round(oCtrl.Width / nGridSize))), Math.Max(1, CInt(Math.Round(oCtrl.Height / nGridSize))))
    End Function

    ' Highlights the cells covered from Location for CellSize cells (replacing or adding).
    Public Sub SetCurrentCellDirections(ByVal Location As Point, ByVal CellSize As Size)
        oCells.Clear()
        AddCurrentCellDirections(Location, CellSize)
    End Sub

    Public Sub AddCurrentCellDirections(ByVal Location As Point, ByVal CellSize As Size)
        ' Snaps to the nearest grid line in pixels; CellSize counts cells. Grid 10, Location
        ' (23,47) and size 2x1 give the rectangle (20,50,20,10).
        Dim x As Integer = CInt(Math.Round(Location.X / nGridSize))
        Dim y As Integer = CInt(Math.Round(Location.Y / nGridSize))
        oCells.Add(New Rectangle(CInt(x * nGridSize), CInt(y * nGridSize), CInt(CellSize.Width * nGridSize), CInt(CellSize.Height * nGridSize)))
        Invalidate()
    End Sub

    Public Sub ResetCurrentCellDirections()
        ' Repaints only when something was highlighted.
        If oCells.Count > 0 Then
            oCells.Clear()
            Invalidate()
        End If
    End Sub

    Public Sub ResetCurrentCell()
        ' Raises no event, so the next mouse move reports its cell even if it is the one reported
        ' last.
        oPosition = New Point(0, 0)
    End Sub

    ' Grows the panel to hold its buttons, and (ResizeToParentOrToClient) to fill its parent.
    Public Sub AdjustSizeToClientOrToParent()
        Dim nRight As Integer = 0
        Dim nBottom As Integer = 0
        For Each c As Control In Controls
            nRight = Math.Max(nRight, c.Right)
            nBottom = Math.Max(nBottom, c.Bottom)
        Next
        ' MaxRight is updated even when no resize follows.
        MaxRight = nRight
        If Not ResizeToParentOrToClient OrElse Parent Is Nothing Then Exit Sub
        Dim nW As Integer = Math.Max(nRight, oSizeScreen.Width) + Padding.Horizontal
        Dim nH As Integer = Math.Max(nBottom, oSizeScreen.Height) + Padding.Vertical
        ' Buttons reaching 300x200, a 480x272 screen, a 400x300 parent and no padding give a
        ' minimum of 480x300.
        Me.MinimumSize = New Size(Math.Max(nW, Parent.ClientSize.Width), Math.Max(nH, Parent.ClientSize.Height))
        ' With AutoSize on, layout picks the size, bounded by this minimum.
        If Not AutoSize Then Me.Size = Me.MinimumSize
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        ' Uses floor, unlike CalcObjectCells' rounding. With grid 10, x 0..9 is column 1 and x 10
        ' starts column 2.
        Position = New Point(CInt(Math.Floor(e.X / nGridSize)) + 1, CInt(Math.Floor(e.Y / nGridSize)) + 1)
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        ' Paint order is background text, then grid, then screen frame, then highlights on top.
        If cTextBackGround <> "" Then
            TextRenderer.DrawText(g, cTextBackGround, Font, ClientRectangle, Color.DarkGray,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End If
        ' The grid is skipped when cells are narrower than GridSizeVisible, so small cells don't
        ' fill the panel with lines.
        If lGridVisible AndAlso nGridSize >= nGridSizeVisible Then
            Using p As New Pen(oGridColor)
                Dim x As Single = nGridSize
                ' Lines start one cell in, so none is drawn on the left or top edge.
                While x < Width
                    g.DrawLine(p, x, 0, x, Height)
                    x += nGridSize
                End While
                Dim y As Single = nGridSize
                While y < Height
                    g.DrawLine(p, 0, y, Width, y)
                    y += nGridSize
                End While
            End Using
        End If
        If oSizeScreen.Width > 0 AndAlso oSizeScreen.Height > 0 Then
            Using p As New Pen(Color.Blue, 2)
                g.DrawRectangle(p, 0, 0, oSizeScreen.Width, oSizeScreen.Height)
            End Using
        End If
        ' Alpha 80 out of 255 keeps the grid and buttons visible under the highlighted cells.
        Using b As New SolidBrush(Color.FromArgb(80, Color.Yellow))
            For Each r As Rectangle In oCells
                g.FillRectangle(b, r)
            Next
        End Using
    End Sub
End Class
