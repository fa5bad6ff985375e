' Collects a list of positive amounts typed on an embedded calculator control and shows each
' amount as a fixed-height label row inside a panel. Calculator keys drive every edit: "+" appends
' the calculator's current total, "-" or "CANC_CE" removes the selected row, and "CANC" clears all
' rows. Each label's Tag holds its Decimal value, and Rows and Total are rebuilt from the panel's
' controls on every read, so the panel is the only store of the list. The row panel sits inside a
' scroll panel and is scrolled by changing its Top, one row height per button press. OK closes the
' dialog only when at least one row exists.
Namespace EvBox
Public Class frmPagaVincite

#Region "costanti"
    Const FixedSizeRow As Single = 35
#End Region

    Public Sub New()
        InitializeComponent()
        usrCalc.SetInput_BTN_DIV(False)
        usrCalc.SetInput_BTN_MULT(False)
        usrCalc.SetInput_BTN_PLUS_MINUS(False)
        usrCalc.SetInputDOUBLE(2)

        InitHandlerCalc()

        ' No rows exist yet at construction, so OK starts disabled.
        btnOK.Enabled = Rows.Count > 0
    End Sub

    Private Sub InitHandlerCalc()
        AddHandler usrCalc.KeyPressed, AddressOf CaptureKeyPressed
    End Sub

    Private Sub CaptureKeyPressed(ByVal KeyButton As String, ByVal LockedDisplay As Boolean)
        Select Case KeyButton
            Case "+"
                ' Zero or negative totals are ignored. After an amount is added, the calculator is
                ' reset for the next entry.
                If usrCalc.Total(False) > 0 Then
                    AddValue(usrCalc.Total(False))
                    usrCalc.ResetListProposedValues()
                    usrCalc.ResetValue()
                End If
            Case "-", "CANC_CE"
                If Not SelectedRow Is Nothing Then
                    ' The row is detached from the panel and unhooked before it is disposed.
                    ' Relayout then closes the gap the row left and refreshes the total.
                    Dim oRemoved As Label = SelectedRow
                    pnlRows.Controls.Remove(oRemoved)
                    RemoveHandlerRiga(oRemoved)
                    oRemoved.Dispose()
                    SelectedRow = Nothing
                    PerformLayoutRows()
                End If
            Case "CANC"
                SelectedRow = Nothing
                ' The rows are copied out before Clear so they can still be unhooked and disposed
                ' afterwards. On an empty panel the bound is -1, which gives a zero-length array.
                Dim aOld(pnlRows.Controls.Count - 1) As Label
                pnlRows.Controls.CopyTo(aOld, 0)
                pnlRows.Controls.Clear()
                For Each oOld As Label In aOld
                    RemoveHandlerRiga(oOld)
                    oOld.Dispose()
                Next
                PerformLayoutRows()
                CalcTotale()
        End Select
    End Sub

    Private Property SelectedRow() As Label
        Set(ByVal value As Label)
            oSelectedRow = value
            Dim oLbl As Label
            For Each oLbl In pnlRows.Controls
                If Not oSelectedRow Is Nothing AndAlso Object.Equals(oSelectedRow, oLbl) Then
                    oLbl.BackColor = Color.Orange
                Else
                    oLbl.BackColor = pnlRows.BackColor
                End If
            Next
        End Set
        Get
            Return oSelectedRow
        End Get
    End Property

    Private oSelectedRow As Label = Nothing

    Private Sub AddValue(ByVal Value As Decimal)
        Dim oLbl As New Label
        Dim nMaxOffset As Single = 0
        pnlRows.Left = 0
        pnlRows.Width = pnlRowScroll.ClientRectangle.Width
        oLbl.Tag = Value
        oLbl.Text = Format(Value, "#,##0.00") & " €"
        oLbl.TextAlign = ContentAlignment.MiddleRight
        oLbl.AutoSize = False
        oLbl.Width = pnlRows.ClientRectangle.Width - pnlRows.Padding.Horizontal
        oLbl.Height = FixedSizeRow
        oLbl.BorderStyle = BorderStyle.None

        AddHandlerRiga(oLbl)
        Dim oLblAdd As Label
        ' The new row goes below the lowest existing Bottom. For example, two 35-high rows have
        ' bottoms 35 and 70, so the new row is placed at 70 and the panel height becomes
        ' 70+35+1=106.
        For Each oLblAdd In pnlRows.Controls
            nMaxOffset = Math.Max(nMaxOffset, oLblAdd.Bottom)
        Next
        pnlRows.Controls.Add(oLbl)
        oLbl.Top = nMaxOffset
        oLbl.Visible = True
        oLbl.TabIndex = pnlRows.Controls.Count + 1
        ' Changing the height raises pnlRows_SizeChanged, which updates the scroll position and
        ' the scroll buttons.
        pnlRows.Height = nMaxOffset + oLbl.Height + 1

        CalcTotale()
        btnOK.Enabled = Rows.Count > 0

        ' The new row becomes selected, so a "-" right after "+" removes it.
        SelectedRow = oLbl
    End Sub

    Private Sub PerformLayoutRows()
        Dim nOffset As Single = 0
        Dim nMaxOffset As Single = 0
        pnlRows.Left = 0
        pnlRows.Width = pnlRowScroll.ClientRectangle.Width
        Dim oLbl As Label
        ' Rows are restacked from 0 in collection order. An empty panel ends with height 0.
        For Each oLbl In pnlRows.Controls
            oLbl.Top = nOffset
            nOffset += oLbl.Height
            nMaxOffset = Math.Max(nMaxOffset, oLbl.Bottom)
        Next
        pnlRows.Height = nMaxOffset
        pnlRows.Left = 0
        pnlRows.Width = pnlRowScroll.ClientRectangle.Width

        CalcTotale()
        btnOK.Enabled = Rows.Count > 0
    End Sub

    Private Sub CalcTotale()
        lblTotale.Text = Format(Total, "#,##0.00") & " €"
    End Sub

    Private Sub AddHandlerRiga(ByVal oLbl As System.Windows.Forms.Label)
        AddHandler oLbl.MouseClick, AddressOf CaptureRowMouseClick
    End Sub
    Private Sub RemoveHandlerRiga(ByVal oLbl As System.Windows.Forms.Label)
        RemoveHandler oLbl.MouseClick, AddressOf CaptureRowMouseClick
    End Sub

    Private Sub CaptureRowMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SelectedRow = sender
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' DialogResult is set only when there are rows, so the form stays open otherwise.
        If Rows.Count > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' A new Collection is built from the Tags in panel order on each read, so changing it does not
    ''' affect the form.
    ''' </summary>
    Public ReadOnly Property Rows() As Collection
        Get
            Dim oTmp As New Collection
            Dim oLbl As Label
            For Each oLbl In pnlRows.Controls
                oTmp.Add(oLbl.Tag)
            Next
            Return oTmp
        End Get
    End Property

    Public ReadOnly Property Total() As Decimal
        Get
            Dim nTotale As Decimal = 0
            Dim oCollection As Collection = Rows
            ' Each Tag is converted to Decimal by the typed loop variable.
            For Each nValue As Decimal In oCollection
                nTotale += nValue
            Next
            Return nTotale
        End Get
    End Property

    Private Sub pnlRows_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlRows.SizeChanged
        ' When the content is taller than the viewport, Top is clamped so no gap opens below the
        ' last row. For example, with a viewport of 100 and a panel of 140, Top can go no lower
        ' than -40. Otherwise the panel is pinned at 0 and scrolling is disabled.
        If pnlRows.Height > pnlRowScroll.ClientRectangle.Height Then
            pnlRows.Top = Math.Max(pnlRows.Top, pnlRowScroll.ClientRectangle.Height - pnlRows.Height)
            btnUP.Enabled = True
            btnDN.Enabled = True
        Else
            pnlRows.Top = 0
            btnUP.Enabled = False
            btnDN.Enabled = False
        End If
    End Sub

    Private Sub btnUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUP.Click
        If pnlRows.Top < 0 Then
            ' The panel moves down one row height but never past 0. For example, a Top of -50
            ' becomes -15, and the next press brings it to 0.
            pnlRows.Top = Math.Min(0, pnlRows.Top + FixedSizeRow)
        End If
    End Sub

    Private Sub btnDN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDN.Click
        ' nDelta is the furthest the panel can scroll. Top steps up by one row height but stops at
        ' -nDelta, and a Top already at or beyond that limit is snapped back to exactly -nDelta.
        Dim nDelta As Single = pnlRows.Height - pnlRowScroll.ClientRectangle.Height
        If nDelta > 0 Then
            If Math.Abs(pnlRows.Top) < nDelta Then
                With pnlRows
                    .Top = Math.Max(-nDelta, .Top - FixedSizeRow)
                End With
            Else
                pnlRows.Top = -nDelta
            End If
        End If
    End Sub
End Class
End Namespace
