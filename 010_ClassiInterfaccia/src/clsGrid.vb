Imports System.Windows.Forms.Layout

''' <summary>
''' Grid of clsCell controls laid out by clsLayoutGrid (the property editors of articles and
''' customers). It hands its Config mode and drag type on to each cell added, raises the cells'
''' events as its own, keeps the selected cells in SelectedCells (a click without Ctrl selects
''' one cell only) and merges or splits them. With AddMarginCells an empty row and column stay
''' after the last filled ones, so in Config mode a control can be dropped beyond the grid.
''' </summary>
Public Class clsGrid
    Inherits Panel

    Public Event CellValueBeforeChanged(ByVal oCell As clsCell)
    Public Event CellValueChanged(ByVal oCell As clsCell)
    Public Event RightMouseCellClick(ByVal oCell As clsCell, ByVal e As MouseEventArgs)
    Public Event CellSelected(ByVal oCell As clsCell)
    Public Event MouseCellMove(ByVal oCell As clsCell, ByVal e As MouseEventArgs)
    Public Event CellControlFocused(ByVal oCell As clsCell, ByVal e As EventArgs)

    Private oLayoutGrid As New clsLayoutGrid
    Private lConfig As Boolean = True
    Private lAddMarginCells As Boolean = False
    Private oTypeObjectDrag As Type = GetType(Label)
    Private oSelectedCells As New SortedList

    Public Overrides ReadOnly Property LayoutEngine() As LayoutEngine
        Get
            Return oLayoutGrid
        End Get
    End Property

    Public Property Config() As Boolean
        Get
            Return lConfig
        End Get
        Set(ByVal value As Boolean)
            lConfig = value
            For Each oCell As clsCell In Controls
                oCell.Config = value
            Next
        End Set
    End Property

    Public Property TypeObjectDrag() As Type
        Get
            Return oTypeObjectDrag
        End Get
        Set(ByVal value As Type)
            oTypeObjectDrag = value
            For Each oCell As clsCell In Controls
                oCell.TypeDrag = value
            Next
        End Set
    End Property

    Public Property AddMarginCells() As Boolean
        Get
            Return lAddMarginCells
        End Get
        Set(ByVal value As Boolean)
            lAddMarginCells = value
            AddMargin()
        End Set
    End Property

    ''' <summary>
    ''' The selected cells, keyed by their CellKey at selection.
    ''' </summary>
    Public Property SelectedCells() As SortedList
        Get
            Return oSelectedCells
        End Get
        Set(ByVal value As SortedList)
            oSelectedCells = If(value, New SortedList)
        End Set
    End Property

    Public ReadOnly Property MinCol() As Long
        Get
            Return If(Controls.Count = 0, 0, Controls.Cast(Of clsCell).Min(Function(c) c.MinCol))
        End Get
    End Property

    Public ReadOnly Property MaxCol() As Long
        Get
            Return If(Controls.Count = 0, 0, Controls.Cast(Of clsCell).Max(Function(c) c.MaxCol))
        End Get
    End Property

    ''' <summary>
    ''' The size the last layout covered, padding included.
    ''' </summary>
    Public Function GetFullSize() As Size
        Return oLayoutGrid.oSizeLayoutComplete
    End Function

    ''' <summary>
    ''' The cell covering the given row and column, or Nothing.
    ''' </summary>
    Public Function GetCell(ByVal Row As Long, ByVal Col As Long) As clsCell
        Return Controls.Cast(Of clsCell).FirstOrDefault(Function(c) c.MinRow <= Row AndAlso Row <= c.MaxRow AndAlso c.MinCol <= Col AndAlso Col <= c.MaxCol)
    End Function

    Public Sub ResetScrollPosition()
        AutoScrollPosition = New Point(0, 0)
    End Sub

    Public Sub ClearSelection()
        For Each oCell As clsCell In Controls.Cast(Of clsCell).ToList()
            oCell.IsSelected = False
        Next
        oSelectedCells.Clear()
    End Sub

    ''' <summary>
    ''' Merges the selected cells into the first of them, spanning the smallest rectangle that
    ''' holds them and every cell it cuts; the cells inside are removed and the first value found
    ''' (selected cells first) is kept.
    ''' </summary>
    Public Sub UnionSelected()
        Dim lstSelected As List(Of clsCell) = oSelectedCells.Values.Cast(Of clsCell).ToList()
        If lstSelected.Count < 2 Then Return
        Dim lstInside As List(Of clsCell) = lstSelected
        Dim nMinRow, nMaxRow, nMinCol, nMaxCol As Long
        Do
            nMinRow = lstInside.Min(Function(c) c.MinRow) : nMaxRow = lstInside.Max(Function(c) c.MaxRow)
            nMinCol = lstInside.Min(Function(c) c.MinCol) : nMaxCol = lstInside.Max(Function(c) c.MaxCol)
            Dim nCount As Integer = lstInside.Count
            lstInside = Controls.Cast(Of clsCell).Where(Function(c) c.MinRow <= nMaxRow AndAlso c.MaxRow >= nMinRow AndAlso c.MinCol <= nMaxCol AndAlso c.MaxCol >= nMinCol).ToList()
            If lstInside.Count = nCount Then Exit Do
        Loop
        Dim oValue As Control = lstSelected.Concat(lstInside).Select(Function(c) c.CellValue).FirstOrDefault(Function(v) v IsNot Nothing)
        Dim oFirst As clsCell = lstSelected(0)
        For Each oCell As clsCell In lstInside.Where(Function(c) c IsNot oFirst)
            Controls.Remove(oCell)
        Next
        oFirst.MinRow = nMinRow : oFirst.MaxRow = nMaxRow
        oFirst.MinCol = nMinCol : oFirst.MaxCol = nMaxCol
        oFirst.CellValue = oValue
        ClearSelection()
        PerformLayout()
    End Sub

    ''' <summary>
    ''' Splits each selected merged cell back into single cells; its value stays in the top-left
    ''' one.
    ''' </summary>
    Public Sub SeparateSelected()
        For Each oCell As clsCell In oSelectedCells.Values.Cast(Of clsCell).ToList()
            For nRow As Long = oCell.MinRow To oCell.MaxRow
                For nCol As Long = oCell.MinCol To oCell.MaxCol
                    If nRow <> oCell.MinRow OrElse nCol <> oCell.MinCol Then AddCell(nRow, nCol)
                Next
            Next
            oCell.MaxRow = oCell.MinRow
            oCell.MaxCol = oCell.MinCol
            oCell.ResizeMinimum()
        Next
        ClearSelection()
        PerformLayout()
    End Sub

    Private Sub AddCell(ByVal Row As Long, ByVal Col As Long)
        Dim oCell As New clsCell
        oCell.MinRow = Row : oCell.MaxRow = Row
        oCell.MinCol = Col : oCell.MaxCol = Col
        Controls.Add(oCell)
    End Sub

    ''' <summary>
    ''' Adds an empty row under the last row and an empty column after the last column when a
    ''' filled cell reaches them.
    ''' </summary>
    Private Sub AddMargin()
        If Not lAddMarginCells OrElse Controls.Count = 0 Then Return
        Dim lstCells As List(Of clsCell) = Controls.Cast(Of clsCell).ToList()
        Dim nMinRow As Long = lstCells.Min(Function(c) c.MinRow), nMaxRow As Long = lstCells.Max(Function(c) c.MaxRow)
        Dim nMinCol As Long = lstCells.Min(Function(c) c.MinCol), nMaxCol As Long = lstCells.Max(Function(c) c.MaxCol)
        If lstCells.Any(Function(c) Not c.IsEmpty AndAlso c.MaxRow = nMaxRow) Then
            nMaxRow += 1
            For nCol As Long = nMinCol To nMaxCol
                AddCell(nMaxRow, nCol)
            Next
        End If
        If lstCells.Any(Function(c) Not c.IsEmpty AndAlso c.MaxCol = nMaxCol) Then
            For nRow As Long = nMinRow To nMaxRow
                AddCell(nRow, nMaxCol + 1)
            Next
        End If
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        Dim oCell As clsCell = DirectCast(e.Control, clsCell)
        oCell.Config = lConfig
        oCell.TypeDrag = oTypeObjectDrag
        AddHandler oCell.BeforeValueChanged, AddressOf CaptureBeforeValueChanged
        AddHandler oCell.ValueChanged, AddressOf CaptureValueChanged
        AddHandler oCell.RightMouseCellClick, AddressOf CaptureRightMouseCellClick
        AddHandler oCell.IsSelectedChanged, AddressOf CaptureIsSelectedChanged
        AddHandler oCell.MouseCellMove, AddressOf CaptureMouseCellMove
        AddHandler oCell.ControlCellFocused, AddressOf CaptureControlCellFocused
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
        MyBase.OnControlRemoved(e)
        Dim oCell As clsCell = DirectCast(e.Control, clsCell)
        RemoveHandler oCell.BeforeValueChanged, AddressOf CaptureBeforeValueChanged
        RemoveHandler oCell.ValueChanged, AddressOf CaptureValueChanged
        RemoveHandler oCell.RightMouseCellClick, AddressOf CaptureRightMouseCellClick
        RemoveHandler oCell.IsSelectedChanged, AddressOf CaptureIsSelectedChanged
        RemoveHandler oCell.MouseCellMove, AddressOf CaptureMouseCellMove
        RemoveHandler oCell.ControlCellFocused, AddressOf CaptureControlCellFocused
        If oSelectedCells.ContainsValue(oCell) Then oSelectedCells.RemoveAt(oSelectedCells.IndexOfValue(oCell))
    End Sub

    Private Sub CaptureBeforeValueChanged(ByVal oCell As clsCell)
        RaiseEvent CellValueBeforeChanged(oCell)
    End Sub

    Private Sub CaptureValueChanged(ByVal oCell As clsCell)
        RaiseEvent CellValueChanged(oCell)
        AddMargin()
    End Sub

    Private Sub CaptureRightMouseCellClick(ByVal oCell As clsCell, ByVal e As MouseEventArgs)
        RaiseEvent RightMouseCellClick(oCell, e)
    End Sub

    Private Sub CaptureIsSelectedChanged(ByVal oCell As clsCell)
        If oSelectedCells.ContainsValue(oCell) Then oSelectedCells.RemoveAt(oSelectedCells.IndexOfValue(oCell))
        If oCell.IsSelected Then
            If oCell.IsSingleSelection Then
                For Each oOther As clsCell In Controls.Cast(Of clsCell).Where(Function(c) c IsNot oCell).ToList()
                    oOther.IsSelected = False
                Next
            End If
            oSelectedCells(oCell.CellKey) = oCell
            RaiseEvent CellSelected(oCell)
        End If
    End Sub

    Private Sub CaptureMouseCellMove(ByVal oCell As clsCell, ByVal e As MouseEventArgs)
        RaiseEvent MouseCellMove(oCell, e)
    End Sub

    Private Sub CaptureControlCellFocused(ByVal oCell As clsCell, ByVal e As EventArgs)
        RaiseEvent CellControlFocused(oCell, e)
    End Sub
End Class
