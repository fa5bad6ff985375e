' Lists the rows of CODICI_STATISTICI in a grid, ordered by description, and lets the user edit
' the selected row's description and mnemonic code or add a new row. Selecting a grid row copies
' its values into the text boxes and into the fields that track the record being edited. The OK
' button validates both inputs, checks that no other row has the same description, then inserts or
' updates and commits. After each save, categories in CATEGORIA_ARTICOLI whose identifier no
' longer exists are set to 0, the edit state is cleared and the grid is rebuilt from the database.
' The lAppend flag chooses between insert and update.
Imports Priradex.Data
Imports ClassiInterfaccia
Public Class frmCodStatisCategorie
    Private oConnection As IConnection
    ''' <summary>
    ''' Identifier of the row being edited, or -1 when none is loaded; used as the update key and
    ''' excluded from the duplicate check.
    ''' </summary>
    Private nIdStatistico As Long = -1
    Private cDescr As String = ""
    Private cCodice As String = ""
    ''' <summary>
    ''' True while a new entry is being typed. It makes OK insert instead of update and stops a grid
    ''' selection from overwriting the text boxes; ResetEdit clears it.
    ''' </summary>
    Private lAppend As Boolean = False

    Public Sub New(ByVal oConnection As IConnection)
        InitializeComponent()
        Me.oConnection = oConnection
        ' The grid is filled here, so the connection must be assigned on the line before.
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Each column's DataPropertyName is also the field name that AddNewRow reads and that
    ''' GetIndexCol searches for.
    ''' </summary>
    Private Sub Initgrid()
        dgvCodici.Rows.Clear()
        dgvCodici.Columns.Clear()

        Dim col As New DataGridViewTextBoxColumn
        col.DataPropertyName = "IDSTATISTICO"
        col.HeaderText = "Codice Interno"
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        col.Visible = True
        dgvCodici.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.DataPropertyName = "DESCR"
        col.HeaderText = "Descrizione"
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        col.Visible = True
        dgvCodici.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.DataPropertyName = "CODICE"
        col.HeaderText = "Codice Mnemonico"
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        col.Visible = True
        dgvCodici.Columns.Add(col)

    End Sub

    ''' <summary>
    ''' Fills one cell per grid column, in column order, from the recordset field named by that
    ''' column; a null or failing field gives an empty string. For example IDSTATISTICO 5, DESCR
    ''' null and CODICE "AB" become "5", "", "AB".
    ''' </summary>
    Private Sub AddNewRow(ByVal oRS As IRecordSet)
        Dim oRow As New DataGridViewRow
        For Each col As DataGridViewColumn In dgvCodici.Columns
            Dim oCelle As New DataGridViewTextBoxCell
            Try
                If oRS.Fields(col.DataPropertyName).IsNull Then
                    oCelle.Value = ""
                Else
                    oCelle.Value = oRS.Fields(col.DataPropertyName).Value.ToString()
                End If
            Catch ex As Exception
                oCelle.Value = ""
            End Try
            oRow.Cells.Add(oCelle)
        Next

        dgvCodici.Rows.Add(oRow)
    End Sub

    Private Sub LoadGrid()
        Initgrid()
        Try
            Dim cSQL As String = "select IDSTATISTICO, DESCR, CODICE from CODICI_STATISTICI order by descr"
            Dim oRS As IRecordSet = oConnection.ExecuteQuery(cSQL)
            ' If any step fails, the message box reports the error and the grid keeps the rows
            ' already added.
            Do While Not oRS.EOF
                AddNewRow(oRS)
                oRS.MoveNext()
            Loop
            oRS.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore nel caricamento dei codici: " & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub dgvCodici_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCodici.SelectionChanged
        ' The CurrentRow check skips selection changes that leave no current row.
        If dgvCodici.Enabled AndAlso dgvCodici.CurrentRow IsNot Nothing Then
            EditRow()
        End If
    End Sub

    ''' <summary>
    ''' Returns the index of the first column whose upper-cased, trimmed DataPropertyName equals the
    ''' argument, or -1 if none matches; callers pass upper-case names.
    ''' </summary>
    Private Function GetIndexCol(ByVal DataPropertyName As String) As Integer
        Dim idx As Long = -1
        For Each col As DataGridViewColumn In dgvCodici.Columns
            If col.DataPropertyName.ToUpper.Trim = DataPropertyName Then
                idx = col.Index
                Exit For
            End If
        Next

        Return idx
    End Function

    ''' <summary>
    ''' Clears the stored values and both text boxes and leaves add mode. It runs before a new
    ''' entry, after each save and from the delete button.
    ''' </summary>
    Private Sub ResetEdit()
        nIdStatistico = -1
        cDescr = ""
        cCodice = ""
        txtDESCR.Text = ""
        txtCOD.Text = ""

        lAppend = False
    End Sub

    Private Sub EditRow()
        ' In add mode the typed text is kept and only the focus moves, so selecting a grid row
        ' does not replace the new entry.
        If lAppend Then
            txtDESCR.SelectAll()
            txtDESCR.Focus()
            Return
        End If

        If dgvCodici.CurrentRow Is Nothing Then Return

        ' Cells hold strings, so the identifier is parsed back to Long.
        nIdStatistico = Long.Parse(dgvCodici.CurrentRow.Cells(GetIndexCol("IDSTATISTICO")).Value.ToString())
        cCodice = dgvCodici.CurrentRow.Cells(GetIndexCol("CODICE")).Value.ToString()
        cDescr = dgvCodici.CurrentRow.Cells(GetIndexCol("DESCR")).Value.ToString()

        txtDESCR.Text = cDescr
        txtCOD.Text = cCodice
        txtDESCR.SelectAll()
        txtDESCR.Focus()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Only sets the dialog result; saves are already committed by btnOK_Click.
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' ResetEdit clears lAppend, so the flag is set afterwards; EditRow then only focuses the
        ' empty description box.
        ResetEdit()
        lAppend = True
        EditRow()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim lRet As Boolean = True
        Dim cSQL As String = ""

        ' Each check runs only if the previous one passed, so at most one message is shown.
        lRet = txtDESCR.Text.Trim() <> ""
        If Not lRet Then BoxMsgBox.Message("Inserire una descrizione valida.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)

        If lRet Then
            lRet = txtCOD.Text.Trim() <> ""
            If Not lRet Then BoxMsgBox.Message("Inserire un codice mnemonico valido.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End If

        If lRet Then
            If lAppend Then
                ' Quotes are doubled to embed the text in a SQL literal. In update mode the row
                ' itself is excluded, so saving it with its unchanged description is not a
                ' duplicate; any returned row blocks the save.
                cSQL = "select * from CODICI_STATISTICI where DESCR = '" & txtDESCR.Text.Trim().Replace("'", "''") & "'"
            Else
                cSQL = "select * from CODICI_STATISTICI where DESCR = '" & txtDESCR.Text.Trim().Replace("'", "''") & "'"
                cSQL &= " and IDSTATISTICO <> " & nIdStatistico.ToString()
            End If
            Dim oRS As IRecordSet = oConnection.ExecuteQuery(cSQL)
            lRet = oRS.EOF()
            oRS.Close()

            If Not lRet Then BoxMsgBox.Message("Descrizione Duplicata.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End If

        If lRet Then
            If lAppend Then
                cSQL = "insert into CODICI_STATISTICI (DESCR, CODICE) values ('" & txtDESCR.Text.Trim().Replace("'", "''") & "','" & txtCOD.Text.Trim().Replace("'", "''") & "')"
                oConnection.ExecuteNonQuery(cSQL, False)
                oConnection.ExecuteNonQuery("commit", False)
            Else
                cSQL = "update CODICI_STATISTICI set DESCR = '" & txtDESCR.Text.Trim().Replace("'", "''") & "', CODICE = '" & txtCOD.Text.Trim().Replace("'", "''") & "' where IDSTATISTICO = " & nIdStatistico.ToString()
                oConnection.ExecuteNonQuery(cSQL, False)
                oConnection.ExecuteNonQuery("commit", False)
            End If

            ' Categories whose IDSTATISTICO no longer exists in CODICI_STATISTICI are reset to 0,
            ' with a separate commit.
            cSQL = "update CATEGORIA_ARTICOLI set IDSTATISTICO = 0 where IDSTATISTICO not in (select IDSTATISTICO from CODICI_STATISTICI)"
            oConnection.ExecuteNonQuery(cSQL, False)
            oConnection.ExecuteNonQuery("COMMIT", False)

            ResetEdit()
            ' Reloading shows the new or changed row in description order.
            LoadGrid()
        End If
    End Sub

    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
        ' Only clears the edit fields and leaves add mode; no SQL runs here.
        ResetEdit()
    End Sub

End Class
