' Builds a pickable list of proposed menus for one product. The constructor makes one row panel
' per menu, holding a button per component and a trailing difference label, and records each row
' with its menu in oRighe. FillComponenti then places rows and controls from that list, and
' GetMaxWidthInternal reads the row widths it leaves. A click anywhere in a row resolves to that
' row, raises ClearSelected, paints the row gold and raises Selected with its menu.
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
''' <summary>
''' One product of the menu proposal: the menu on the left (pnlMenu) and, in pnlCombinazioni,
''' one row per proposed menu with a button per component (gold when already on the receipt)
''' and the price difference. A click on a row selects that menu.
''' </summary>
Public Class usrPropMenu
    Inherits System.Windows.Forms.UserControl

    Public Event ClearSelected()
    Public Event Selected(ByVal oMenu As usrTastieraBox.clsItemMenuProposto)

    Public pnlMenu As New Panel
    Public pnlCombinazioni As New Panel
    Private lblMenu As New Label

    Private Const ALTEZZA_RIGA As Integer = 50
    ''' <summary>
    ''' Rows in insertion order, each paired with its menu; layout, width, clearing and click lookup
    ''' all go through this list, so a row missing from it is never placed or selectable.
    ''' </summary>
    Private oRighe As New List(Of KeyValuePair(Of Panel, usrTastieraBox.clsItemMenuProposto))

    Public Sub New(ByVal nIdProdotto As Long, ByVal colMenu As Collection, ByVal oDocumento As clsDocumento, ByVal Connection As Priradex.Data.IConnection)
        Me.BackColor = Color.Black
        Me.ForeColor = Color.WhiteSmoke
        Me.Font = New Font("Tahoma", 10.0!, FontStyle.Bold)

        pnlMenu.Dock = DockStyle.Left
        pnlMenu.Width = 200
        lblMenu.Dock = DockStyle.Fill
        lblMenu.TextAlign = ContentAlignment.MiddleCenter
        lblMenu.ForeColor = Color.Gold
        ' If the article cannot be loaded, the label stays empty and the first menu's Descrizione
        ' fills it below.
        Try
            Dim oArticolo As New clsArticolo(nIdProdotto, Connection)
            lblMenu.Text = oArticolo.Descr
        Catch ex As Exception
        End Try
        pnlMenu.Controls.Add(lblMenu)

        pnlCombinazioni.Dock = DockStyle.Fill
        Me.Controls.Add(pnlCombinazioni)
        Me.Controls.Add(pnlMenu)

        For Each oMenu As usrTastieraBox.clsItemMenuProposto In colMenu
            If lblMenu.Text = "" Then lblMenu.Text = oMenu.Descrizione
            Dim pRiga As New Panel
            pRiga.Height = ALTEZZA_RIGA
            For Each oItem As usrTastieraBox.clsItemMenuProposto In oMenu.Items
                Dim oButton As New ClassiArticolo.clsButtonNode
                oButton.Text = oItem.Descrizione
                oButton.Height = ALTEZZA_RIGA - 4
                ' Measured text width plus 20 px of margin: text measuring 80 gives a 100 px
                ' button.
                oButton.Width = TextRenderer.MeasureText(oItem.Descrizione, Me.Font).Width + 20
                oButton.BackColor = IIf(oItem.Flag, Color.Gold, Color.WhiteSmoke)
                oButton.ForeColor = Color.Black
                AddHandler oButton.Click, AddressOf CaptureClick
                pRiga.Controls.Add(oButton)
            Next
            ' The last control of a row is the difference from the receipt, not a component.
            Dim lblDiff As New Label
            lblDiff.AutoSize = False
            lblDiff.Height = ALTEZZA_RIGA - 4
            lblDiff.Width = 90
            lblDiff.TextAlign = ContentAlignment.MiddleRight
            ' Only a positive difference gets a sign: 1.5 shows "+1.50", -2 shows "-2.00", 0 shows
            ' "0.00".
            lblDiff.Text = IIf(oMenu.Differenza > 0, "+", "") & oMenu.Differenza.ToString("#,##0.00")
            AddHandler lblDiff.Click, AddressOf CaptureClick
            pRiga.Controls.Add(lblDiff)
            AddHandler pRiga.Click, AddressOf CaptureClick
            oRighe.Add(New KeyValuePair(Of Panel, usrTastieraBox.clsItemMenuProposto)(pRiga, oMenu))
            pnlCombinazioni.Controls.Add(pRiga)
        Next

        ' One row height per menu, never less than one row: three menus give 150, none give 50.
        Me.Height = Math.Max(1, oRighe.Count) * ALTEZZA_RIGA
        FillComponenti()
    End Sub

    ''' <summary>
    ''' Places the rows one under the other and the controls of each row left to right.
    ''' </summary>
    Public Sub FillComponenti()
        Dim nTop As Integer = 0
        For Each oRiga In oRighe
            oRiga.Key.Top = nTop
            oRiga.Key.Left = 0
            Dim nLeft As Integer = 0
            For Each c As Control In oRiga.Key.Controls
                c.Left = nLeft
                c.Top = 2
                ' Each control starts at the right edge of the one before, so the row width ends
                ' at its last control, the difference label.
                nLeft = c.Right
            Next
            oRiga.Key.Width = nLeft
            nTop += oRiga.Key.Height
        Next
    End Sub

    Public Function GetMaxWidthInternal() As Single
        Dim nMax As Integer = 0
        For Each oRiga In oRighe
            nMax = Math.Max(nMax, oRiga.Key.Width)
        Next
        ' Depends on FillComponenti having set the row widths first.
        Return pnlMenu.Width + nMax + Me.Padding.Horizontal
    End Function

    Public Sub ClearSelection()
        For Each oRiga In oRighe
            oRiga.Key.BackColor = Me.BackColor
        Next
    End Sub

    Private Sub CaptureClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim oCtrl As Control = CType(sender, Control)
        ' Buttons and the label are children of the row panel, so their Parent is the row; a click
        ' on the panel itself is already the row.
        Dim pRiga As Control = IIf(TypeOf oCtrl Is Panel, oCtrl, oCtrl.Parent)
        ' Raised before the new row turns gold, so a handler that clears selections does not undo
        ' this one.
        RaiseEvent ClearSelected()
        For Each oRiga In oRighe
            If oRiga.Key Is pRiga Then
                oRiga.Key.BackColor = Color.Gold
                ' Paints the gold row before Selected handlers run.
                Me.Refresh()
                RaiseEvent Selected(oRiga.Value)
                Exit For
            End If
        Next
    End Sub

End Class
End Namespace
