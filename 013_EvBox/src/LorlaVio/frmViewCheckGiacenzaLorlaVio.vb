' Shows a stock check table in a dialog: one row per item with its description and its in-stock,
' ordered, requested, committed and excess quantities. The constructor sets the title and
' requested-quantity captions and builds an empty four-column grid. Assigning
' ListaItemCheckGiacenza rebuilds the grid with two extra columns and fills it through AddRow.
' When the form is first shown, it widens itself to fit the auto-sized columns, up to the screen's
' working area, and centres itself.
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox

Public Class frmViewCheckGiacenzaLorlaVio

    Private _listaItemCheckGiacenza As List(Of clsItemCheckGiacenza) = Nothing

    Property ListaItemCheckGiacenza() As List(Of clsItemCheckGiacenza)
        Get
            Return _listaItemCheckGiacenza
        End Get
        Set(ByVal Value As List(Of clsItemCheckGiacenza))
            _listaItemCheckGiacenza = Value
            ' The grid is rebuilt on every assignment, so the data should be assigned after
            ' construction for it to appear.
            InitGrid()
        End Set
    End Property

    Public Sub New(ByVal Title As String, ByVal DescQtaRichiesta As String)
        InitializeComponent()
        Me.lblTitle.Text = Title
        Me.lblQtaRichiesta.Text = DescQtaRichiesta
        ' At this point the list is still Nothing, so only the four base columns are created and
        ' no rows are added.
        Me.InitGrid()
    End Sub

    Private Sub InitGrid()
        Dim Col As DataGridViewTextBoxColumn
        Dim Row As Object()
        Dim Item As clsItemCheckGiacenza

        ' Removing the columns first lets repeated calls start from scratch instead of adding
        ' duplicate columns.
        dgvCheck.Columns.Clear()

        Col = New DataGridViewTextBoxColumn
        With Col
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderText = "Prodotto"
            .Name = "ARTICOLO"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With
        Me.dgvCheck.Columns.Add(Col)

        Col = New DataGridViewTextBoxColumn
        With Col
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderText = "Q.tà Giacenza"
            .Name = "QTA_GIACENZA"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        Me.dgvCheck.Columns.Add(Col)

        Col = New DataGridViewTextBoxColumn
        With Col
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderText = "Q.tà Ordinata"
            .Name = "QTA_ORDINATA"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        Me.dgvCheck.Columns.Add(Col)

        Col = New DataGridViewTextBoxColumn
        With Col
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .HeaderText = "Q.tà Richiesta"
            .Name = "QTA_RICHIESTA"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        Me.dgvCheck.Columns.Add(Col)

        ' The committed and excess columns exist only when a list has been assigned, so the column
        ' count is either four or six.
        If _listaItemCheckGiacenza IsNot Nothing Then
            ' Leggenda "Q.tà Impegnata" ---------------------------------------------------------------------
            Col = New DataGridViewTextBoxColumn
            With Col
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                .HeaderText = "Q.tà Impegnata"
                .Name = "QTA_IMPEGNATA"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            Me.dgvCheck.Columns.Add(Col)
            ' Leggenda "Q.tà Eccedente" ---------------------------------------------------------------------
            Col = New DataGridViewTextBoxColumn
            With Col
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                .HeaderText = "Q.tà Eccedente"
                .Name = "QTA_ECCEDENTE"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            Me.dgvCheck.Columns.Add(Col)

            For Each Item In _listaItemCheckGiacenza
                ' The values must follow the column order, because AddRow fills each cell by its
                ' column's Index.
                Row = New Object() {
                    Item.Descrizione,
                    Item.QtaInGiacenza,
                    Item.QtaOrdinata,
                    Item.QtaDaAggiungere,
                    Item.QtaImpegnata,
                    Item.QtaEccedente
                }
                Me.AddRow(Row, False)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds one row with a cell per current column, taking Values(Col.Index) for each, so Values
    ''' needs at least as many entries as there are columns. When lSubItems is True, the row is grey
    ''' and right-aligned and keeps its default height instead of the template height.
    ''' </summary>
    Public Sub AddRow(ByVal Values() As Object, ByVal lSubItems As Boolean)

        Dim Row As New DataGridViewRow

        If lSubItems = False Then
            Row.Height = Me.dgvCheck.RowTemplate.Height
        End If
        For Each Col As DataGridViewColumn In dgvCheck.Columns
            Dim Cell As New DataGridViewTextBoxCell

            Cell.Value = Values(Col.Index)
            ' Each cell gets its own copy of the column's default style, so the grey back colour
            ' below changes only that cell.
            Cell.Style = New DataGridViewCellStyle(Col.DefaultCellStyle)
            If lSubItems Then
                Cell.Style.BackColor = Color.Gainsboro
                Cell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
            Row.Cells.Add(Cell)

        Next
        Me.dgvCheck.Rows.Add(Row)

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort is the result a caller sees when the dialog is closed with this button.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub frmViewCheckGiacenza_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim iScroll As Integer, iWidth As Single
        Dim Col As DataGridViewColumn

        ' Repainting and pumping messages lets the AllCells auto-sizing settle, so the column
        ' widths read below are final.
        Me.Refresh()
        Me.dgvCheck.Refresh()
        Application.DoEvents()

        iScroll = SystemInformation.VerticalScrollBarWidth
        ' The base width is the scrollbar, the form's padding, one 3D border, and one pixel per
        ' column plus one. For example, six columns of 100 pixels, a 17-pixel scrollbar, no
        ' padding and a 2-pixel border give 17 + 0 + 2 + 6 + 1 + 600 = 626.
        iWidth = iScroll + Me.Padding.Horizontal + SystemInformation.Border3DSize.Width + Me.dgvCheck.Columns.Count + 1

        For Each Col In Me.dgvCheck.Columns
            iWidth += Col.Width
        Next

        ' The width is capped at the working area, so a very wide grid scrolls horizontally rather
        ' than running off screen.
        If iWidth < My.Computer.Screen.WorkingArea.Width Then
            Me.Width = CInt(iWidth)
        Else
            Me.Width = My.Computer.Screen.WorkingArea.Width
        End If
        Me.CenterToScreen()

        ' Clears the default selection, so no row appears highlighted when the dialog opens.
        Me.dgvCheck.ClearSelection()

    End Sub

End Class
End Namespace
