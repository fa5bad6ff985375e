' A Panel that acts as one grid cell: it records a column and row range, a selection state and a
' drag-hover state, and holds at most one hosted control as its value. Config is True by default,
' and while it is True an assigned control is not added as a child; the cell instead paints a
' bitmap snapshot of the control, taken when the value is assigned. Config is checked at the
' moment of assignment, so the control is added as a live child only if Config is False then.
' Dropping data of the TypeDrag format onto an empty cell assigns it through CellValue, which
' raises BeforeValueChanged and then ValueChanged. CellValue also hooks the hosted control's
' MouseMove and GotFocus so they come back out as the cell's MouseCellMove and ControlCellFocused
' events.
Imports System.Windows.Forms
Imports System.Windows.Forms.Control

Public Class clsCell
    Inherits Panel

    ''' <summary>
    ''' Used as the starting size and minimum, and by ResizeMinimum as the minimum whenever the cell
    ''' is empty.
    ''' </summary>
    Dim oDefaultSize As Drawing.Size = New Drawing.Size(50, 50)

    ''' <summary>
    ''' Inclusive column and row bounds of the cell. The property setters repaint, because OnPaint
    ''' draws these bounds as labels.
    ''' </summary>
    Dim nMinCol As Long = 0
    Dim nMaxCol As Long = 0
    Dim nMinRow As Long = 0
    Dim nMaxRow As Long = 0
    ''' <summary>
    ''' Set by OnMouseClick before selection is toggled: True for a plain left click, False when
    ''' Ctrl is held. Deselecting always clears it.
    ''' </summary>
    Dim lIsSelected As Boolean = False
    Dim lIsSingleSelection As Boolean = False

    ''' <summary>
    ''' True while a drag carrying TypeDrag data hovers over an empty cell. OnPaint uses it to draw
    ''' the highlight overlay.
    ''' </summary>
    Dim lDragEnter As Boolean = False
    Dim lMouseOnRight As Boolean = False
    Dim lMouseOnBottom As Boolean = False

    ''' <summary>
    ''' Data format that the drag handlers accept. Label is the default.
    ''' </summary>
    Dim oTypeDrag As Type = GetType(Label)

    ''' <summary>
    ''' AllowDrop starts True to match the default Config of True. ResizeRedraw makes the overlay
    ''' and labels repaint whenever the cell is resized.
    ''' </summary>
    Public Sub New()
        BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        ResizeRedraw = True
        AllowDrop = True
        MinimumSize = oDefaultSize
        Size = MinimumSize
    End Sub
    Public Property TypeDrag() As Type
        Get
            Return oTypeDrag
        End Get
        Set(ByVal value As Type)
            oTypeDrag = value
        End Set
    End Property

    Public Property MinCol As Long
        Get
            Return nMinCol
        End Get
        Set(ByVal value As Long)
            nMinCol = value
            Invalidate()
        End Set
    End Property

    Public Property MaxCol As Long
        Get
            Return nMaxCol
        End Get
        Set(ByVal value As Long)
            nMaxCol = value
            Invalidate()
        End Set
    End Property

    Public Property MinRow As Long
        Get
            Return nMinRow
        End Get
        Set(ByVal value As Long)
            nMinRow = value
            Invalidate()
        End Set
    End Property

    Public Property MaxRow As Long
        Get
            Return nMaxRow
        End Get
        Set(ByVal value As Long)
            nMaxRow = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Difference between the bounds, not a count: MinCol 2 and MaxCol 4 give 2, and a
    ''' single-column cell gives 0.
    ''' </summary>
    ReadOnly Property ColSpan() As Long
        Get
            Return nMaxCol - nMinCol
        End Get
    End Property

    ReadOnly Property RowSpan() As Long
        Get
            Return nMaxRow - nMinRow
        End Get
    End Property

    ReadOnly Property CellName() As String
        Get
            Return nMinCol.ToString + " -> " + nMaxCol.ToString + ";" + _
                   nMinRow.ToString + " -> " + nMaxRow.ToString
        End Get
    End Property

    ''' <summary>
    ''' Compact form of the bounds: columns 1 to 3 on row 0 give "1,3;0,0". CellName gives the same
    ''' values with " -&gt; " between them.
    ''' </summary>
    ReadOnly Property CellKey() As String
        Get
            Return nMinCol.ToString + "," + nMaxCol.ToString + ";" + _
                   nMinRow.ToString + "," + nMaxRow.ToString
        End Get
    End Property
    Dim oValue As Control = Nothing

    ''' <summary>
    ''' These relay handlers re-raise the hosted control's events with the cell as the source, so
    ''' listeners only ever need to subscribe to cells.
    ''' </summary>
    Private Sub CaptureControlMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseCellMove(Me, e)
    End Sub
    Private Sub CaptureControlFocused(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ControlCellFocused(Me, e)
    End Sub
    Public Property CellValue() As Windows.Forms.Control
        Get
            Return oValue
        End Get
        Set(ByVal value As Control)
            ' Empty to filled: the snapshot is a bitmap the size of the control's client area,
            ' drawn by the control itself. The handlers are attached only after ValueChanged has
            ' been raised.
            If oValue Is Nothing AndAlso value IsNot Nothing Then
                RaiseEvent BeforeValueChanged(Me)
                oValue = value
                oImageValue = New Drawing.Bitmap(oValue.ClientRectangle.Width, oValue.ClientRectangle.Height)
                oValue.DrawToBitmap(oImageValue, oValue.ClientRectangle)
                If Config = False Then Me.Controls.Add(oValue)
                Invalidate()
                RaiseEvent ValueChanged(Me)
                AddHandler oValue.MouseMove, AddressOf CaptureControlMouseMove
                AddHandler oValue.GotFocus, AddressOf CaptureControlFocused
            ElseIf oValue IsNot Nothing AndAlso value Is Nothing Then
                RemoveHandler oValue.MouseMove, AddressOf CaptureControlMouseMove
                RemoveHandler oValue.GotFocus, AddressOf CaptureControlFocused
                RaiseEvent BeforeValueChanged(Me)
                Me.Controls.Remove(oValue)
                oValue = value
                If oImageValue IsNot Nothing Then oImageValue.Dispose()
                oImageValue = Nothing
                If Config = False Then Me.Controls.Add(oValue)
                Invalidate()
                RaiseEvent ValueChanged(Me)
            ElseIf oValue IsNot Nothing AndAlso value IsNot Nothing AndAlso _
                   oValue.Equals(value) = False Then
                RemoveHandler oValue.MouseMove, AddressOf CaptureControlMouseMove
                RemoveHandler oValue.GotFocus, AddressOf CaptureControlFocused
                RaiseEvent BeforeValueChanged(Me)
                Me.Controls.Remove(oValue)
                oValue = value
                Dim oOldImage As Drawing.Image = oImageValue
                oImageValue = New Drawing.Bitmap(oValue.ClientRectangle.Width, oValue.ClientRectangle.Height)
                If oOldImage IsNot Nothing Then oOldImage.Dispose()
                oValue.DrawToBitmap(oImageValue, oValue.ClientRectangle)
                If Config = False Then Me.Controls.Add(oValue)
                Invalidate()
                RaiseEvent ValueChanged(Me)
                AddHandler oValue.MouseMove, AddressOf CaptureControlMouseMove
                AddHandler oValue.GotFocus, AddressOf CaptureControlFocused
            ElseIf oValue Is Nothing AndAlso value Is Nothing Then
                oImageValue = Nothing
            End If
        End Set
    End Property

    ReadOnly Property IsEmpty() As Boolean
        Get
            Return oValue Is Nothing
        End Get
    End Property
    ''' <summary>
    ''' While a control is hosted, the getter reports that control's MinimumSize and falls back to
    ''' the base value if reading it throws. The setter only stores the base value.
    ''' </summary>
    Public Overrides Property MinimumSize() As System.Drawing.Size
        Set(ByVal value As System.Drawing.Size)
            MyBase.MinimumSize = value
        End Set
        Get
            Dim oMinimumSize As Drawing.Size = MyBase.MinimumSize
            If oValue IsNot Nothing Then
                Try
                    oMinimumSize = oValue.MinimumSize
                Catch ex As Exception
                    oMinimumSize = MyBase.MinimumSize
                End Try
            End If
            Return oMinimumSize
        End Get
    End Property

    Public Property IsSelected() As Boolean
        Set(ByVal value As Boolean)
            ' Acts only on a real change, so setting the same value again raises no
            ' IsSelectedChanged event and causes no repaint.
            If lIsSelected <> value Then
                lIsSelected = value
                If value = False Then
                    lIsSingleSelection = False
                End If
                Invalidate()
                RaiseEvent IsSelectedChanged(Me)
            End If
        End Set
        Get
            Return lIsSelected
        End Get
    End Property

    ReadOnly Property IsSingleSelection() As Boolean
        Get
            Return lIsSingleSelection
        End Get
    End Property
    Dim lConfig As Boolean = True
    ''' <summary>
    ''' The border is FixedSingle in both modes, so only AllowDrop differs: drops are accepted only
    ''' in config mode.
    ''' </summary>
    Public Property Config() As Boolean
        Get
            Return lConfig
        End Get
        Set(ByVal value As Boolean)
            lConfig = value
            If lConfig Then
                BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                AllowDrop = True
            Else
                BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                AllowDrop = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' The minimum is taken from the hosted control, or is 50x50 when the cell is empty. Size =
    ''' MinimumSize goes back through the overridden getter, which returns the control's minimum
    ''' again when one is hosted. The snapshot is then retaken at the control's current size. All
    ''' exceptions are swallowed, so a failure leaves the earlier size or image in place.
    ''' </summary>
    Public Sub ResizeMinimum()
        Try
            Dim oSize As Drawing.Size = MyBase.MinimumSize
            If oValue IsNot Nothing Then
                Try
                    oSize = oValue.MinimumSize
                Catch ex As Exception
                    oSize = MyBase.MinimumSize
                End Try
            Else
                oSize = oDefaultSize
            End If
            MinimumSize = oSize
            Size = MinimumSize
            If oValue IsNot Nothing Then
                Try
                    Dim oOldImage As Drawing.Image = oImageValue
                    oImageValue = New Drawing.Bitmap(oValue.ClientRectangle.Width, oValue.ClientRectangle.Height)
                    If oOldImage IsNot Nothing Then oOldImage.Dispose()
                    oValue.DrawToBitmap(oImageValue, oValue.ClientRectangle)
                Catch ex As Exception
                End Try
            End If
            Invalidate()
        Catch ex As Exception
        End Try
    End Sub
    Dim lViewTabIndex As Boolean = False
    Dim oImageValue As Drawing.Image = Nothing
    ''' <summary>
    ''' With a value and a snapshot, the image is drawn at the top-left corner, plus a translucent
    ''' red TabIndex when lViewTabIndex is set. Otherwise, in config mode, the column label is
    ''' centred in a 10-pixel strip along the top and the row label in a 10-pixel strip down the
    ''' left side. For example, MinCol 2, MaxCol 2, MinRow 1 and MaxRow 3 draw "2" and "1,3".
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim oStringFormat As Drawing.StringFormat = New Drawing.StringFormat(Drawing.StringFormatFlags.DisplayFormatControl)
        oStringFormat.Alignment = Drawing.StringAlignment.Center
        oStringFormat.LineAlignment = Drawing.StringAlignment.Center
        oStringFormat.Trimming = Drawing.StringTrimming.Character

        If oValue IsNot Nothing AndAlso oImageValue IsNot Nothing Then
            e.Graphics.DrawImage(oImageValue, New Drawing.Point(0, 0))
            If lViewTabIndex Then
                Using oFont As New Font("Tahoma", 20, FontStyle.Bold), _
                      oBrush As New SolidBrush(Drawing.Color.FromArgb(120, Drawing.Color.Red))
                    e.Graphics.DrawString(TabIndex.ToString, oFont, oBrush, _
                            ClientRectangle, oStringFormat)
                End Using
            End If
        Else
            If Config Then
                Dim sCol As String = ""
                Dim sRow As String = ""
                If MinCol = MaxCol Then
                    sCol = MinCol.ToString
                Else
                    sCol = MinCol.ToString + "," + MaxCol.ToString
                End If
                If MinRow = MaxRow Then
                    sRow = MinRow.ToString
                Else
                    sRow = MinRow.ToString + "," + MaxRow.ToString
                End If
                If sCol.Trim <> "" Then e.Graphics.DrawString(sCol, Font, Drawing.Brushes.Black, _
                               New Drawing.Rectangle(0, 0, ClientRectangle.Width, 10), oStringFormat)
                If sRow.Trim <> "" Then e.Graphics.DrawString(sRow, Font, Drawing.Brushes.Black, _
                               New Drawing.Rectangle(0, 0, 10, ClientRectangle.Height), oStringFormat)
            End If
        End If
        ' The translucent AliceBlue overlay, alpha 120, marks a selected cell or a valid drag
        ' hover, and it is drawn only in config mode.
        If Config AndAlso (lIsSelected OrElse lDragEnter) Then
            Using oBrush As New SolidBrush(Drawing.Color.FromArgb(120, Drawing.Color.AliceBlue))
                e.Graphics.FillRectangle(oBrush, ClientRectangle)
            End Using
        End If
        oStringFormat.Dispose()
    End Sub
    Public Event RightMouseCellClick(ByVal oCell As clsCell, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' A left click toggles selection. The comparison with ModifierKeys is exact, so Ctrl together
    ''' with Shift counts as a plain click. A right click is forwarded through RightMouseCellClick.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Control.ModifierKeys = Keys.Control Then
                lIsSingleSelection = False
            Else
                lIsSingleSelection = True
            End If
            IsSelected = Not IsSelected
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            RaiseEvent RightMouseCellClick(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' The Copy effect is granted only for an empty cell whose drag data has the TypeDrag format.
    ''' In every other case the effect is left as it is, and the drop is refused.
    ''' </summary>
    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If IsEmpty AndAlso drgevent.Data.GetDataPresent(TypeDrag) Then
            drgevent.Effect = DragDropEffects.Copy
            If lDragEnter = False AndAlso IsEmpty = True Then
                lDragEnter = True
                Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the hover flag again during the drag when it is not already set.
    ''' </summary>
    Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If lDragEnter = False AndAlso IsEmpty = True AndAlso drgevent.Data.GetDataPresent(TypeDrag) Then
            lDragEnter = True
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
        MyBase.OnDragLeave(e)
        If lDragEnter = True Then
            lDragEnter = False
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' The hover flag is cleared first so the overlay goes away even when the drop is refused. Each
    ''' branch assigns through CellValue, so the value events fire. Any exception, such as data that
    ''' is not a Control, is swallowed and the cell stays empty.
    ''' </summary>
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        lDragEnter = False
        If IsEmpty AndAlso drgevent.Data.GetDataPresent(TypeDrag) Then
            Try
                Dim oItem As Object = Nothing
                If TypeDrag.Equals(GetType(Label)) Then
                    oItem = drgevent.Data.GetData(GetType(Label))
                    CellValue = oItem
                    Invalidate()
                ElseIf TypeDrag.Equals(GetType(Control)) Then
                    oItem = drgevent.Data.GetData(GetType(Control))
                    CellValue = oItem
                    Invalidate()
                Else
                    oItem = drgevent.Data.GetData(TypeDrag)
                    CellValue = oItem
                    Invalidate()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' BeforeValueChanged fires while the old value is still in place, and ValueChanged fires after
    ''' the new one has been stored.
    ''' </summary>
    Public Event BeforeValueChanged(ByVal oCell As clsCell)
    Public Event ValueChanged(ByVal oCell As clsCell)
    Public Event IsSelectedChanged(ByVal oCell As clsCell)
    Public Event MouseCellMove(ByVal oCell As clsCell, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event ControlCellFocused(ByVal oCell As clsCell, ByVal e As System.EventArgs)
End Class
