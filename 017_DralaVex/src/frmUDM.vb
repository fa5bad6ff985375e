' Shows every unit-of-measure scale, joined with its unit and an optional external code, in a
' grid, and lets the user edit that external code for the selected row. LoadGrid rebuilds the
' columns through InitGrid and then adds one row per query record. Selecting a row builds a
' clsScalaUDM from the two hidden key cells, and the UDM property copies its values into the text
' boxes. Saving replaces the DECODE_UDM row for that key pair and reloads the grid. The connection
' given to the constructor is shared by the query, the selected object and the save.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

Public Class frmUDM

    Private oConnection As IConnection
    Private oUdm As clsScalaUDM = Nothing

    Public Sub New(ByVal oConnection As IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' The connection must be stored before LoadGrid runs, because LoadGrid queries through it.
        Me.oConnection = oConnection
        LoadGrid()

    End Sub

    Private Sub InitGrid()

        ' Rows and columns are cleared first so LoadGrid can run again after a save without adding
        ' duplicate columns.
        dgvUDM.Rows.Clear()
        dgvUDM.Columns.Clear()

        Dim col As DataGridViewTextBoxColumn

        ' Column order matters: SelectionChanged reads cell 0 as IDUDM and cell 1 as SCALA_UDM, so
        ' these two hidden columns must stay first.
        col = New DataGridViewTextBoxColumn
        ' DataPropertyName is not used for data binding here; LoadGrid reads the record field with
        ' this same name.
        col.DataPropertyName = "IDUDM"
        col.Visible = False
        dgvUDM.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.DataPropertyName = "SCALA_UDM"
        col.Visible = False
        dgvUDM.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.DataPropertyName = "DESCR_UDM"
        col.Visible = True
        col.HeaderText = "Tipo"
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvUDM.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.DataPropertyName = "DESCR_SCALA_UDM"
        col.Visible = True
        col.HeaderText = "Unità di misura"
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvUDM.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.DataPropertyName = "SIGLA"
        col.Visible = True
        col.HeaderText = "Sigla"
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvUDM.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.DataPropertyName = "COD_EXTERN"
        col.Visible = True
        col.HeaderText = "Cod. Esterno"
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvUDM.Columns.Add(col)

    End Sub

    Private Sub LoadGrid()

        InitGrid()

        Dim sSql As String = ""
        sSql = " SELECT"
        ' The (+) marks on the DECODE_UDM conditions make it an outer join. A scale with no
        ' external code still appears, with an empty Cod. Esterno.
        sSql = sSql & " UDM.DESCR AS DESCR_UDM, SCALA_UDM.IDUDM, SCALA_UDM.SCALA_UDM, SCALA_UDM.DESCR AS DESCR_SCALA_UDM, SCALA_UDM.SIGLA, NVL(DECODE_UDM.COD_EXTERN,'') AS COD_EXTERN "
        sSql = sSql & " FROM UDM, SCALA_UDM, DECODE_UDM"
        sSql = sSql & " WHERE"
        sSql = sSql & " SCALA_UDM.IDUDM = UDM.IDUDM"
        sSql = sSql & " AND"
        sSql = sSql & " SCALA_UDM.IDUDM = DECODE_UDM.IDUDM(+)"
        sSql = sSql & " AND"
        sSql = sSql & " SCALA_UDM.SCALA_UDM = DECODE_UDM.SCALA_UDM(+)"
        sSql = sSql & " ORDER BY UDM.DESCR, SCALA_UDM.SCALA_UDM"

        Dim rec As IRecordSet = oConnection.ExecuteQuery(sSql)
        Dim row As DataGridViewRow
        Dim cell As DataGridViewTextBoxCell
        While Not rec.EOF
            row = New DataGridViewRow
            ' Each column gives one cell, in column order, filled from the record field named by
            ' its DataPropertyName. Null fields become empty strings.
            For Each col As DataGridViewTextBoxColumn In dgvUDM.Columns
                cell = New DataGridViewTextBoxCell
                If Not rec.Fields(col.DataPropertyName).IsNull Then
                    cell.Value = CType(rec.Fields(col.DataPropertyName).Value, Object).ToString
                Else
                    cell.Value = ""
                End If
                row.Cells.Add(cell)
            Next
            dgvUDM.Rows.Add(row)
            rec.MoveNext()
        End While

        rec.Close()

    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting DialogResult on a modal form closes it, and the caller receives Abort.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub dgvUDM_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUDM.CellContentClick

    End Sub

    Private Sub dgvUDM_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvUDM.SelectionChanged
        ' The property is reset first, so with no selected row the text boxes are cleared and
        ' saving is disabled.
        UDM = Nothing
        If dgvUDM.SelectedRows.Count > 0 Then
            ' The keys are parsed from text because LoadGrid stores every cell value as a string.
            UDM = New clsScalaUDM(Long.Parse(CStr(dgvUDM.SelectedRows(0).Cells(0).Value)), Long.Parse(CStr(dgvUDM.SelectedRows(0).Cells(1).Value)), oConnection)
        End If
    End Sub

    Private Property UDM() As clsScalaUDM
        Get
            Return oUdm
        End Get
        Set(ByVal value As clsScalaUDM)
            oUdm = value
            ' Every box is blanked and editing is disabled before any filling. The form becomes
            ' editable only when a scale is assigned.
            txtUDM.Text = ""
            txtScala.Text = ""
            txtSIGLA.Text = ""
            txtCodExtern.Text = ""
            txtCodExtern.Enabled = False
            btnOK.Enabled = False
            If oUdm IsNot Nothing Then
                txtUDM.Text = oUdm.Udm.Descr
                txtScala.Text = oUdm.Descr
                txtSIGLA.Text = oUdm.Sigla
                txtCodExtern.Text = oUdm.CodExtern
                txtCodExtern.Enabled = True
                btnOK.Enabled = True
            End If
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If oUdm IsNot Nothing Then
            ' The existing code is always deleted first. With a blank text box no insert follows,
            ' so clearing the field removes the mapping.
            Dim sSql As String = "delete from decode_udm where idudm = " + oUdm.IdUdm.ToString + " and scala_udm = " + oUdm.ScalaUdm.ToString
            ' The delete and the insert are one transaction, so a failed insert keeps the old code.
            oConnection.BeginTransaction()
            Try
                oConnection.ExecuteNonQuery(sSql, False)
                If txtCodExtern.Text.Trim <> "" Then
                    ' Single quotes are doubled for the SQL literal, so A'B is written as 'A''B'.
                    sSql = "insert into decode_udm (idudm, scala_udm, cod_extern) values (" + oUdm.IdUdm.ToString + ", " + oUdm.ScalaUdm.ToString + ",'" + txtCodExtern.Text.Replace("'", "''") + "')"
                    oConnection.ExecuteNonQuery(sSql, False)
                End If
                oConnection.EndTransaction()
            Catch
                oConnection.RollBack()
                ' After the rollback the exception is rethrown, so the caller sees the failure and
                ' LoadGrid is skipped.
                Throw
            End Try
            ' Reloading rebuilds the grid so the saved code appears under Cod. Esterno.
            LoadGrid()
        End If
    End Sub

End Class
