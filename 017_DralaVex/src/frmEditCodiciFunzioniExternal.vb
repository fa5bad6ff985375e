' Windows Forms dialog that lists the external function libraries stored in FUNZIONI_EXTERNAL_DLL.
' It lets the user register new ones through a file dialog or by drag-and-drop, delete them, set
' each one's discount code, and open a selected function's own configuration. InitGrid rebuilds
' the whole grid from the database, and every add or delete calls it afterwards. A single shared
' ComboBox, cmbSconti, is moved over the clicked discount cell. Its Enabled flag is the gate that
' lets a selection change write to the database; scrolling or a finished write hides and disables
' it again. Registering a library sets lAddedOrUpdated, which makes the exit button ask for a
' restart.
Imports Priradex.Data
Imports System.IO

Public Class frmEditCodiciFunzioniExternal
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Database connection supplied by the caller, used for every query, update and library
    ''' registration in this form.
    ''' </summary>
    Private Connection As Priradex.Data.IConnection = Nothing

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        InitializeComponent()
        Me.Connection = Connection
        ' Handlers are attached after InitializeComponent, because the controls only exist from
        ' then on. InitGrid runs last because it needs Connection already assigned.
        AddHandler dgvDll.DragEnter, AddressOf CaptureGridDragEnter
        AddHandler dgvDll.DragDrop, AddressOf CaptureGridDragDrop
        AddHandler dgvDll.CellClick, AddressOf CaptureCellClick
        AddHandler dgvDll.Scroll, AddressOf CaptureScroll
        AddHandler cmbSconti.SelectedValueChanged, AddressOf CaptureComboChange
        Me.InitGrid()
    End Sub

    Private Sub CaptureScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        ' The combo was placed using the cell rectangle at click time, so after a scroll it would
        ' cover the wrong row. Disabling it also stops a later selection change from being
        ' written.
        cmbSconti.Enabled = False : cmbSconti.Visible = False
    End Sub
    Private Sub CaptureComboChange(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only an enabled combo may write. CellClick preselects the row's current discount while
        ' the combo is still disabled from its last use, so that preselection does not trigger an
        ' update.
        If cmbSconti.Enabled AndAlso dgvDll.SelectedRows.Count > 0 Then
            Dim cCodice As String = dgvDll.SelectedRows(0).Cells("CODICE").Value.ToString
            Try
                Dim cSelected As clsComboScontoCell = CType(cmbSconti.SelectedItem, clsComboScontoCell)
                Dim Parameters As New clsParameters
                ' The "nessuno sconto" entry has Value 0, so choosing it stores 0 rather than
                ' NULL. The grid query's nvl shows both cases the same way.
                Parameters.Add(":pIDSCONTO", cSelected.Value)
                Parameters.Add(":pCODICE", dgvDll.SelectedRows(0).Cells("CODICE").Value.ToString)
                Connection.ExecuteNonQuery("UPDATE FUNZIONI_EXTERNAL_DLL SET IDSCONTO = :pIDSCONTO WHERE CODICE = :pCODICE", Parameters, True)
                ' The combo cell's ValueMember is "Value", so assigning the ID makes the cell show
                ' the matching Name. IDSCONTO is updated as well because CellClick matches on that
                ' hidden column.
                dgvDll.SelectedRows(0).Cells("DESCR_SCONTO").Value = cSelected.Value
                dgvDll.SelectedRows(0).Cells("IDSCONTO").Value = cSelected.Value
            Catch ex As Exception

            End Try
            ' The combo is hidden and disabled whether or not the update succeeded, ready for the
            ' next cell click.
            cmbSconti.Enabled = False : cmbSconti.Visible = False
        End If
    End Sub
    Private Sub CaptureCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' Reacts only to data rows of the discount column; header clicks have RowIndex -1.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex = dgvDll.Columns("DESCR_SCONTO").Index Then
                Dim Rectangle As System.Drawing.Rectangle
                ' With cutOverflow True only the visible part of the cell is returned, so a partly
                ' scrolled cell gets a combo of its visible size.
                Rectangle = dgvDll.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                cmbSconti.Location = Rectangle.Location
                cmbSconti.Width = Rectangle.Width
                If Not dgvDll.Rows(e.RowIndex).Cells("DESCR_SCONTO").Value Is Nothing Then
                    For Each oSconto As clsComboScontoCell In cmbSconti.Items
                        ' Matches against the hidden IDSCONTO value, not the combo cell. Example:
                        ' a row with IDSCONTO 3 preselects the item whose Value is 3. With no
                        ' match, the previous selection stays.
                        If oSconto.Value = dgvDll.Rows(e.RowIndex).Cells("IDSCONTO").Value Then
                            cmbSconti.SelectedItem = oSconto
                            Exit For
                        End If
                    Next
                End If
                cmbSconti.Visible = True
                ' BringToFront keeps the floating combo drawn above the grid.
                cmbSconti.BringToFront()
                cmbSconti.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitGrid()
        ' Columns are recreated on every call. Their Name values are the keys used by the other
        ' handlers and by the field lookup further down.
        dgvDll.Rows.Clear()
        dgvDll.Columns.Clear()
        Dim DataGridViewTextBoxColumn As New System.Windows.Forms.DataGridViewTextBoxColumn
        DataGridViewTextBoxColumn.Name = "CODICE"
        DataGridViewTextBoxColumn.HeaderText = "Codice"
        DataGridViewTextBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridViewTextBoxColumn.Visible = True
        DataGridViewTextBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(DataGridViewTextBoxColumn)

        DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        DataGridViewTextBoxColumn.Name = "DESCRIZIONE"
        DataGridViewTextBoxColumn.HeaderText = "Descrizione"
        DataGridViewTextBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridViewTextBoxColumn.Visible = True
        DataGridViewTextBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(DataGridViewTextBoxColumn)

        DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        DataGridViewTextBoxColumn.Name = "DATA_INS"
        DataGridViewTextBoxColumn.HeaderText = "Aggiornato"
        DataGridViewTextBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridViewTextBoxColumn.Visible = True
        DataGridViewTextBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(DataGridViewTextBoxColumn)

        DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        DataGridViewTextBoxColumn.Name = "IDFUNZIONE"
        DataGridViewTextBoxColumn.HeaderText = "Id Funzione"
        DataGridViewTextBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridViewTextBoxColumn.Visible = True
        DataGridViewTextBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(DataGridViewTextBoxColumn)

        DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        ' Hidden column holding the numeric discount ID that CaptureCellClick compares against.
        DataGridViewTextBoxColumn.Name = "IDSCONTO"
        DataGridViewTextBoxColumn.Visible = False
        dgvDll.Columns.Add(DataGridViewTextBoxColumn)

        ' Each row receives its own DataGridViewComboBoxCell, filled below with the same discount
        ' list.
        Dim DataGridViewComboBoxColumn As New System.Windows.Forms.DataGridViewComboBoxColumn
        DataGridViewComboBoxColumn.Name = "DESCR_SCONTO"
        DataGridViewComboBoxColumn.HeaderText = "Codice Sconto"
        DataGridViewComboBoxColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridViewComboBoxColumn.Visible = True
        DataGridViewComboBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(DataGridViewComboBoxColumn)

        DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        ' Hidden column; its name must match a field in the grid query because text cells are
        ' filled by column name.
        DataGridViewTextBoxColumn.Name = "NOME_DLL"
        DataGridViewTextBoxColumn.Visible = False
        dgvDll.Columns.Add(DataGridViewTextBoxColumn)

        Try
            ' Keys are the running Count, so entries keep insertion order: key 0 is always
            ' "nessuno sconto", followed by database codes sorted by descr.
            Dim arrSconti As New SortedList
            arrSconti.Add(arrSconti.Count, New clsComboScontoCell(0, "nessuno sconto"))
            ' If the discount query fails, the list keeps only the "no discount" entry and the
            ' functions still load.
            Try
                Dim rsTmp As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select idsconto, descr from codici_sconto order by descr")
                Do Until rsTmp.EOF
                    arrSconti.Add(arrSconti.Count, New clsComboScontoCell(rsTmp.Fields("idsconto").Value, rsTmp.Fields("descr").Value.ToString))
                    rsTmp.MoveNext()
                Loop
                rsTmp.Close()
            Catch ex As Exception

            End Try

            cmbSconti.Items.Clear()
            For Each oEntry As DictionaryEntry In arrSconti
                Dim oSconto As clsComboScontoCell = CType(oEntry.Value, clsComboScontoCell)
                cmbSconti.Items.Add(oSconto)
            Next
            ' Oracle-style (+) outer join, so functions without a discount still appear. nvl turns
            ' a missing ID into 0, which matches the "nessuno sconto" entry.
            Dim cSQL As String = "SELECT FUNZIONI_EXTERNAL_DLL.CODICE, FUNZIONI_EXTERNAL_DLL.DESCRIZIONE, FUNZIONI_EXTERNAL_DLL.DATA_INS, FUNZIONI_EXTERNAL_DLL.NOME_DLL, FUNZIONI_EXTERNAL_DLL.IDFUNZIONE, nvl(FUNZIONI_EXTERNAL_DLL.IDSCONTO, 0) as IDSCONTO, NVL(CODICI_SCONTO.DESCR,'') AS DESCR_SCONTO from FUNZIONI_EXTERNAL_DLL, CODICI_SCONTO WHERE FUNZIONI_EXTERNAL_DLL.IDSCONTO = CODICI_SCONTO.IDSCONTO(+) order by FUNZIONI_EXTERNAL_DLL.DESCRIZIONE"
            Dim rsFunzioni As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
            Do Until rsFunzioni.EOF() = True
                Dim oRow As New DataGridViewRow
                oRow.Height = dgvDll.RowTemplate.Height

                ' Cells are added in column order so each cell lines up with its column. Every
                ' column except DESCR_SCONTO reads the recordset field of the same name.
                For Each oCell As DataGridViewColumn In dgvDll.Columns
                    If oCell.Name = "DESCR_SCONTO" Then
                        Dim oComboScontoCell As New DataGridViewComboBoxCell()
                        oComboScontoCell.DisplayMember = "Name"
                        oComboScontoCell.ValueMember = "Value"
                        oComboScontoCell.ReadOnly = False
                        Dim bSelected As Boolean = False
                        For Each oEntry As DictionaryEntry In arrSconti
                            Dim oSconto As clsComboScontoCell = CType(oEntry.Value, clsComboScontoCell)
                            oComboScontoCell.Items.Add(oSconto)
                            ' A function whose idsconto refers to a code not in the list leaves
                            ' bSelected False.
                            If rsFunzioni.Fields("idsconto").Value = oSconto.Value Then
                                oComboScontoCell.Value = oSconto.Value
                                bSelected = True
                            End If
                        Next
                        ' Falls back to key 0, the "no discount" entry, so every combo cell holds
                        ' a value from its own item list.
                        If Not bSelected Then oComboScontoCell.Value = CType(arrSconti(0), clsComboScontoCell).Value
                        oRow.Cells.Add(oComboScontoCell)
                    Else
                        Dim oTextBoxCell As New DataGridViewTextBoxCell()
                        oTextBoxCell.Value = rsFunzioni.Fields(oCell.Name).Value
                        oRow.Cells.Add(oTextBoxCell)
                    End If
                Next

                dgvDll.Rows.Add(oRow)
                rsFunzioni.MoveNext()
            Loop
            rsFunzioni.Close()
        Catch ex As Exception
            ' A failure while loading shows the message; rows added before the failure stay in the
            ' grid.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

    End Sub
    ''' <summary>
    ''' Only file drops get the Copy effect. Other data keeps the default effect, so it cannot be
    ''' dropped.
    ''' </summary>
    Private Sub CaptureGridDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CaptureGridDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' Each dropped path is registered on its own. A failure is reported for that file
                ' and the loop continues with the rest.
                Dim arrTmp() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                For Each cTemp As String In arrTmp
                    Try
                        AddDll(cTemp)
                    Catch ex As Exception
                        ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End Try
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        ' An empty path makes AddDll open the file dialog itself.
        AddDll("")
        Me.InitGrid()
    End Sub

    Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        If dgvDll.SelectedRows.Count > 0 Then
            ' DeleteDll asks for confirmation once for each selected row; the grid is rebuilt only
            ' after all of them.
            For Each oRow As DataGridViewRow In dgvDll.SelectedRows
                DeleteDll(CType(oRow.Cells("IDFUNZIONE").Value, Long))
            Next
            Me.InitGrid()
        End If
    End Sub

    ''' <summary>
    ''' Set when at least one library has been registered during this session of the form.
    ''' </summary>
    Private lAddedOrUpdated As Boolean = False
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If lAddedOrUpdated Then
            ClassiInterfaccia.BoxMsgBox.Message("Riavviare l'applicazione per utilizzare le nuove funzioni.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        ' The dialog always closes with OK, whether or not anything changed.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub AddDll(ByVal cFile As String)
        ' inserire nella tabella
        If cFile.Trim = "" Then
            ' The main library is chosen as a single file; multiselect is only enabled afterwards
            ' for companion files.
            OpenFileDialog.Multiselect = False
            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                cFile = OpenFileDialog.FileName
            End If
        End If

        ' A cancelled dialog leaves the path empty, and a path that does not exist is ignored, so
        ' nothing is registered in either case.
        If Not cFile.Trim = "" Then
            If File.Exists(cFile) Then
                If ClassiInterfaccia.BoxMsgBox.Message("Selezionare altri files per questa funzione ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    Dim cInfo As New FileInfo(cFile)
                    ' The second dialog opens in the main file's folder. If it is cancelled, the
                    ' main library is not registered either.
                    OpenFileDialog.InitialDirectory = cInfo.DirectoryName
                    OpenFileDialog.Multiselect = True
                    If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK AndAlso OpenFileDialog.FileNames.Length > 0 Then
                        ' Registers the main file together with the chosen companion files. The
                        ' flag and grid refresh happen only on this path or the one without
                        ' companions.
                        ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.SetupDll(Connection, cFile, OpenFileDialog.FileNames, False)
                        lAddedOrUpdated = True
                        Me.InitGrid()
                    End If
                Else
                    ' Nothing is passed when the library has no companion files.
                    ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.SetupDll(Connection, cFile, Nothing, False)
                    lAddedOrUpdated = True
                    Me.InitGrid()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletion is keyed by CODICE. The code is looked up among the selected rows through the given
    ''' IdFunzione.
    ''' </summary>
    Private Sub DeleteDll(ByVal IdFunzione As Long)
        Try
            If dgvDll.SelectedRows.Count > 0 Then
                If ClassiInterfaccia.BoxMsgBox.Message("Eliminare la funzione ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    Dim cCodice As String = ""
                    For Each oRow As DataGridViewRow In dgvDll.SelectedRows
                        If CType(oRow.Cells("IDFUNZIONE").Value, Long) = IdFunzione Then
                            cCodice = oRow.Cells("CODICE").Value.ToString
                            Exit For
                        End If
                    Next
                    ' The FILES rows are removed before the main row, so no file entries remain
                    ' for a code that no longer exists.
                    Connection.ExecuteNonQuery("DELETE FROM FUNZIONI_EXTERNAL_DLL_FILES WHERE CODICE = :pCODICE", New Priradex.Data.clsParameters(":pCODICE", cCodice), True)
                    Connection.ExecuteNonQuery("DELETE FROM FUNZIONI_EXTERNAL_DLL WHERE CODICE = :pCODICE", New Priradex.Data.clsParameters(":pCODICE", cCodice), True)
                End If
            End If
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ''' <summary>
    ''' Discount entry used both by cmbSconti and by the grid combo cells, which bind Name for
    ''' display and Value for the stored ID.
    ''' </summary>
    Private Class clsComboScontoCell
        Private nValue As Long = 0
        Private cName As String = ""
        Public Sub New(ByVal Value As Long, ByVal Name As String)
            nValue = Value
            cName = Name
        End Sub
        Public Property Name() As String
            Get
                Return cName
            End Get
            Set(ByVal value As String)
                cName = value
            End Set
        End Property

        Public Property Value() As Long
            Get
                Return nValue
            End Get
            Set(ByVal value As Long)
                nValue = value
            End Set
        End Property

        ''' <summary>
        ''' cmbSconti has no DisplayMember set, so it shows items through ToString, which returns
        ''' Name.
        ''' </summary>
        Public Overrides Function toString() As String
            Return Name
        End Function

    End Class
    ''' <summary>
    ''' Finds the selected function in the catalog by its code. It creates an instance only when the
    ''' external assembly's Modules map contains that code, and calls Config only if Setup returns
    ''' True.
    ''' </summary>
    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        If dgvDll.SelectedRows.Count > 0 Then
            Try
                Dim oFT As ClassiArticolo.clsFunzioneTastiera = Nothing
                oFT = ClassiArticolo.clsCatalogoFunzioniEvBox.GetFunzioneTastiera(dgvDll.SelectedRows(0).Cells("CODICE").Value.ToString)
                ' Modules is checked for Nothing first; AndAlso short-circuits before ContainsKey.
                If ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules IsNot Nothing AndAlso ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules.ContainsKey(oFT.Codice) Then
                    Try
                        Dim oFunzioneTastieraExternal As ClassiArticolo.ClassiArticoli.IFunzioneTastieraExternal = ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.CreateInstance(Connection, oFT.Codice)
                        If oFunzioneTastieraExternal.Setup(Connection) Then
                            oFunzioneTastieraExternal.Config(Connection)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
