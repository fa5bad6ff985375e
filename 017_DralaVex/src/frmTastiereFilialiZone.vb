' Shows every enabled FILIALI row paired with every ZONE_LOCALE row and lets the user pick the
' keyboard entry for each pair, then writes the choices to TASTIERE_FILIALI. On Shown, the combo
' is filled with a 'Default' item (id 0) followed by the TASTIERE rows, and the grid is built and
' loaded. Selecting a row places the combo over that row's Tastiera cell. Picking an item writes
' its id and text back into the row, and scrolling hides the combo. OK rewrites the mapping of
' every grid row inside one transaction and closes the dialog only if that succeeds.
Imports System.Text
Imports ClassiArticolo
Imports Priradex.Data
Imports Priradex.Data.classHelper
Imports VB = Microsoft.VisualBasic
Imports ClassiInterfaccia
Imports ClassiInterfaccia.classHelper


Public Class frmTastiereFilialiZone
    Inherits frmBase
    Private oConnection As IConnection = Nothing

    Public Sub New(ByVal oConnect As IConnection)
        Me.InitializeComponent()

        Me.oConnection = oConnect
    End Sub

    Private Sub frmTastiereFilialiZone_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Handlers are attached here, after InitializeComponent, so they are not wired before the
        ' combo and grid hold data; the combo handler is attached after both are loaded.
        AddHandler Me.dgvFilialiZone.SelectionChanged, AddressOf CaptureSelectionChange
        AddHandler Me.dgvFilialiZone.Scroll, AddressOf CaptureScoll
        Me.InitCombotastiere()
        Me.LoadGrid()
        AddHandler Me.cmbTastiera.SelectedValueChanged, AddressOf CaptureComboTastierSelectionChanegd
        ' DoEvents lets pending selection events run first, so that ClearSelection leaves no row
        ' selected and the combo stays closed until the user picks a row.
        System.Windows.Forms.Application.DoEvents()
        Me.dgvFilialiZone.ClearSelection()
    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        ' Closes without saving; edits exist only in the grid until Save runs.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' On a failed save the dialog result is left unset, so the form stays open with the user's
        ' edits intact.
        If Me.Save Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Function Save() As Boolean
        ' All deletes and inserts share one transaction, so either every row's mapping is
        ' committed or none is.
        Me.oConnection.BeginTransaction()
        Dim sbDelete As StringBuilder
        Dim sbInsert As StringBuilder
        Dim oParDelete As clsParameters
        Dim oParInsert As clsParameters
        Dim vIdTastiera As Object
        Try
            ' Every row is rewritten, changed or not. Delete-then-insert gives the same result
            ' whether or not a TASTIERE_FILIALI row already existed for the pair.
            For Each dgr As DataGridViewRow In Me.dgvFilialiZone.Rows
                sbDelete = New StringBuilder()
                oParDelete = New clsParameters()
                sbDelete.Append("DELETE FROM TASTIERE_FILIALI WHERE IDANAGRAFICA = :pIDANAGRAFICA AND IDZONA = :pIDZONA")
                oParDelete.Add(":pIDANAGRAFICA", Long.Parse(dgr.Cells("IDANAGRAFICA").Value.ToString()))
                oParDelete.Add(":pIDZONA", Long.Parse(dgr.Cells("IDZONA").Value.ToString()))
                Me.oConnection.ExecuteNonQuery(sbDelete.ToString(), oParDelete, False)

                ' The cell holds a string after LoadGrid but the item's Id after a combo pick,
                ' hence ToString before each Parse.
                vIdTastiera = dgr.Cells("IDTASTIERA").Value
                ' Id 0 is the 'Default' item, so the pair is only deleted. For example, "0" leaves
                ' no override and the next load falls back to FILIALI.IDTASTIERA, while "5" is
                ' deleted and reinserted with 5.
                If Not vIdTastiera Is Nothing AndAlso Long.Parse(vIdTastiera.ToString()) > 0 Then
                    sbInsert = New StringBuilder()
                    oParInsert = New clsParameters()
                    sbInsert.Append("INSERT INTO TASTIERE_FILIALI (IDANAGRAFICA, IDZONA, IDTASTIERA) VALUES (:pIDANAGRAFICA, :pIDZONA, :pIDTASTIERA)")
                    oParInsert.Add(":pIDANAGRAFICA", Long.Parse(dgr.Cells("IDANAGRAFICA").Value.ToString()))
                    oParInsert.Add(":pIDZONA", Long.Parse(dgr.Cells("IDZONA").Value.ToString()))
                    oParInsert.Add(":pIDTASTIERA", Long.Parse(vIdTastiera.ToString()))
                    Me.oConnection.ExecuteNonQuery(sbInsert.ToString(), oParInsert, False)
                End If
            Next
        Catch ex As Exception
            ' Rolled back before the message, so no row stays locked while it is shown.
            Me.oConnection.RollBack()
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            Return False
        End Try

        ' Reached only when no statement threw; the commit happens here.
        Me.oConnection.EndTransaction()
        Return True
    End Function

    ''' <summary>
    ''' The combo is disabled so it cannot be used until OpenEdit places it over a selected row.
    ''' </summary>
    Private Sub InitCombotastiere()
        Me.cmbTastiera.Enabled = False
        Me.cmbTastiera.Items.Clear()
        Dim sb As New StringBuilder
        ' This is the same id and description list that LoadGrid joins as TASTIERE, so each loaded
        ' IDTASTIERA has a matching combo item for OpenEdit to select.
        sb.Append("SELECT 0 AS IDTASTIERA, 'Default' as DESCR FROM DUAL UNION ALL ")
        sb.Append("SELECT IDTASTIERA, DESCR FROM (SELECT IDTASTIERA, DESCR FROM TASTIERE ORDER BY DESCR)")
        Dim oRS As IRecordSet = CType(Me.oConnection.ExecuteQuery(sb.ToString()), IRecordSet)
        While Not oRS.EOF
            Dim itemTastiera As New clsItemComboStandard(oRS.Fields("idtastiera").Value, oRS.Fields("descr").Value.ToString())
            Me.cmbTastiera.Items.Add(itemTastiera)
            oRS.MoveNext()
        End While
        oRS.Close()
    End Sub

    ''' <summary>
    ''' Column names must equal the query aliases in LoadGrid, which reads each field by column
    ''' name. The three hidden columns carry the keys that Save and OpenEdit use.
    ''' </summary>
    Private Sub InitGrid()
        Me.dgvFilialiZone.Rows.Clear()
        Me.dgvFilialiZone.Columns.Clear()

        Dim column As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        column.Name = "IDANAGRAFICA"
        column.Visible = False
        Me.dgvFilialiZone.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()
        column.Name = "IDZONA"
        column.Visible = False
        Me.dgvFilialiZone.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()
        column.Name = "IDTASTIERA"
        column.Visible = False
        Me.dgvFilialiZone.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()
        column.Name = "ANAGRAFICA"
        column.HeaderText = "Filiale"
        column.Visible = True
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.dgvFilialiZone.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()
        column.Name = "ZONA"
        column.HeaderText = "Zona"
        column.Visible = True
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.dgvFilialiZone.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()
        column.Name = "TASTIERA"
        column.HeaderText = "Tastiera"
        column.Visible = True
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.dgvFilialiZone.Columns.Add(column)
    End Sub

    Private Sub LoadGrid()
        ' The grid stays disabled while rows are added, so CaptureSelectionChange ignores
        ' selection events raised during the load.
        Me.dgvFilialiZone.Enabled = False
        InitGrid()
        Dim sb As New StringBuilder
        sb.Append("SELECT")
        sb.Append(" FILIALI_ZONE.IDANAGRAFICA,")
        sb.Append(" FILIALI_ZONE.IDZONA,")
        ' The effective keyboard is the pair's override in TASTIERE_FILIALI, else the branch's own
        ' IDTASTIERA, else 0. For example, with no override and a null FILIALI.IDTASTIERA, the
        ' value is 0 and the row shows 'Default'.
        sb.Append(" NVL(NVL(TASTIERE_FILIALI.IDTASTIERA, FILIALI_ZONE.IDTASTIERA),0) AS IDTASTIERA,")
        sb.Append(" ANAGRAFICA.DESCR AS ANAGRAFICA,")
        sb.Append(" ZONE_LOCALE.DESCR AS ZONA,")
        sb.Append(" TASTIERE.DESCR AS TASTIERA")
        sb.Append(" FROM")
        sb.Append(" ZONE_LOCALE, (SELECT 0 AS IDTASTIERA, 'Default' as DESCR FROM DUAL UNION ALL SELECT IDTASTIERA, DESCR FROM (SELECT IDTASTIERA, DESCR FROM TASTIERE ORDER BY DESCR)) TASTIERE, ANAGRAFICA,")
        sb.Append(" (")
        sb.Append(" SELECT")
        sb.Append(" FILIALI.IDANAGRAFICA,")
        sb.Append(" ZONE_LOCALE.IDZONA,")
        sb.Append(" FILIALI.IDTASTIERA")
        sb.Append(" FROM")
        ' There is no join condition between FILIALI and ZONE_LOCALE, so each enabled branch
        ' appears once for every zone.
        sb.Append(" FILIALI, ZONE_LOCALE")
        sb.Append(" WHERE FILIALI.ENABLED = 1")
        sb.Append(" ) FILIALI_ZONE, TASTIERE_FILIALI")
        sb.Append(" WHERE")
        ' The Oracle (+) outer joins keep pairs that have no TASTIERE_FILIALI row.
        sb.Append(" FILIALI_ZONE.IDANAGRAFICA = TASTIERE_FILIALI.IDANAGRAFICA(+)")
        sb.Append(" AND")
        sb.Append(" FILIALI_ZONE.IDZONA = TASTIERE_FILIALI.IDZONA(+)")
        sb.Append(" AND")
        sb.Append(" FILIALI_ZONE.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA")
        sb.Append(" AND")
        sb.Append(" FILIALI_ZONE.IDZONA = ZONE_LOCALE.IDZONA")
        sb.Append(" AND")
        ' This is an inner join on the effective id, so a pair appears only when that id is 0 or
        ' exists in TASTIERE.
        sb.Append(" NVL(NVL(TASTIERE_FILIALI.IDTASTIERA, FILIALI_ZONE.IDTASTIERA),0) = TASTIERE.IDTASTIERA")
        sb.Append(" ORDER BY")
        sb.Append(" ANAGRAFICA.DESCR,")
        sb.Append(" ZONE_LOCALE.DESCR")
        Dim oRS As IRecordSet = CType(Me.oConnection.ExecuteQuery(sb.ToString()), IRecordSet)
        While Not oRS.EOF
            Dim row As New DataGridViewRow()
            For Each column As DataGridViewColumn In Me.dgvFilialiZone.Columns
                Dim cell As New DataGridViewTextBoxCell()
                ' Every value is stored as a string, which is why later code parses the id cells
                ' back to Long.
                cell.Value = oRS.Fields(column.Name).Value.ToString()
                row.Cells.Add(cell)
            Next
            Me.dgvFilialiZone.Rows.Add(row)
            oRS.MoveNext()
        End While
        oRS.Close()
        Me.dgvFilialiZone.Enabled = True
    End Sub

    ''' <summary>
    ''' OpenEdit runs only for user selections on a loaded grid; ClearSelection leaves a count of 0
    ''' and opens nothing.
    ''' </summary>
    Private Sub CaptureSelectionChange(ByVal sender As Object, ByVal e As EventArgs)
        If Me.dgvFilialiZone.Enabled AndAlso Me.dgvFilialiZone.SelectedRows.Count > 0 Then
            OpenEdit()
        End If
    End Sub

    ''' <summary>
    ''' The combo is placed at fixed coordinates when a row is selected, so after a scroll it would
    ''' no longer sit over the cell.
    ''' </summary>
    Private Sub CaptureScoll(ByVal sender As Object, ByVal e As ScrollEventArgs)
        Me.CloseEdit()
    End Sub

    Private Sub OpenEdit()
        ' The combo is disabled while SelectedItem is set, so the change handler, which checks
        ' Enabled, does not write the same value back into the row.
        Me.cmbTastiera.Enabled = False
        Dim idTastiera As Long = Long.Parse(Me.dgvFilialiZone.SelectedRows(0).Cells("IDTASTIERA").Value.ToString())
        ' Cleared first so that an id with no matching item leaves the combo blank instead of
        ' showing the previous row's choice.
        Me.cmbTastiera.SelectedItem = Nothing
        For Each itemTastiera As clsItemComboStandard In Me.cmbTastiera.Items
            If itemTastiera.Id = idTastiera Then
                Me.cmbTastiera.SelectedItem = itemTastiera
                Exit For
            End If
        Next
        Me.cmbTastiera.Enabled = True
        ' The cell rectangle is relative to the grid, so the grid's Top is added to the vertical
        ' position below.
        Dim p As Point = Me.dgvFilialiZone.GetCellDisplayRectangle(Me.dgvFilialiZone.Columns("TASTIERA").Index,
            Me.dgvFilialiZone.SelectedRows(0).Index, True).Location
        Dim s As Size = Me.dgvFilialiZone.GetCellDisplayRectangle(Me.dgvFilialiZone.Columns("TASTIERA").Index,
            Me.dgvFilialiZone.SelectedRows(0).Index, True).Size
        Me.cmbTastiera.Location = New Point(p.X, p.Y + Me.dgvFilialiZone.Top)
        Me.cmbTastiera.Size = s
        Me.cmbTastiera.Visible = True
        Me.cmbTastiera.BringToFront()
        Me.cmbTastiera.Enabled = True
    End Sub

    Private Sub CloseEdit()
        Me.cmbTastiera.Visible = False
        Me.cmbTastiera.Enabled = False
    End Sub

    ''' <summary>
    ''' This is the only path by which a new choice reaches the hidden IDTASTIERA cell that Save
    ''' reads. The visible TASTIERA text is updated alongside it.
    ''' </summary>
    Private Sub CaptureComboTastierSelectionChanegd(ByVal sender As Object, ByVal e As EventArgs)
        If Me.dgvFilialiZone.Enabled AndAlso Me.dgvFilialiZone.SelectedRows.Count > 0 Then
            If Me.cmbTastiera.Enabled AndAlso Not Me.cmbTastiera.SelectedItem Is Nothing Then
                Dim itemTastiera As clsItemComboStandard = CType(Me.cmbTastiera.SelectedItem, clsItemComboStandard)
                Me.dgvFilialiZone.SelectedRows(0).Cells("IDTASTIERA").Value = itemTastiera.Id
                Me.dgvFilialiZone.SelectedRows(0).Cells("TASTIERA").Value = itemTastiera.Text
            End If
        End If
    End Sub

End Class
