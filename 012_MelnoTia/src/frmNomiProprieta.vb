''' <summary>
''' Maintains the property names of one table family, chosen by TipoTabella (ARTICOLI, LISTINI or
''' VARIANTI) and, for names whose FLAG_RIPROPONI is set, the list of values allowed for that name.
''' The constructor fills the type combo and the names grid. Selecting a name row copies its hidden
''' cells into the edit fields and, when the flag is set, loads that name's values grid. Selecting a
''' value row loads the value editor. nIdProprietaEdit, lAppendNome and lAppendValore are shared
''' state that decide which rows each save, delete or reload touches and whether it inserts or
''' updates. Every write is followed by an explicit commit and a grid reload.
''' </summary>
Public Class frmNomiProprieta

    ''' <summary>
    ''' Connection supplied by the caller; every select, insert, update and commit on this form goes
    ''' through it.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing

    ''' <summary>
    ''' True while the name editor holds a new or selected name that btnSAVE may write; cleared only
    ''' after a successful save.
    ''' </summary>
    Private lEditNome As Boolean = False
    ''' <summary>
    ''' True for a name being created (insert, column name derived from the description), False for
    ''' an existing one (update by nIdProprietaEdit).
    ''' </summary>
    Private lAppendNome As Boolean = False
    ''' <summary>
    ''' IDPROPRIETA of the name being edited, or 0 for a new name; it also filters the values grid
    ''' and is written into every value insert, update and duplicate check.
    ''' </summary>
    Private nIdProprietaEdit As Long = 0
    ''' <summary>
    ''' VALORE text of the selected value row, handed to the value editor; empty when adding a value
    ''' or after a reset.
    ''' </summary>
    Private cOriginalValue As String = ""
    ''' <summary>
    ''' Selects the table names in every query: for example "ARTICOLI" gives nomi_proprieta_articoli
    ''' and PROPRIETA_ARTICOLI_VALORI.
    ''' </summary>
    Private TipoTabella As String = ""
    ''' <summary>
    ''' True when btnValSAV must insert a new value, False when it updates the selected value row by
    ''' its IDVALORE.
    ''' </summary>
    Private lAppendValore As Boolean = False

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal TipoTabella As String)
        Call Me.InitializeComponent()
        oConnection = Connection
        ' The parameter has the same name as the field, so Me. is required here; without it the
        ' parameter would be assigned to itself and the field would stay empty.
        Me.TipoTabella = TipoTabella
        ' The key is built from the table family, e.g. "NOMI_PROPRIETA_ARTICOLI"; the same call is
        ' repeated when the form is closed, so it runs both before and after any edits.
        ClassiArticolo.ClassiArticoli.clsNomeProprietaBase.ResetOptimize("NOMI_PROPRIETA_" & Me.TipoTabella)
        ' The combo must be filled before any name row is selected, because EditNomiModify finds
        ' the row's type by matching IDTIPO_DATO against the combo items.
        Call InitEditNomi()
        Call LoadGridNomi()

    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        ClassiArticolo.ClassiArticoli.clsNomeProprietaBase.ResetOptimize("NOMI_PROPRIETA_" & Me.TipoTabella)
        ' Setting DialogResult closes a modally shown form; OK is returned whatever was or was not
        ' saved.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnNEW_Click(sender As System.Object, e As System.EventArgs) Handles btnNEW.Click
        Call EditNomiAppend()
    End Sub

    Private Sub btnCANC_Click(sender As System.Object, e As System.EventArgs) Handles btnCANC.Click

    End Sub

    Private Sub btnSAVE_Click(sender As System.Object, e As System.EventArgs) Handles btnSAVE.Click
        ' Saving applies only when a name is loaded in the editor. On failure the flags stay as
        ' they are, so the user can correct the fields and press save again.
        If Me.lEditNome Then
            If Me.SaveNome Then
                Me.lEditNome = False
                Me.lAppendNome = False
                ' The reload rebuilds both grids, so the saved name appears in its sorted place
                ' and the values grid starts empty.
                Call Me.LoadGridNomi()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the names grid from scratch. Each column's DataPropertyName equals a field of the
    ''' LoadGridNomi query; AddRowGridNomi fills cells by that name and GetColIndexNomi finds
    ''' columns by it, so columns can be reordered here without touching the readers. The hidden
    ''' columns carry the values that EditNomiModify copies into the editor.
    ''' </summary>
    Private Sub InitGridNomi()
        'colonne nomi
        Dim dgcNome As DataGridViewTextBoxColumn

        Me.dgvNomi.Rows.Clear()
        Me.dgvNomi.Columns.Clear()

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "IDPROPRIETA"
        dgcNome.Visible = False
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "IDTIPO_DATO"
        dgcNome.Visible = False
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "INTERVALLO"
        dgcNome.Visible = False
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "FLAG_RIPROPONI"
        dgcNome.Visible = False
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "PRINTABLE"
        dgcNome.Visible = False
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "FORMATO"
        dgcNome.Visible = False
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "DESCR"
        dgcNome.HeaderText = "Nome Prorietà"
        dgcNome.Visible = True
        dgcNome.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "DESCR_TIPO_DATO"
        dgcNome.HeaderText = "Tipologia Informazione"
        dgcNome.Visible = True
        dgcNome.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvNomi.Columns.Add(dgcNome)

        dgcNome = New DataGridViewTextBoxColumn()
        dgcNome.DataPropertyName = "NOME_COLONNA"
        dgcNome.HeaderText = "Nome Colonna"
        dgcNome.Visible = True
        dgcNome.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvNomi.Columns.Add(dgcNome)

        ' The values grid always belongs to one selected name, so rebuilding the names list also
        ' empties it.
        Call Me.InitGridValori()

    End Sub

    ''' <summary>
    ''' Builds one row with one text cell per grid column, in column order, reading the recordset
    ''' field whose name is the column's DataPropertyName.
    ''' </summary>
    Private Sub AddRowGridNomi(ByVal oRS As Priradex.Data.IRecordSet)
        Dim dgrRow As DataGridViewRow

        dgrRow = New DataGridViewRow()

        For Each dgcCol As DataGridViewColumn In Me.dgvNomi.Columns
            Try
                Dim dgcCell As New DataGridViewTextBoxCell()
                ' The field value is turned into text, so every cell in this grid holds a string;
                ' readers parse ids back with Long.Parse and test flags against "1".
                dgcCell.Value = CType(oRS.Fields(dgcCol.DataPropertyName).Value, Object).ToString
                dgrRow.Cells.Add(dgcCell)
            Catch ex As Exception
                'ok no action
            End Try

        Next

        ' The row is added even if some cells raised an exception above, since those exceptions
        ' are swallowed per cell.
        Me.dgvNomi.Rows.Add(dgrRow)

    End Sub

    ''' <summary>
    ''' Lists every name of the current table family joined to tipo_dato, which supplies the type
    ''' description and FORMATO, sorted by description. An exception during the read leaves the rows
    ''' added so far in the grid.
    ''' </summary>
    Private Sub LoadGridNomi()
        Dim cQuery As String = ""
        Dim oRS As Priradex.Data.IRecordSet

        Me.InitGridNomi()

        Try

            cQuery = ""
            cQuery += " select "
            cQuery += " np.idproprieta,"
            cQuery += " np.descr,"
            cQuery += " np.idtipo_dato,"
            cQuery += " np.intervallo,"
            cQuery += " np.flag_riproponi,"
            cQuery += " np.printable, "
            cQuery += " td.descr as descr_tipo_dato,"
            cQuery += " td.formato, "
            cQuery += " np.nome_colonna"
            cQuery += " from "
            ' The name table is chosen from TipoTabella; the same three-way choice is repeated in
            ' every query on this form.
            If Me.TipoTabella = "ARTICOLI" Then
                cQuery += " nomi_proprieta_articoli np, "
            ElseIf Me.TipoTabella = "LISTINI" Then
                cQuery += " nomi_proprieta_listini np, "
            ElseIf Me.TipoTabella = "VARIANTI" Then
                cQuery += " nomi_proprieta_varianti np, "
            End If
            cQuery += " tipo_dato td"
            cQuery += " where"
            ' Inner join: a name whose idtipo_dato has no tipo_dato row is not listed.
            cQuery += " np.idtipo_dato = td.idtipo_dato"
            cQuery += " order by "
            cQuery += " np.descr"
            oRS = Me.oConnection.ExecuteQuery(cQuery)
            While Not (oRS.EOF)
                Call Me.AddRowGridNomi(oRS)
                oRS.MoveNext()
            End While
            ' The recordset is closed only after the loop has reached EOF.
            oRS.Close()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns the index of the first names-grid column with the given DataPropertyName, or -1 when
    ''' none matches; a -1 index then makes the Cells access throw inside the caller's Try block.
    ''' </summary>
    Private Function GetColIndexNomi(ByVal PropertyName As String) As Integer
        Dim nRet As Integer = -1

        For Each dgvCol As DataGridViewColumn In Me.dgvNomi.Columns
            If dgvCol.DataPropertyName = PropertyName Then
                nRet = dgvCol.Index
                Exit For
            End If
        Next

        Return nRet
    End Function
    ''' <summary>
    ''' Fires whenever the current row changes, including while the grid is rebuilt; the Nothing
    ''' check skips the moments when no row is current.
    ''' </summary>
    Private Sub dgvNomi_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvNomi.SelectionChanged
        If Not (Me.dgvNomi.CurrentRow Is Nothing) Then
            Call Me.EditNomiModify()

        End If

    End Sub

#Region "ADD - EDIT"
    ''' <summary>
    ''' Fills the type combo with one item per tipo_dato row, sorted by description; each item
    ''' carries the parsed idtipo_dato as Id and the description as text. A row whose id cannot be
    ''' parsed stops the loading there.
    ''' </summary>
    Private Sub InitEditNomi()
        Dim cQuery As String
        Dim oRs As Priradex.Data.IRecordSet

        Me.cmbTipoDato.Items.Clear()

        Try

            cQuery = "select * from tipo_dato order by descr"
            oRs = Me.oConnection.ExecuteQuery(cQuery)
            While Not oRs.EOF

                Me.cmbTipoDato.Items.Add(New ClassiInterfaccia.clsItemComboStandard(Long.Parse(CType(oRs.Fields("idtipo_dato").Value, Object).ToString), CType(oRs.Fields("descr").Value, Object).ToString))
                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears every name field and disables save, cancel and the value panels.
    ''' </summary>
    Private Sub ResetEditNomi()
        Me.txtDescr.Text = ""
        Me.txtColonna.Text = ""
        Me.chkIntervallo.Checked = False
        Me.chkPrintable.Checked = False
        Me.chkRiProponi.Checked = False
        Me.cmbTipoDato.SelectedItem = Nothing

        Me.btnCANC.Enabled = False
        Me.btnSAVE.Enabled = False

        Me.pnlValori.Enabled = False
        Me.pnlButtonsValori.Enabled = False

        ' EditValoriReset enables the value panels only when chkRiProponi is checked; it was just
        ' unchecked, so here the panels stay disabled.
        Call Me.EditValoriReset()
    End Sub

    ''' <summary>
    ''' Prepares the editor for a new name: id 0 marks it as new, and lAppendNome makes
    ''' txtDescr_TextChanged derive the column name while the user types.
    ''' </summary>
    Private Sub EditNomiAppend()
        Call Me.ResetEditNomi()

        Me.nIdProprietaEdit = 0
        Me.lEditNome = True
        Me.lAppendNome = True

        Me.btnCANC.Enabled = True
        Me.btnSAVE.Enabled = True

        ' A new name has no id yet, so it cannot own values; the values grid is emptied and its
        ' panels stay disabled.
        Call Me.InitGridValori()

        Me.txtDescr.SelectAll()
        Me.txtDescr.Focus()

        Me.pnlValori.Enabled = False
        Me.pnlButtonsValori.Enabled = False

        Call Me.EditValoriReset()
    End Sub

    ''' <summary>
    ''' Copies the current names-grid row into the editor and switches to update mode. Any parse
    ''' failure jumps to the Catch and leaves the editor in its reset state with save disabled.
    ''' </summary>
    Private Sub EditNomiModify()

        If Not (Me.dgvNomi.CurrentRow Is Nothing) Then
            Call Me.ResetEditNomi()

            Try

                ' Every lookup goes by DataPropertyName, so the hidden columns defined in
                ' InitGridNomi must keep these names.
                Me.nIdProprietaEdit = Long.Parse(Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("IDPROPRIETA")).Value.ToString)
                ' Setting the description raises txtDescr_TextChanged; if the editor was in append
                ' mode the column name is derived at this point, and the next line then overwrites
                ' it with the stored one, so this order must be kept.
                Me.txtDescr.Text = Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("DESCR")).Value.ToString
                Me.txtColonna.Text = Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("NOME_COLONNA")).Value.ToString

                ' The combo item is matched by Id; if no item matches, no type is selected and
                ' SaveNome will refuse to save until one is chosen.
                For Each itmStdCombo As ClassiInterfaccia.clsItemComboStandard In Me.cmbTipoDato.Items
                    If itmStdCombo.Id = Long.Parse(Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("IDTIPO_DATO")).Value.ToString) Then
                        Me.cmbTipoDato.SelectedItem = itmStdCombo
                        Exit For
                    End If
                Next

                ' Flags are stored as 1 or 0 by SaveNome; any other text, including an empty cell,
                ' leaves the box unchecked.
                Me.chkIntervallo.Checked = (Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("INTERVALLO")).Value.ToString = "1")
                Me.chkPrintable.Checked = (Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("PRINTABLE")).Value.ToString = "1")
                Me.chkRiProponi.Checked = (Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("FLAG_RIPROPONI")).Value.ToString = "1")

                ' Cancel is disabled for an existing name; only save is offered.
                Me.btnCANC.Enabled = False
                Me.btnSAVE.Enabled = True

                Me.lEditNome = True
                ' Cleared after the text fields are set, so later typing in the description no
                ' longer recalculates the stored column name.
                Me.lAppendNome = False

                If Me.chkRiProponi.Checked Then
                    'lo resetto perchè abilito poi quello specifico del nome risultante
                    Call Me.EditValoriReset()
                End If

                Me.txtDescr.SelectAll()
                Me.txtDescr.Focus()

                ' The values grid is loaded only for names with the flag set, using the id just
                ' read into nIdProprietaEdit.
                If Me.chkRiProponi.Checked Then
                    Call Me.LoadGridValori()
                End If

            Catch ex As Exception

            End Try
        End If


    End Sub

    ''' <summary>
    ''' Validates and writes the name in the editor, returning True only after the insert or update
    ''' and its commit ran. It returns False for a duplicate description, for a missing type or on
    ''' any exception, without changing the flags, so the caller keeps the editor as it is.
    ''' </summary>
    Private Function SaveNome() As Boolean
        Dim bRet As Boolean = False
        Dim cQuery As String = ""


        Try

            If Me.lEditNome Then

                'cerco eventuali duplicati
                If Me.TipoTabella = "ARTICOLI" Then
                    ' Doubling single quotes keeps a description such as d'oro inside the SQL
                    ' literal as 'd''oro'.
                    cQuery = "select * from nomi_proprieta_articoli where descr = '" & Me.txtDescr.Text.Replace("'", "''") & "'"
                ElseIf Me.TipoTabella = "LISTINI" Then
                    cQuery = "select * from nomi_proprieta_listini where descr = '" & Me.txtDescr.Text.Replace("'", "''") & "'"
                ElseIf Me.TipoTabella = "VARIANTI" Then
                    cQuery = "select * from nomi_proprieta_varianti where descr = '" & Me.txtDescr.Text.Replace("'", "''") & "'"
                End If

                ' When updating, the row being edited must not count as its own duplicate: editing
                ' id 7 named "Colore" adds "and idproprieta <> 7", so only another row named
                ' "Colore" blocks the save.
                If Not (Me.lAppendNome) Then
                    cQuery += " and idproprieta <> " & Me.nIdProprietaEdit.ToString
                End If

                Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(cQuery)
                ' EOF means no other row of the table has this description, so bRet is True when
                ' the name is free.
                bRet = oRs.EOF
                oRs.Close()

                If Not (bRet) Then
                    'TROVATO UN DUPLICATO..
                    ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Nome proprità duplicato.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                Else
                    ' A name cannot be saved without an information type selected in the combo.
                    bRet = (Not (Me.cmbTipoDato.SelectedItem Is Nothing))
                    If Not (bRet) Then
                        ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Indicare il tipo di informazione della proprietà.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    Else

                        cQuery = ""
                        If Me.lAppendNome Then

                            'lo inserisco
                            If Me.TipoTabella = "ARTICOLI" Then
                                cQuery = "insert into nomi_proprieta_articoli"
                            ElseIf Me.TipoTabella = "LISTINI" Then
                                cQuery = "insert into nomi_proprieta_listini"
                            ElseIf Me.TipoTabella = "VARIANTI" Then
                                cQuery = "insert into nomi_proprieta_varianti"
                            End If
                            ' No idproprieta is supplied in the insert; the form never learns the
                            ' new id, which is why the grid is reloaded after the save.
                            cQuery += " (descr, nome_colonna, idtipo_dato, intervallo, printable, flag_riproponi)"
                            cQuery += " values"
                            cQuery += " ("
                            cQuery += " '" & Me.txtDescr.Text.Replace("'", "''") & "',"
                            cQuery += " '" & Me.txtColonna.Text.Replace("'", "''") & "',"
                            ' The type id of the selected combo item is written as a plain number,
                            ' unquoted.
                            cQuery += " " & CType(CType(Me.cmbTipoDato.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id, Object).ToString & ","

                            ' Check boxes are stored as 1 or 0, the same values EditNomiModify
                            ' compares against.
                            cQuery &= " " & IIf(Me.chkIntervallo.Checked, "1", "0") & ","
                            cQuery &= " " & IIf(Me.chkPrintable.Checked, "1", "0") & ","
                            cQuery &= " " & IIf(Me.chkRiProponi.Checked, "1", "0")

                            cQuery += " )"
                            Me.oConnection.ExecuteNonQuery(cQuery, False)
                            ' Commit is sent as a separate statement after the write.
                            Me.oConnection.ExecuteNonQuery("commit", False)
                            bRet = True

                            If bRet Then
                                ' Whatever CreateViewProprieta builds is rebuilt after every
                                ' successful insert, and below after every update, so it follows
                                ' the current set of names.
                                Call ClassiArticolo.ClassiArticoli.clsProprietaBase.CreateViewProprieta(Me.oConnection)
                            End If
                        Else 'Update

                            If Me.TipoTabella = "ARTICOLI" Then
                                cQuery = "update nomi_proprieta_articoli"
                            ElseIf Me.TipoTabella = "LISTINI" Then
                                cQuery = "update nomi_proprieta_listini"
                            ElseIf Me.TipoTabella = "VARIANTI" Then
                                cQuery = "update nomi_proprieta_varianti"
                            End If
                            cQuery += " set "
                            cQuery += " descr = '" & Me.txtDescr.Text.Replace("'", "''") & "',"
                            cQuery += " nome_colonna = '" & Me.txtColonna.Text.Replace("'", "''") & "',"
                            cQuery += " idtipo_dato = " & CType(CType(Me.cmbTipoDato.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id, Object).ToString & ","
                            cQuery &= " intervallo = " & IIf(Me.chkIntervallo.Checked, "1", "0") & ","
                            cQuery &= " printable = " & IIf(Me.chkPrintable.Checked, "1", "0") & ","
                            cQuery &= " flag_riproponi = " & IIf(Me.chkRiProponi.Checked, "1", "0")
                            ' The update is keyed only by the id read from the selected row in
                            ' EditNomiModify.
                            cQuery += " where idproprieta = " & Me.nIdProprietaEdit.ToString
                            Me.oConnection.ExecuteNonQuery(cQuery, False)
                            Me.oConnection.ExecuteNonQuery("commit", False)
                            bRet = True

                            If bRet Then
                                If bRet Then
                                    Call ClassiArticolo.ClassiArticoli.clsProprietaBase.CreateViewProprieta(Me.oConnection)
                                End If
                            End If

                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            ' No message is shown for an exception here; the caller only sees False.
            bRet = False
        End Try

        Return bRet

    End Function

#End Region

#Region "VALORI"

    ''' <summary>
    ''' Rebuilds the empty values grid. IDVALORE and IDPROPRIETA stay hidden but identify the row
    ''' for btnValDEL and btnValSAV, and IDSTATO decides whether the delete button removes or
    ''' restores.
    ''' </summary>
    Private Sub InitGridValori()
        Dim dgcValore As DataGridViewTextBoxColumn

        Me.dgvValori.Rows.Clear()
        Me.dgvValori.Columns.Clear()

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "IDPROPRIETA"
        dgcValore.Visible = False
        Me.dgvValori.Columns.Add(dgcValore)

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "IDTIPO_DATO"
        dgcValore.Visible = False
        Me.dgvValori.Columns.Add(dgcValore)

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "INTERVALLO"
        dgcValore.Visible = False
        Me.dgvValori.Columns.Add(dgcValore)

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "FORMATO"
        dgcValore.Visible = False
        Me.dgvValori.Columns.Add(dgcValore)

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "VALORE"
        dgcValore.HeaderText = "Valore"
        dgcValore.Visible = True
        dgcValore.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.dgvValori.Columns.Add(dgcValore)

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "IDSTATO"
        dgcValore.Visible = False
        Me.dgvValori.Columns.Add(dgcValore)

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "DESC_STATO"
        dgcValore.HeaderText = "Stato"
        dgcValore.Visible = True
        dgcValore.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvValori.Columns.Add(dgcValore)

        dgcValore = New DataGridViewTextBoxColumn()
        dgcValore.DataPropertyName = "IDVALORE"
        dgcValore.Visible = False
        Me.dgvValori.Columns.Add(dgcValore)

    End Sub

    ''' <summary>
    ''' Same filling rule as AddRowGridNomi: cells follow the column order and are read by
    ''' DataPropertyName as text.
    ''' </summary>
    Private Sub AddRowGridValori(ByVal oRS As Priradex.Data.IRecordSet)
        Dim dgrRow As DataGridViewRow

        dgrRow = New DataGridViewRow()

        For Each dgcCol As DataGridViewColumn In Me.dgvValori.Columns
            Try
                Dim dgcCell As New DataGridViewTextBoxCell()
                dgcCell.Value = CType(oRS.Fields(dgcCol.DataPropertyName).Value, Object).ToString
                dgrRow.Cells.Add(dgcCell)
            Catch ex As Exception
                'ok no action
            End Try

        Next

        Me.dgvValori.Rows.Add(dgrRow)

    End Sub

    ''' <summary>
    ''' Loads the values of the name in nIdProprietaEdit with their state. For ARTICOLI and VARIANTI
    ''' the value source depends on the IDTIPO_DATO of the current names-grid row: 30 passes valore
    ''' through is_data, 32 through is_dataora, 40, 20, 22 and 21 through is_number, any other id
    ''' uses valore unchanged, and all of these skip null values. LISTINI always reads its value
    ''' table directly.
    ''' </summary>
    Private Sub LoadGridValori()
        Dim cQuery As String
        Dim oRS As Priradex.Data.IRecordSet

        Me.InitGridValori()

        Try

            cQuery = ""
            cQuery += " select "
            cQuery += " pv.idstato,"
            ' decode shows idstato 0 as 'ATTIVO' and any other state as 'ELIMINATO', the same rule
            ' EditValoriModify and btnValDEL apply to the hidden IDSTATO.
            cQuery += " decode(pv.idstato, 0, 'ATTIVO', 'ELIMINATO') as DESC_STATO,"
            cQuery += " np.idproprieta as IDPROPRIETA,"

            cQuery += " np.intervallo AS INTERVALLO,"
            cQuery += " td.idtipo_dato as IDTIPO_DATO,"

            cQuery += " td.formato AS FORMATO,"

            cQuery += " pv.valore AS VALORE,"
            cQuery += " pv.idvalore AS IDVALORE"
            cQuery += " from "


            If Me.TipoTabella = "ARTICOLI" Then

                Try
                    ' The type is read from the current names-grid row rather than from
                    ' nIdProprietaEdit, so both must refer to the same name; this holds when
                    ' called from EditNomiModify and after a value save or delete.
                    Select Case Long.Parse(Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("IDTIPO_DATO")).Value.ToString)
                        Case 30
                            cQuery += " (select idproprieta, is_data(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_articoli_valori where valore is not null)) pv, "
                        Case 32
                            cQuery += " (select idproprieta, is_dataora(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_articoli_valori where valore is not null)) pv, "
                        Case 40
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_articoli_valori where valore is not null)) pv, "
                        Case 20
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_articoli_valori where valore is not null)) pv, "
                        Case 22
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_articoli_valori where valore is not null)) pv, "
                        Case 21
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_articoli_valori where valore is not null)) pv, "
                        Case Else
                            cQuery += " (select idproprieta, valore, idstato, data_ins, data_agg, idvalore from proprieta_articoli_valori where valore is not null) pv, "
                    End Select
                Catch ex As Exception
                    ' When the type cannot be read, for example with no current names row, the
                    ' whole value table is used with no null filter.
                    cQuery += " proprieta_articoli_valori pv, "
                End Try

                cQuery += " nomi_proprieta_articoli np, "
            ElseIf Me.TipoTabella = "VARIANTI" Then

                Try
                    Select Case Long.Parse(Me.dgvNomi.CurrentRow.Cells(Me.GetColIndexNomi("IDTIPO_DATO")).Value.ToString)
                        Case 30
                            cQuery += " (select idproprieta, is_data(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_varianti_valori where valore is not null)) pv, "
                        Case 32
                            cQuery += " (select idproprieta, is_dataora(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_varianti_valori where valore is not null)) pv, "
                        Case 40
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_varianti_valori where valore is not null)) pv, "
                        Case 20
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_varianti_valori where valore is not null)) pv, "
                        Case 22
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_varianti_valori where valore is not null)) pv, "
                        Case 21
                            cQuery += " (select idproprieta, is_number(valore) as valore, idstato, data_ins, data_agg, idvalore from (select * from proprieta_varianti_valori where valore is not null)) pv, "
                        Case Else
                            cQuery += " (select idproprieta, valore, idstato, data_ins, data_agg, idvalore from proprieta_varianti_valori where valore is not null) pv, "
                    End Select
                Catch ex As Exception
                    cQuery += " proprieta_varianti_valori pv, "
                End Try

                cQuery += " nomi_proprieta_varianti np, "
            ElseIf Me.TipoTabella = "LISTINI" Then
                cQuery += " nomi_proprieta_listini np, "

                cQuery += " proprieta_listini_valori pv, "
            End If

            cQuery += " tipo_dato td "
            cQuery += " where"
            ' Both tables are pinned to the same id: editing id 7 gives "np.idproprieta = 7 and
            ' pv.idproprieta = 7".
            cQuery += " np.idproprieta = " & Me.nIdProprietaEdit.ToString
            cQuery += " and"
            cQuery += " pv.idproprieta = " & Me.nIdProprietaEdit.ToString
            cQuery += " and"
            cQuery += " np.idtipo_dato = td.idtipo_dato"
            cQuery += " and"
            cQuery += " pv.idproprieta = np.idproprieta"
            cQuery += " order by "
            ' Sorting is by the selected valore expression, so for the wrapped types the order
            ' follows the wrapped value.
            cQuery += " pv.valore"

            oRS = Me.oConnection.ExecuteQuery(cQuery)
            While Not (oRS.EOF)
                Call Me.AddRowGridValori(oRS)
                oRS.MoveNext()
            End While
            oRS.Close()


            ' After a reload no value is being edited: the selection is cleared and the editor is
            ' hidden and reset.
            Me.dgvValori.ClearSelection()

            Call Me.EditValoriReset()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same lookup as GetColIndexNomi over the values grid; -1 when no column has the given
    ''' DataPropertyName.
    ''' </summary>
    Private Function GetColIndexValori(ByVal PropertyName As String) As Integer
        Dim nRet As Integer = -1

        For Each dgvCol As DataGridViewColumn In Me.dgvValori.Columns
            If dgvCol.DataPropertyName = PropertyName Then
                nRet = dgvCol.Index
                Exit For
            End If
        Next

        Return nRet
    End Function
#End Region

    ''' <summary>
    ''' Selecting a value row always loads it for editing; the Nothing check covers the moments
    ''' during a rebuild when no row is current.
    ''' </summary>
    Private Sub dgvValori_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvValori.SelectionChanged
        If Not (Me.dgvValori.CurrentRow Is Nothing) Then
            Call Me.EditValoriModify()
        End If
    End Sub

#Region "ADD - EDIT - DEL"

    ''' <summary>
    ''' Leaves the value area idle: the panels and the add button follow chkRiProponi, the editor is
    ''' hidden with no property attached, and delete and save wait for a selection or an add.
    ''' </summary>
    Private Sub EditValoriReset()

        Me.lAppendValore = False
        Me.cOriginalValue = ""

        Me.pnlValori.Enabled = Me.chkRiProponi.Checked
        Me.pnlButtonsValori.Enabled = Me.chkRiProponi.Checked
        Me.UsrEditValoreProprieta.Visible = False
        Me.UsrEditValoreProprieta.Enabled = False
        Me.UsrEditValoreProprieta.Proprieta = Nothing
        Me.btnValADD.Enabled = Me.chkRiProponi.Checked
        Me.btnValDEL.Enabled = False
        Me.btnValSAV.Enabled = False
    End Sub

    ''' <summary>
    ''' Opens the editor for a new value of the current name; save then inserts, because
    ''' lAppendValore is True.
    ''' </summary>
    Private Sub EditValoriAppend()
        Me.lAppendValore = True
        Me.cOriginalValue = ""
        Me.UsrEditValoreProprieta.Visible = True
        Me.UsrEditValoreProprieta.Enabled = True

        Me.UsrEditValoreProprieta.EditindValuesInProprieta = True

        If Me.TipoTabella = "ARTICOLI" Then
            ' The editor gets a fresh property object for the current table family, e.g.
            ' "PROPRIETA_ARTICOLI" with a name object for "NOMI_PROPRIETA_ARTICOLI" and
            ' nIdProprietaEdit, so it edits values of that name.
            Me.UsrEditValoreProprieta.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", "", 0, New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", Me.nIdProprietaEdit, Me.oConnection))
        ElseIf Me.TipoTabella = "LISTINI" Then
            Me.UsrEditValoreProprieta.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_LISTINI", "", 0, New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_LISTINI", Me.nIdProprietaEdit, Me.oConnection))
        ElseIf Me.TipoTabella = "VARIANTI" Then
            Me.UsrEditValoreProprieta.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_VARIANTI", "", 0, New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_VARIANTI", Me.nIdProprietaEdit, Me.oConnection))
        End If

        Me.UsrEditValoreProprieta.ResetText()

        Me.btnValADD.Enabled = Me.chkRiProponi.Checked

        ' A value not yet saved has no row to delete, so only save is enabled.
        Me.btnValDEL.Enabled = False
        Me.btnValSAV.Enabled = True

    End Sub

    ''' <summary>
    ''' Loads the selected value row into the editor in update mode and sets the delete button to
    ''' match the row's state. It relies on the SelectionChanged handler having checked that a
    ''' current row exists.
    ''' </summary>
    Private Sub EditValoriModify()

        Me.lAppendValore = False
        Me.cOriginalValue = Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("VALORE")).Value.ToString
        Me.UsrEditValoreProprieta.Visible = True
        Me.UsrEditValoreProprieta.Enabled = True

        ' A new property object is built on every selection, in the same way as EditValoriAppend.
        If Me.TipoTabella = "ARTICOLI" Then
            Me.UsrEditValoreProprieta.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_ARTICOLI", "", 0, New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", Me.nIdProprietaEdit, Me.oConnection))
        ElseIf Me.TipoTabella = "LISTINI" Then
            Me.UsrEditValoreProprieta.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_LISTINI", "", 0, New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_LISTINI", Me.nIdProprietaEdit, Me.oConnection))
        ElseIf Me.TipoTabella = "VARIANTI" Then
            Me.UsrEditValoreProprieta.Proprieta = New ClassiArticolo.ClassiArticoli.clsProprietaBase("PROPRIETA_VARIANTI", "", 0, New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_VARIANTI", Me.nIdProprietaEdit, Me.oConnection))
        End If

        Me.UsrEditValoreProprieta.AssignValue(Me.cOriginalValue)

        Me.btnValADD.Enabled = Me.chkRiProponi.Checked
        Me.btnValDEL.Enabled = True
        Me.btnValSAV.Enabled = True

        ' IDSTATO 0 is the active state; any other value is treated as deleted.
        Dim bAttivo As Boolean = (Long.Parse(Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDSTATO")).Value.ToString) = 0)

        ' The same button removes an active value or restores a deleted one; btnValDEL_Click flips
        ' the state the same way.
        If bAttivo Then
            Me.btnValDEL.Text = "Elimina Valore"
            Me.btnValDEL.ImageIndex = 2
        Else
            Me.btnValDEL.Text = "Ripristina Valore"
            Me.btnValDEL.ImageIndex = 3
        End If

        Me.UsrEditValoreProprieta.Proprieta.Value = ""
    End Sub

#End Region

    ''' <summary>
    ''' The column name is derived from the description only for a new name; for an existing name
    ''' the stored column name is never recalculated.
    ''' </summary>
    Private Sub txtDescr_TextChanged(sender As Object, e As System.EventArgs) Handles txtDescr.TextChanged
        If Me.txtDescr.Enabled AndAlso Me.lAppendNome Then
            Me.txtColonna.Text = ClassiArticolo.ClassiArticoli.clsProprietaBase.CalcNomeColonna(Me.txtDescr.Text)
        End If
    End Sub

    Private Sub btnValADD_Click(sender As System.Object, e As System.EventArgs) Handles btnValADD.Click
        Call Me.EditValoriAppend()
    End Sub

    ''' <summary>
    ''' Flips the state of the selected value row instead of deleting it, stamps DATA_AGG and
    ''' reloads the grid. The row is found by the hidden IDPROPRIETA and IDVALORE cells.
    ''' </summary>
    Private Sub btnValDEL_Click(sender As System.Object, e As System.EventArgs) Handles btnValDEL.Click
        Dim cQuery As String

        If Not (Me.dgvValori.CurrentRow Is Nothing) Then
            cQuery = ""
            If Me.TipoTabella = "ARTICOLI" Then
                cQuery = "update PROPRIETA_ARTICOLI_VALORI"
            ElseIf Me.TipoTabella = "LISTINI" Then
                cQuery = "update PROPRIETA_LISTINI_VALORI"
            ElseIf Me.TipoTabella = "VARIANTI" Then
                cQuery = "update PROPRIETA_VARIANTI_VALORI"
            End If

            cQuery += " set"
            ' A row with IDSTATO 0 becomes 1 and then shows as ELIMINATO; a row with 1, or any
            ' other state, becomes 0 and shows as ATTIVO.
            If Long.Parse(Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDSTATO")).Value.ToString) = 0 Then
                cQuery += " IDSTATO = 1,"
            Else
                cQuery += " IDSTATO = 0,"
            End If

            cQuery += " DATA_AGG = sysdate"
            cQuery += " where "
            cQuery += " idproprieta = " & Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDPROPRIETA")).Value.ToString
            cQuery += " and "
            cQuery += " idvalore = " & Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDVALORE")).Value.ToString

            Me.oConnection.ExecuteNonQuery(cQuery, False)
            ' Commit is sent as its own statement before the grid is reloaded from the database.
            Me.oConnection.ExecuteNonQuery("COMMIT", False)

            Call Me.LoadGridValori()
        End If
    End Sub

    ''' <summary>
    ''' Saves the value in the editor: it must be non-empty and must not already exist for this
    ''' name, then it is inserted or updated and committed. Any exception is shown in a message box.
    ''' </summary>
    Private Sub btnValSAV_Click(sender As System.Object, e As System.EventArgs) Handles btnValSAV.Click
        Dim bOk As Boolean = True

        Try
            Dim cQuery As String = ""

            ' An empty editor is rejected before any query runs.
            bOk = (Not (Me.UsrEditValoreProprieta.IsEmpty))
            If Not (bOk) Then

                ClassiInterfaccia.BoxMsgBox.Message("Inserire un valore valido.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End If

            If (bOk) Then
                ' The duplicate check covers rows in either state, so a value marked ELIMINATO
                ' blocks adding it again; it has to be restored instead.
                If Me.lAppendValore Then
                    If Me.TipoTabella = "ARTICOLI" Then
                        cQuery = "select * from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA = " & Me.nIdProprietaEdit.ToString & " and  valore = '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "'"
                    ElseIf Me.TipoTabella = "LISTINI" Then
                        cQuery = "select * from PROPRIETA_LISTINI_VALORI where IDPROPRIETA = " & Me.nIdProprietaEdit.ToString & " and  valore = '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "'"
                    ElseIf Me.TipoTabella = "VARIANTI" Then
                        cQuery = "select * from PROPRIETA_VARIANTI_VALORI where IDPROPRIETA = " & Me.nIdProprietaEdit.ToString & " and  valore = '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "'"
                    End If
                Else
                    If Me.TipoTabella = "ARTICOLI" Then
                        ' When updating, the row being edited is excluded by its IDVALORE, so
                        ' saving an unchanged value does not count as a duplicate.
                        cQuery = "select * from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA = " & Me.nIdProprietaEdit.ToString & " and  valore = '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "' and  idvalore <> " & Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDVALORE")).Value.ToString
                    ElseIf Me.TipoTabella = "LISTINI" Then
                        cQuery = "select * from PROPRIETA_LISTINI_VALORI where IDPROPRIETA = " & Me.nIdProprietaEdit.ToString & " and  valore = '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "' and  idvalore <> " & Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDVALORE")).Value.ToString
                    ElseIf Me.TipoTabella = "VARIANTI" Then
                        cQuery = "select * from PROPRIETA_VARIANTI_VALORI where IDPROPRIETA = " & Me.nIdProprietaEdit.ToString & " and  valore = '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "' and  idvalore <> " & Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDVALORE")).Value.ToString
                    End If
                End If

                ' EOF means no matching value exists, so bOk stays True only for a new value text.
                bOk = (CType(Me.oConnection.ExecuteQuery(cQuery), Priradex.Data.IRecordSet).EOF)
                If Not (bOk) Then
                    ClassiInterfaccia.BoxMsgBox.Message("Valore duplicato.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                End If
            End If

            If (bOk) Then
                If Me.lAppendValore Then
                    If Me.TipoTabella = "ARTICOLI" Then
                        cQuery = "insert into PROPRIETA_ARTICOLI_VALORI"
                    ElseIf Me.TipoTabella = "LISTINI" Then
                        cQuery = "insert into PROPRIETA_LISTINI_VALORI"
                    ElseIf Me.TipoTabella = "VARIANTI" Then
                        cQuery = "insert into PROPRIETA_VARIANTI_VALORI"
                    End If
                    cQuery += " ("
                    cQuery += " IDPROPRIETA,"
                    cQuery += " IDVALORE,"
                    cQuery += " VALORE,"
                    cQuery += " IDSTATO,"
                    cQuery += " DATA_INS,"
                    cQuery += " DATA_AGG"
                    cQuery += " )"
                    cQuery += " values"
                    cQuery += " ("
                    cQuery += " " & Me.nIdProprietaEdit.ToString & ","
                    ' The new IDVALORE comes from the database sequence; the form does not read it
                    ' back, and the row appears after the reload.
                    cQuery += " SEQ_IDVALORE.NEXTVAL,"
                    cQuery += " '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "',"
                    ' New values start active, with insert and update dates both set to the
                    ' database time.
                    cQuery += " 0,"
                    cQuery += " sysdate,"
                    cQuery += " sysdate"
                    cQuery += " )"

                Else
                    If Me.TipoTabella = "ARTICOLI" Then
                        cQuery = "update PROPRIETA_ARTICOLI_VALORI set "
                    ElseIf Me.TipoTabella = "LISTINI" Then
                        cQuery = "update PROPRIETA_LISTINI_VALORI set "
                    ElseIf Me.TipoTabella = "VARIANTI" Then
                        cQuery = "update PROPRIETA_VARIANTI_VALORI set "
                    End If

                    cQuery += " valore = '" & CType(Me.UsrEditValoreProprieta.Proprieta.Value, Object).ToString.Replace("'", "''") & "',"
                    cQuery += " DATA_AGG = sysdate"
                    cQuery += " where "
                    cQuery += " IDPROPRIETA = " & Me.nIdProprietaEdit.ToString
                    cQuery += " and"
                    ' The update is keyed by the name id and by the IDVALORE of the selected row,
                    ' so the values grid selection must not change between loading and saving.
                    cQuery += " IDVALORE = " & Me.dgvValori.CurrentRow.Cells(Me.GetColIndexValori("IDVALORE")).Value.ToString
                End If

                Me.oConnection.ExecuteNonQuery(cQuery, False)
                Me.oConnection.ExecuteNonQuery("commit", False)
            End If

        Catch ex As Exception
            bOk = False
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try


        ' bOk is False after a failed check or an exception, so the editor then keeps its
        ' content and the grid is not reloaded.
        If bOk Then
            Call Me.EditValoriReset()
            Call Me.LoadGridValori()
        End If

    End Sub

End Class
