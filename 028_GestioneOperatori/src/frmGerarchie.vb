' Shows a modal editor for the group hierarchy, in which each operator group can be given a new
' parent group. The constructor keeps the connection and defers loading to the Shown event, which
' fills the grid and combo in InitForm and only then attaches the grid and combo handlers.
' Selecting a row lays the hidden combo over that row's parent cell, and a choice in it is written
' back into the row's hidden IDPARENT cell and visible PARENT cell. Saving sends every row's
' IDPARENT to the database in one transaction.
Imports Priradex.Data

Public Class frmGerarchie


    Private oCon As IConnection

    Public Sub New(ByVal Connessione As IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.oCon = Connessione

        ' Loading waits for Shown so the window appears before the query runs.
        AddHandler Shown, AddressOf CatpureShown

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort closes the dialog without saving; edits exist only in the grid until btnSAVE runs.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        Dim oErr As Exception = Nothing

        Me.oCon.BeginTransaction()
        Try
            ' Every row is written, changed or not. For example, a row with IDGRUPPO 5 whose
            ' parent was switched to group 2 runs UPDATE ... SET IDPARENT = 2 WHERE IDGRUPPO = 5.
            For Each oRow As DataGridViewRow In Me.dgvGruppi.Rows
                Dim nIdGruppo As Long = CType(oRow.Cells("IDGRUPPO").Value, Long)
                Dim nIdParent As Long = CType(oRow.Cells("IDPARENT").Value, Long)

                Dim sSQL As String
                Dim oParameters As clsParameters

                sSQL = "UPDATE GRUPPI_OPERATORI SET IDPARENT = :pIDPARENT WHERE IDGRUPPO = :pIDGRUPPO"

                oParameters = New clsParameters()
                oParameters.Add(":pIDGRUPPO", nIdGruppo)
                oParameters.Add(":pIDPARENT", nIdParent)

                Me.oCon.ExecuteNonQuery(sSQL, oParameters, False)
            Next

        Catch ex As Exception
            ' Any failed row rolls back all rows. The form stays open after the error is shown, so the user
            ' can retry or cancel.
            oErr = ex
        End Try

        If oErr Is Nothing Then
            Me.oCon.EndTransaction()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.oCon.RollBack()
            MessageBox.Show(Me, oErr.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub CatpureShown(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.InitForm()

        ' The handlers are attached only after InitForm, so filling the grid and the combo raises
        ' none of them.
        AddHandler Me.dgvGruppi.SelectionChanged, AddressOf CaptureSelectionChanged
        AddHandler Me.dgvGruppi.Scroll, AddressOf CaptureScroll

        AddHandler Me.cmbGruppo.SelectedValueChanged, AddressOf CaptureGruppoChanged
    End Sub

    Private Sub InitForm()
        Me.dgvGruppi.Rows.Clear()
        Me.dgvGruppi.Columns.Clear()
        ' The grid stays disabled while loading, and CaptureSelectionChanged ignores selections
        ' while it is disabled.
        Me.dgvGruppi.Enabled = False

        Me.cmbGruppo.Items.Clear()
        ' Rows are made 2 pixels taller than the combo so the combo can fit inside a PARENT cell.
        Me.dgvGruppi.RowTemplate.Height = Me.cmbGruppo.Height + 2
        Me.cmbGruppo.Enabled = False
        Me.cmbGruppo.Visible = False
        ' The Root entry is built with Nothing as its id, which VB converts to 0 for the Long
        ' field, so choosing Root stores IDPARENT 0.
        Me.cmbGruppo.Items.Add(New clsItemGruppoCmb(Nothing, "Root"))

        Dim oCol As DataGridViewTextBoxColumn

        Dim cSql As String

        cSql = ""
        cSql &= "SELECT"
        cSql &= " GRUPPI_OPERATORI.IDGRUPPO,"
        cSql &= " GRUPPI_OPERATORI.NOME,"
        cSql &= " GRUPPI_OPERATORI.IDPARENT,"
        ' A group whose IDPARENT matches no group gets the name 'Root'.
        cSql &= " NVL((SELECT G.NOME FROM GRUPPI_OPERATORI G WHERE IDGRUPPO = GRUPPI_OPERATORI.IDPARENT),'Root') AS PARENT"
        cSql &= " FROM"
        cSql &= " GRUPPI_OPERATORI "
        cSql &= " ORDER BY"
        cSql &= " GRUPPI_OPERATORI.IDPARENT, GRUPPI_OPERATORI.IDGRUPPO"

        Dim ors As IRecordSet = Me.oCon.ExecuteQuery(cSql)
        Do While Not ors.EOF
            ' Columns are built from the first record, so an empty result leaves the grid with no
            ' columns and no rows.
            If Me.dgvGruppi.Columns.Count = 0 Then
                'Colonna Nascosta ID
                oCol = New DataGridViewTextBoxColumn()
                oCol.DataPropertyName = "IDGRUPPO"
                oCol.Name = "IDGRUPPO"
                oCol.Visible = False
                Me.dgvGruppi.Columns.Add(oCol)

                'Colonna Gruppo
                oCol = New DataGridViewTextBoxColumn
                oCol.DataPropertyName = "NOME"
                oCol.Name = "NOME"
                oCol.HeaderText = "Gruppo"
                oCol.Visible = True
                oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Me.dgvGruppi.Columns.Add(oCol)

                'Colonna Nascosta Parent
                oCol = New DataGridViewTextBoxColumn
                oCol.DataPropertyName = "IDPARENT"
                oCol.Name = "IDPARENT"
                oCol.Visible = False
                Me.dgvGruppi.Columns.Add(oCol)

                'Colonna Gruppo Superiore
                oCol = New DataGridViewTextBoxColumn
                oCol.DataPropertyName = "PARENT"
                oCol.Name = "PARENT"
                oCol.HeaderText = "Gruppo superiore"
                oCol.Visible = True
                oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Me.dgvGruppi.Columns.Add(oCol)

            End If
            Dim cmbGruppo As New clsItemGruppoCmb(ors.Fields("IDGRUPPO").Value, ors.Fields("NOME").Value.ToString())
            If Not Me.cmbGruppo.Items.Contains(cmbGruppo) Then
                Me.cmbGruppo.Items.Add(cmbGruppo)
            End If

            Dim row As New DataGridViewRow()
            For Each oCol In Me.dgvGruppi.Columns
                Dim cell As New DataGridViewTextBoxCell()
                ' Each column's DataPropertyName is used as the field name, so the four column
                ' names must match the aliases in the query.
                cell.Value = ors.Fields(oCol.DataPropertyName).Value
                row.Cells.Add(cell)
            Next
            Me.dgvGruppi.Rows.Add(row)
            ors.MoveNext()
        Loop
        ors.Close()
        Me.dgvGruppi.Refresh()
        Application.DoEvents()
        ' Any row selected while rows were added is cleared, so no combo shows until the user
        ' picks a row.
        Me.dgvGruppi.ClearSelection()

        Me.dgvGruppi.Enabled = True
    End Sub

    Private Sub CaptureScroll(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The combo is hidden because scrolling moves the cell it covered.
        Me.cmbGruppo.Enabled = False
        Me.cmbGruppo.Visible = False
    End Sub

    Private Sub CaptureSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.cmbGruppo.Enabled = False
        Me.cmbGruppo.Visible = False
        If Me.dgvGruppi.Enabled AndAlso Me.dgvGruppi.SelectedRows.Count > 0 Then
            Dim Riga As DataGridViewRow = Me.dgvGruppi.SelectedRows(0)
            Dim nGruppo As Long = CType(Riga.Cells("IDGRUPPO").Value, Long)
            Dim nParent As Long = CType(Riga.Cells("IDPARENT").Value, Long)
            Dim cParent As String = CType(Riga.Cells("PARENT").Value, String)

            ' The combo stays disabled while its item is set in code, so CaptureGruppoChanged
            ' ignores this change and does not write to the row.
            Me.cmbGruppo.Enabled = False
            ' impostazione combo parent
            For Each itm As clsItemGruppoCmb In Me.cmbGruppo.Items
                ' The parent is matched by displayed name, not id; if two groups share a name, the
                ' first item in the list is selected.
                If itm.Nome = cParent Then
                    Me.cmbGruppo.SelectedItem = itm
                    Exit For
                End If
            Next

            ' posizionamento combo parent nella grid
            Dim Rect As Rectangle = Me.dgvGruppi.GetCellDisplayRectangle(Me.dgvGruppi.Columns("PARENT").Index, Riga.Index, True)

            ' The cell rectangle is relative to the grid, so the grid's offset is added to place
            ' the combo over the cell in the grid's container.
            Me.cmbGruppo.Location = New Point(Rect.Left + Me.dgvGruppi.Left, Rect.Top + Me.dgvGruppi.Top)
            Me.cmbGruppo.Size = Rect.Size

            Me.cmbGruppo.Enabled = True
            Me.cmbGruppo.Visible = True
            Me.cmbGruppo.BringToFront()

        End If
    End Sub

    Private Sub CaptureGruppoChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Enabled check lets through only choices the user makes, never selections set by
        ' CaptureSelectionChanged.
        If Me.cmbGruppo.Enabled AndAlso Me.cmbGruppo.SelectedItem IsNot Nothing AndAlso Me.dgvGruppi.SelectedRows.Count > 0 Then
            Dim Riga As DataGridViewRow = Me.dgvGruppi.SelectedRows(0)
            Dim itmGruppo As clsItemGruppoCmb = Me.cmbGruppo.SelectedItem

            ' The new parent is kept only in the grid row until btnSAVE writes it.
            Riga.Cells("IDPARENT").Value = itmGruppo.IdGruppo
            Riga.Cells("PARENT").Value = itmGruppo.Nome
        End If
    End Sub

    Private Class clsItemGruppoCmb
        Public IdGruppo As Long = 0
        Public Nome As String = ""

        Public Sub New(ByVal nIdGruppo As Long, ByVal cNome As String)
            Me.IdGruppo = nIdGruppo
            Me.Nome = cNome
        End Sub

        ''' <summary>
        ''' ComboBox shows each item through ToString, so the list shows group names.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Nome
        End Function
    End Class

End Class
