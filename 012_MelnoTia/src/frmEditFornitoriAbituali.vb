' Holds every enabled branch and article pair with its usual supplier in one in-memory DataTable,
' lets the user narrow the grid by column values and change suppliers, then writes back only the
' changed rows. LoadData fills oTable and binds it through a DataView. A header click rebuilds
' that view's RowFilter from oFiltri. A double click edits the bound DataRow directly. Save
' compares each row's IDFORNITORE with the OLD_IDFORNITORE snapshot taken at load and replaces
' only the differing rows in one transaction.
Imports Priradex.Data
Imports ClassiInterfaccia

''' <summary>
''' Usual suppliers per branch (FORNITORI_ABITUALI_FILIALI, which the propagation copies into each
''' branch's FORNITORI_ABITUALI): one row per enabled branch and article that some supplier sells
''' (a purchase price list, type 1). A click on a column header filters that column through
''' frmEditFornitoriAbitualiFilter; a double click on the supplier picks one of the article's
''' suppliers, or none.
''' </summary>
Public Class frmEditFornitoriAbituali
    Inherits ClassiInterfaccia.frmBase

    Private oConnection As IConnection
    Private oTable As DataTable
    ''' <summary>
    ''' Maps an upper-cased column name to its upper-cased allowed values. Keys are combined with
    ''' AND, and a column left with no values is removed, so it never becomes an empty IN list.
    ''' </summary>
    Private ReadOnly oFiltri As New Dictionary(Of String, List(Of String))
    Private WithEvents dgvData As New DataGridView
    Private WithEvents btnSave As New clsBoxButton
    Private WithEvents btnExit As New clsBoxButton

    Public Sub New(ByVal Connection As IConnection)
        oConnection = Connection
        Text = "Fornitori abituali"
        Size = New Size(900, 600)
        StartPosition = FormStartPosition.CenterScreen
        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 50}
        btnSave.Text = "Salva"
        btnSave.Dock = DockStyle.Right
        btnSave.Width = 150
        btnExit.Text = "Esci"
        btnExit.Dock = DockStyle.Left
        btnExit.Width = 150
        pnlButtons.Controls.AddRange(New Control() {btnSave, btnExit})
        dgvData.Dock = DockStyle.Fill
        dgvData.ReadOnly = True
        dgvData.AllowUserToAddRows = False
        dgvData.AllowUserToDeleteRows = False
        dgvData.RowHeadersVisible = False
        dgvData.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' The panel is added after the grid, so it is docked first and keeps its 50 pixels at the
        ' bottom, while the grid fills the space that remains.
        Controls.Add(dgvData)
        Controls.Add(pnlButtons)
        LoadData()
    End Sub

    Private Sub LoadData()
        ' The CROSS JOIN gives one row per enabled branch and active article, and the LEFT JOINs
        ' leave IDFORNITORE and FORNITORE null where no supplier is stored. OLD_IDFORNITORE
        ' selects the same value a second time and serves as the snapshot that Save compares
        ' against.
        Dim cSQL As String = "SELECT F.IDANAGRAFICA AS IDFILIALE, AF.DESCR AS FILIALE, C.DESCR AS CATEGORIA, A.IDARTICOLO, A.DESCR AS ARTICOLO," &
            " FAF.IDFORNITORE, AN.DESCR AS FORNITORE, FAF.IDFORNITORE AS OLD_IDFORNITORE" &
            " FROM FILIALI F INNER JOIN ANAGRAFICA AF ON AF.IDANAGRAFICA = F.IDANAGRAFICA" &
            " CROSS JOIN ARTICOLI A LEFT JOIN CATEGORIA_ARTICOLI C ON C.IDCATEGORIA = A.IDCATEGORIA" &
            " LEFT JOIN FORNITORI_ABITUALI_FILIALI FAF ON FAF.IDFILIALE = F.IDANAGRAFICA AND FAF.IDARTICOLO = A.IDARTICOLO" &
            " LEFT JOIN ANAGRAFICA AN ON AN.IDANAGRAFICA = FAF.IDFORNITORE" &
            " WHERE F.ENABLED = 1 AND A.IDSTATO = 0" &
            " AND EXISTS (SELECT NULL FROM LISTINI_ARTICOLI L WHERE L.IDARTICOLO = A.IDARTICOLO AND L.IDTIPO_LISTINO = :pIDTIPO_LISTINO)" &
            " ORDER BY AF.DESCR, C.DESCR, A.DESCR"
        oTable = oConnection.ExecuteQuery(cSQL, New clsParameters(":pIDTIPO_LISTINO", 1))
        ' The columns are made writable so that the double-click handler can assign IDFORNITORE
        ' and FORNITORE.
        For Each oCol As DataColumn In oTable.Columns
            oCol.ReadOnly = False
        Next
        dgvData.DataSource = New DataView(oTable)
        For Each oCol As DataGridViewColumn In dgvData.Columns
            ' Columns such as IDFORNITORE and OLD_IDFORNITORE are hidden, while ARTICOLO stays
            ' visible. Programmatic sort mode means a header click opens the filter instead of
            ' sorting the grid.
            oCol.Visible = Not oCol.Name.ToUpper.StartsWith("ID") AndAlso Not oCol.Name.ToUpper.StartsWith("OLD_")
            oCol.SortMode = DataGridViewColumnSortMode.Programmatic
        Next
    End Sub

    Private Sub dgvData_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvData.ColumnHeaderMouseClick
        Dim cField As String = dgvData.Columns(e.ColumnIndex).DataPropertyName.ToUpper
        ' The distinct values come from the table's DefaultView, not from the grid's DataView, so
        ' the filter form lists values from all rows and not only the rows currently shown.
        Dim cCols() As String = (From c As DataGridViewColumn In dgvData.Columns Where c.Visible Select c.DataPropertyName.ToUpper).ToArray
        Dim ofrm As New frmEditFornitoriAbitualiFilter
        ofrm.InitGrid(oTable.DefaultView.ToTable(True, cCols), cField, oFiltri)
        If ofrm.ShowDialog() = DialogResult.OK Then
            If ofrm.ResetAllFilters Then
                oFiltri.Clear()
            Else
                oFiltri(cField) = ofrm.ValoriDiFiltro.ConvertAll(Function(v) v.Trim.ToUpper)
                If oFiltri(cField).Count = 0 Then oFiltri.Remove(cField)
            End If
            Dim cFilter As String = ""
            For Each oItem As KeyValuePair(Of String, List(Of String)) In oFiltri
                ' For example, oFiltri {FILIALE: [A, B'S]} gives "FILIALE IN ('A','B''S')", with
                ' the single quote doubled. Each further key is appended with " AND ".
                cFilter &= IIf(cFilter = "", "", " AND ") & oItem.Key & " IN ('" & String.Join("','", oItem.Value.ConvertAll(Function(v) v.Replace("'", "''")).ToArray) & "')"
            Next
            CType(dgvData.DataSource, DataView).RowFilter = cFilter
        End If
        ofrm.Dispose()
    End Sub

    Private Sub dgvData_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvData.CellDoubleClick
        ' A double click on the header row arrives with RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub
        ' The row is reached through DataBoundItem because grid indexes follow the filtered view,
        ' not the table order.
        Dim oRow As DataRow = CType(dgvData.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
        Dim oMenu As New Collection
        ' "0" is the value for "none", and choosing it clears the supplier to DBNull.
        oMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Nessuno", "0"))
        Dim oRs As IRecordSet = oConnection.ExecuteQuery("SELECT DISTINCT AN.IDANAGRAFICA, AN.DESCR FROM LISTINI_ARTICOLI L INNER JOIN ANAGRAFICA AN ON AN.IDANAGRAFICA = L.IDANAGRAFICA" &
                                                        " WHERE L.IDARTICOLO = :pIDARTICOLO AND L.IDTIPO_LISTINO = :pIDTIPO_LISTINO ORDER BY AN.DESCR",
                                                        GetParametriArticolo(oRow("IDARTICOLO")))
        Dim oNomi As New Dictionary(Of String, String)
        Do While Not oRs.EOF
            ' oNomi records the ids that were offered, so a choice that is neither "0" nor one of
            ' them changes nothing.
            oNomi(oRs.Fields("IDANAGRAFICA").Value.ToString) = oRs.Fields("DESCR").Value.ToString
            oMenu.Add(New frmBoxMenu.BoxMsgBoxOptionMenu(oRs.Fields("DESCR").Value.ToString, oRs.Fields("IDANAGRAFICA").Value.ToString))
            oRs.MoveNext()
        Loop
        oRs.Close()
        Dim oFrmMenu As New frmBoxMenu
        Dim cScelta As String = oFrmMenu.MsgBoxMenu(True, "Fornitore abituale", oRow("ARTICOLO").ToString, oMenu, True, Nothing, Nothing)
        oFrmMenu.Dispose()
        If cScelta = "0" Then
            oRow("IDFORNITORE") = DBNull.Value
            oRow("FORNITORE") = DBNull.Value
        ElseIf oNomi.ContainsKey(cScelta) Then
            oRow("IDFORNITORE") = CDec(cScelta)
            oRow("FORNITORE") = oNomi(cScelta)
        End If
    End Sub

    Private Function GetParametriArticolo(ByVal IdArticolo As Object) As clsParameters
        Dim oPar As New clsParameters(":pIDARTICOLO", IdArticolo)
        oPar.Add(":pIDTIPO_LISTINO", 1)
        Return oPar
    End Function

    ''' <summary>Writes the rows whose supplier changed; all or none.</summary>
    Public Function Save() As Boolean
        Try
            oConnection.BeginTransaction()
            For Each oRow As DataRow In oTable.Rows
                ' DBNull equals DBNull here, so a row that still has no supplier is skipped. So is
                ' a row whose supplier was changed and then set back.
                If oRow("IDFORNITORE").Equals(oRow("OLD_IDFORNITORE")) Then Continue For
                Dim oPar As New clsParameters
                oPar.Add(":pIDFILIALE", oRow("IDFILIALE"))
                oPar.Add(":pIDARTICOLO", oRow("IDARTICOLO"))
                ' The existing row is always deleted first. The insert then adds the new supplier,
                ' and choosing none leaves only the delete.
                oConnection.ExecuteNonQuery("DELETE FROM FORNITORI_ABITUALI_FILIALI WHERE IDFILIALE = :pIDFILIALE AND IDARTICOLO = :pIDARTICOLO", oPar, False)
                If Not IsDBNull(oRow("IDFORNITORE")) Then
                    oPar.Add(":pIDFORNITORE", oRow("IDFORNITORE"))
                    oConnection.ExecuteNonQuery("INSERT INTO FORNITORI_ABITUALI_FILIALI (IDFILIALE, IDARTICOLO, IDFORNITORE) VALUES (:pIDFILIALE, :pIDARTICOLO, :pIDFORNITORE)", oPar, False)
                End If
            Next
            oConnection.EndTransaction()
            ' The snapshot is refreshed only after the commit, so a failed save keeps the rows
            ' marked as changed and a later Save tries them again.
            For Each oRow As DataRow In oTable.Rows
                oRow("OLD_IDFORNITORE") = oRow("IDFORNITORE")
            Next
            Return True
        Catch ex As Exception
            ' Save returns False after the rollback, so btnSave_Click leaves the dialog open.
            oConnection.RollBack()
            BoxMsgBox.Message("Salvataggio non riuscito: " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            Return False
        End Try
    End Function

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If Save() Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        ' Exit writes nothing, and any edits exist only in oTable.
        DialogResult = DialogResult.Abort
    End Sub

End Class
