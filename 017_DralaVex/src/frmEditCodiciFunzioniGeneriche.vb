' Dialog that lists the rows of the FUNZIONI_GENERICHE table in a grid and lets the user add
' function DLLs, delete entries and run each loaded module's configuration step. The constructor
' stores the connection that every query and module call uses, then fills the grid with InitGrid.
' InitGrid rebuilds the grid from the database, and it runs again after each add or delete. Files
' can be added by choosing them with the add button or by dragging them onto the grid. Both paths
' go through AddDll, which sets lAddedOrUpdated so that closing the dialog offers a restart.
Imports ClassiArticolo
Imports ClassiInterfaccia

Public Class frmEditCodiciFunzioniGeneriche

    ''' <summary>
    ''' Connection passed to the constructor; it is used for the grid query, for deletes, for
    ''' SetupDll and for ExecuteOnCONFIG.
    ''' </summary>
    Dim Connection As Priradex.Data.IConnection = Nothing

    ''' <summary>
    ''' Set only by a successful AddDll and never reset; btnExit_Click reads it to decide whether to
    ''' offer a restart.
    ''' </summary>
    Private lAddedOrUpdated As Boolean = False

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)

        ' Chiamata richiesta dalla procedura Progettazione Windows Form.
        InitializeComponent()

        Me.Connection = Connection

        ' Drag-and-drop and click handlers are attached here in code rather than through Handles
        ' clauses.
        AddHandler Me.dgvDll.DragEnter, AddressOf CaptureGridDragEnter
        AddHandler Me.dgvDll.DragDrop, AddressOf CaptureGridDragDrop
        AddHandler Me.dgvDll.CellClick, AddressOf CaptureCellClick

        InitGrid()

    End Sub

    Private Sub CaptureCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub InitGrid()

        ' Both rows and columns are cleared so that repeated calls rebuild the grid from scratch
        ' and do not add the columns twice.
        Me.dgvDll.Rows.Clear()
        Me.dgvDll.Columns.Clear()

        Dim oColumn As New DataGridViewTextBoxColumn
        With oColumn
            .Name = "ORDINE"
            .HeaderText = "Ord."
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        Me.dgvDll.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        With oColumn
            .Name = "AZIONE"
            .HeaderText = "Azione"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        Me.dgvDll.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        With oColumn
            .Name = "CODICE"
            .HeaderText = "Codice"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        Me.dgvDll.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        With oColumn
            .Name = "DESCR"
            .HeaderText = "Descrizione"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        Me.dgvDll.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        With oColumn
            .Name = "DATA_INS"
            .HeaderText = "Aggiornato"
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        Me.dgvDll.Columns.Add(oColumn)

        ' Hidden column that still carries NOME_DLL for each row, so the value stays on the row
        ' without being displayed.
        oColumn = New DataGridViewTextBoxColumn
        With oColumn
            .Name = "NOME_DLL"
            .Visible = False
        End With
        Me.dgvDll.Columns.Add(oColumn)

        Dim oRow As DataGridViewRow
        Dim cSelect As String
        Dim oRs As Priradex.Data.IRecordSet
        Try

            ' Rows are sorted by action, then by order number within each action.
            cSelect = "SELECT AZIONE, CODICE, DESCR, NOME_DLL, DATA_INS, ORDINE from FUNZIONI_GENERICHE order by AZIONE, ORDINE"
            oRs = Me.Connection.ExecuteQuery(cSelect)

            While Not oRs.EOF

                oRow = New DataGridViewRow()
                oRow.Height = Me.dgvDll.RowTemplate.Height

                ' Each cell is filled by looking up the record field whose name equals the column
                ' name. Every column added above must therefore have a matching field in the
                ' SELECT, or the lookup fails and the error message is shown.
                For Each oCol As DataGridViewColumn In Me.dgvDll.Columns
                    Dim oCell As New DataGridViewTextBoxCell
                    oCell.Value = oRs.Fields(oCol.Name).Value
                    oRow.Cells.Add(oCell)
                Next

                Me.dgvDll.Rows.Add(oRow)

                oRs.MoveNext()

            End While

            oRs.Close()

        Catch ex As Exception
            ' If a query or field lookup fails, the error is shown and the grid keeps whatever
            ' rows were added before the failure.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

    End Sub

    Private Sub CaptureGridDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Try

            ' The Copy effect is granted only for file drops; for other data the effect is left
            ' unchanged, so the drop is not accepted.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CaptureGridDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Try

            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                Dim cFileList As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
                For Each cFile As String In cFileList
                    ' Paths that no longer exist are skipped inside AddDll; an exception from one
                    ' file is reported and the files after it are still installed.
                    Try
                        AddDll(cFile)
                    Catch ex As Exception
                        ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End Try
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        ' AddDll with an empty path opens the file dialog. The grid is reloaded here even if the
        ' dialog is cancelled.
        AddDll("")
        InitGrid()
    End Sub

    Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click

        If Me.dgvDll.SelectedRows.Count > 0 Then

            ' DeleteDll asks for confirmation separately for each selected row. The grid is
            ' reloaded only once, after the loop has finished.
            For Each oRow As DataGridViewRow In Me.dgvDll.SelectedRows
                DeleteDll(oRow)
            Next

            InitGrid()


        End If


    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        If Me.lAddedOrUpdated Then
            ClassiInterfaccia.BoxMsgBox.Message("Riavviare l'applicazione per utilizzare le nuove funzioni.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            If ClassiInterfaccia.BoxMsgBox.Message("Riavviare Ora ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                ' The process is restarted and End stops the current one, so the DialogResult line
                ' below is not reached on this path.
                Application.Restart()
                End
            End If
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub AddDll(Optional ByVal cFile As String = "")

        ' An empty or blank path means the user picks a single file. If the dialog is cancelled,
        ' cFile stays empty and nothing is installed.
        If cFile.Trim = "" Then
            Me.OpenFileDialog.Multiselect = False
            If Me.OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                cFile = Me.OpenFileDialog.FileName
            End If
        End If


        If cFile.Trim <> "" Then
            ' A path that does not exist is skipped without any message.
            If System.IO.File.Exists(cFile) Then
                ClassiArticolo.ClassiArticoli.clsFunzioniGenericheCollector.SetupDll(Me.Connection, cFile, False)
                ' The flag and the grid reload happen only after SetupDll returns without
                ' throwing.
                Me.lAddedOrUpdated = True
                InitGrid()
            End If
        End If

    End Sub

    Private Sub DeleteDll(ByVal oRow As DataGridViewRow)

        Try
            If Me.dgvDll.SelectedRows.Count > 0 Then
                If ClassiInterfaccia.BoxMsgBox.Message("Eliminare la funzione ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    ' The delete matches on CODICE, so every table row sharing that code is
                    ' removed, not just the clicked one. A null CODICE cell makes ToString throw,
                    ' and the catch below reports it.
                    Me.Connection.ExecuteNonQuery("DELETE FROM FUNZIONI_GENERICHE WHERE CODICE = :pCODICE", New Priradex.Data.clsParameters(":pCODICE", oRow.Cells("CODICE").Value.ToString), True)
                End If
            End If

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

    End Sub

    Private Sub btnCFG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCFG.Click

        Try

            ' The selection only acts as a gate here. Every entry in oModules is configured,
            ' whichever rows are selected.
            If Me.dgvDll.SelectedRows.Count > 0 Then

                For Each oDE As DictionaryEntry In ClassiArticoli.clsFunzioniGenericheCollector.oModules
                    Try
                        ' Each module gets a new instance before ExecuteOnCONFIG runs. Its
                        ' exception is swallowed, so the remaining modules are still configured.
                        CType(oDE.Value, ClassiArticoli.clsFunzioneGenericaAssembly).CreateInstance().ExecuteOnCONFIG(Me.Connection)
                    Catch ex As Exception

                    End Try
                Next

            End If

        Catch ex As Exception

        End Try


    End Sub

End Class
