' Maintains the price-list types in tipo_listino through a grid and an edit panel, and copies
' prices from a parent type into a derived type after saving. LoadGrid rebuilds the grid and the
' parent combo, and InitGrid resets the panel to its idle state. Moving the grid selection sets
' IdTipoListinoSelected, which fills the panel from the current row. The Append property switches
' the panel to insert mode. btnSAVE_Click checks the input and asks for confirmation when open
' prices are affected. It then writes and commits the type row and runs the three derived-price
' statements in one transaction. btnCANC_Click marks a type as deleted only when no other type
' names it as parent and its idattr is not positive.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica.ClassiAnagrafiche
Imports Priradex.Data
Imports ClassiInterfaccia

Public Class frmEditTipoListino
    ''' <summary>
    ''' The single connection used for every query and statement on this form. It must be set before
    ''' LoadGrid runs.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Backing field for IdTipoListinoSelected. A value of -1 means no row is being edited, and 0
    ''' is a valid id.
    ''' </summary>
    Private nIdTipoListinoSelected As Long = 0
    ''' <summary>
    ''' Backing field for Append. True while the panel is collecting a new type, which makes
    ''' btnSAVE_Click insert instead of update.
    ''' </summary>
    Private lAppend As Boolean = False

    ''' <summary>
    ''' InitializeComponent has to run before LoadGrid, because LoadGrid clears and fills controls.
    ''' The connection is stored first, because the combo and grid queries run through it.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection)
        InitializeComponent()

        oConnection = Connection
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Resets the panel to its idle state, with no selection and only the New button enabled. It
    ''' then rebuilds the grid columns and refills the parent combo.
    ''' </summary>
    Private Sub InitGrid()
        ' Both setters hide the panel and clear the inputs, so no previous selection survives a
        ' reload.
        Append = False
        IdTipoListinoSelected = -1
        ResetEditButtons()
        ResetEditParams()
        ' Rows are cleared before columns, and the columns are then rebuilt in a fixed order.
        ' CreateGridRow adds cells in this column order and looks up each field by
        ' DataPropertyName, so each name must match an alias of LoadGrid's query.
        dgvTipoListino.Rows.Clear()
        dgvTipoListino.Columns.Clear()
        ' The hidden columns IDATTR, IDTIPO_LISTINO, TIPO and IDTIPO_PARENT hold the values that
        ' AssignEditParams and the selection handler read back through GetPropertyNameIndex.
        Dim oGridTextColumn As DataGridViewTextBoxColumn
        oGridTextColumn = New DataGridViewTextBoxColumn()
        oGridTextColumn.Visible = False
        oGridTextColumn.DataPropertyName = "IDATTR"
        oGridTextColumn.HeaderText = ""
        dgvTipoListino.Columns.Add(oGridTextColumn)
        oGridTextColumn = New DataGridViewTextBoxColumn()
        oGridTextColumn.Visible = False
        oGridTextColumn.DataPropertyName = "IDTIPO_LISTINO"
        oGridTextColumn.HeaderText = ""
        dgvTipoListino.Columns.Add(oGridTextColumn)
        oGridTextColumn = New DataGridViewTextBoxColumn()
        oGridTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oGridTextColumn.Visible = True
        oGridTextColumn.DataPropertyName = "DESCR"
        oGridTextColumn.HeaderText = "Descrizione"
        dgvTipoListino.Columns.Add(oGridTextColumn)
        oGridTextColumn = New DataGridViewTextBoxColumn()
        oGridTextColumn.Visible = False
        oGridTextColumn.DataPropertyName = "TIPO"
        oGridTextColumn.HeaderText = ""
        dgvTipoListino.Columns.Add(oGridTextColumn)
        oGridTextColumn = New DataGridViewTextBoxColumn()
        oGridTextColumn.Visible = False
        oGridTextColumn.DataPropertyName = "IDTIPO_PARENT"
        oGridTextColumn.HeaderText = ""
        dgvTipoListino.Columns.Add(oGridTextColumn)
        oGridTextColumn = New DataGridViewTextBoxColumn()
        oGridTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oGridTextColumn.Visible = True
        oGridTextColumn.DataPropertyName = "DESCR_PARENT"
        oGridTextColumn.HeaderText = "Tipo Listino Superiore"
        dgvTipoListino.Columns.Add(oGridTextColumn)
        oGridTextColumn = New DataGridViewTextBoxColumn()
        oGridTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oGridTextColumn.Visible = True
        oGridTextColumn.DataPropertyName = "PERC"
        oGridTextColumn.HeaderText = "Perc. (%)"
        dgvTipoListino.Columns.Add(oGridTextColumn)

        Try

            ' The combo lists a first item with id -1 and text "Nessuno", which means no parent.
            ' After it come all types in id order. This query has no idstato_riga filter, so types
            ' marked as deleted are listed too.
            cmbParent.Items.Clear()
            Dim cSQL As String = _
                "select -1 as idtipo_listino, 'Nessuno' as descr from dual" & _
                " union all" & _
                " select IDTIPO_LISTINO, DESCR from tipo_listino order by idtipo_listino"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            While Not oRs.EOF
                ' Each id read here is compared with -1 by the save logic and by the combo
                ' handler, so that the "Nessuno" item disables the percentage.
                cmbParent.Items.Add(New clsItemComboStandard(oRs.Fields("idtipo_listino").Value, oRs.Fields("descr").Value.ToString))
                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds one row for the grid by adding, for each column in order, a text cell holding the
    ''' recordset field named by the column's DataPropertyName. If a field lookup fails, that cell
    ''' is not added, and the row ends up with fewer cells than there are columns.
    ''' </summary>
    Private Sub CreateGridRow(ByVal oDataGridView As DataGridView, ByVal oRS As IRecordSet)
        Dim oDataGridViewRow As New DataGridViewRow
        Dim oDataGridViewTextBoxCell As DataGridViewTextBoxCell
        For Each oColumn As DataGridViewColumn In oDataGridView.Columns
            Try
                oDataGridViewTextBoxCell = New DataGridViewTextBoxCell
                oDataGridViewTextBoxCell.Value = oRS.Fields(oColumn.DataPropertyName).Value
                oDataGridViewRow.Cells.Add(oDataGridViewTextBoxCell)
            Catch ex As Exception

            End Try
        Next
        oDataGridView.Rows.Add(oDataGridViewRow)
    End Sub

    ''' <summary>
    ''' Reloads the grid with every type whose idstato_riga is 0, together with its parent's
    ''' description, after InitGrid has reset the panel and the combo.
    ''' </summary>
    Private Sub LoadGrid()
        InitGrid()
        Try
            Dim cSQL As String = ""
            cSQL &= " select"
            cSQL &= " tl.idattr,"
            cSQL &= " tl.idtipo_listino,"
            cSQL &= " tl.descr,"
            cSQL &= " tl.tipo,"
            cSQL &= " tl.perc,"
            ' decode maps a null parent, or a parent equal to the row's own id, to -1. For
            ' example, a type 5 with idtipo_parent 5 shows as having no parent.
            cSQL &= " decode(tl.idtipo_parent,null,-1,tl.idtipo_listino,-1,tl.idtipo_parent) as idtipo_parent,"
            ' When the outer join finds no parent, tlp.descr is null and the grid shows "Nessuno".
            cSQL &= " nvl(tlp.descr,'Nessuno') as descr_parent"
            cSQL &= " from"
            cSQL &= " tipo_listino tl, tipo_listino tlp"
            cSQL &= " where"
            cSQL &= " tl.idstato_riga = 0"
            cSQL &= " and"
            ' nvl keeps the rows that have no joined parent. A row whose parent exists but has an
            ' idstato_riga other than 0 fails this filter and is left out of the grid.
            cSQL &= " nvl(tlp.idstato_riga,0) = 0"
            cSQL &= " and"
            cSQL &= " decode(tl.idtipo_parent,null,-1,tl.idtipo_listino,-1,tl.idtipo_parent) = tlp.idtipo_listino(+)"
            cSQL &= " order by"
            ' Ids 0 and 1 sort first, in that order, and all other types follow by description.
            ' For example, ids 7, 1, 0 and 3 come out as 0, 1, then 3 and 7 ordered by descr.
            cSQL &= " decode(idtipo_listino,0,0,1,1,2), tl.descr"

            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            While Not oRs.EOF
                CreateGridRow(dgvTipoListino, oRs)
                oRs.MoveNext()
            End While

            oRs.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the index of the grid column whose DataPropertyName equals the given name, or -1
    ''' when no column has that name. Callers index Cells with the result, so the name must be one
    ''' of the names InitGrid defines.
    ''' </summary>
    Private Function GetPropertyNameIndex(ByVal PropertyName As String) As Integer
        GetPropertyNameIndex = -1
        For Each oDataGridViewColumn As DataGridViewColumn In dgvTipoListino.Columns
            If oDataGridViewColumn.DataPropertyName = PropertyName Then
                GetPropertyNameIndex = oDataGridViewColumn.Index
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Edit mode: the panel is shown and New, Delete and Save are all enabled.
    ''' </summary>
    Private Sub EnableEditButtons()
        pnlEdit.Visible = True
        btnNEW.Enabled = True
        btnCANC.Enabled = True
        btnSAVE.Enabled = True
    End Sub

    ''' <summary>
    ''' Insert mode: only Save is enabled, so a new row cannot be deleted or restarted until it is
    ''' saved or the selection changes.
    ''' </summary>
    Private Sub EnableAppendButtons()
        pnlEdit.Visible = True
        btnNEW.Enabled = False
        btnCANC.Enabled = False
        btnSAVE.Enabled = True
    End Sub

    ''' <summary>
    ''' Idle state: the panel is hidden and only New is enabled.
    ''' </summary>
    Private Sub ResetEditButtons()
        pnlEdit.Visible = False
        btnNEW.Enabled = True
        btnCANC.Enabled = False
        btnSAVE.Enabled = False
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting DialogResult closes the form when it was shown modally, and the caller receives
        ' Abort.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnNEW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEW.Click
        ' The Append setter clears the selection and the inputs and switches the buttons to insert
        ' mode.
        Append = True
    End Sub

    ''' <summary>
    ''' Deletes nothing while a new row is being entered. Otherwise it runs the two blocking checks
    ''' in order, and only if both pass does it set idstato_riga to 1, commit and reload.
    ''' </summary>
    Private Sub btnCANC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANC.Click
        If Not Append Then
            Dim lDelete As Boolean = True
            ' Any row naming the selected id as its parent blocks the delete. This includes rows
            ' already marked as deleted, because there is no idstato_riga filter.
            Dim cSQL As String = "select * from tipo_listino where idtipo_parent = " & IdTipoListinoSelected.ToString
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            lDelete = oRs.EOF
            oRs.Close()
            If Not lDelete Then
                BoxMsgBox.Message("Attenzione. Da questo tipo listino ne derivano altri.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
            If lDelete Then
                cSQL = "select idattr from tipo_listino where idtipo_listino = " & IdTipoListinoSelected.ToString
                oRs = oConnection.ExecuteQuery(cSQL)
                If Not oRs.EOF Then
                    If Not oRs.Fields("idattr").IsNull Then
                        ' A positive idattr blocks the delete. A null idattr, or an idattr of 0,
                        ' lets it proceed. This matches the "Non Eliminabile" label that
                        ' AssignEditParams shows.
                        If oRs.Fields("idattr").Value > 0 Then
                            lDelete = False
                            BoxMsgBox.Message("Questo tipo listino non può essere eliminato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
                oRs.Close()
            End If
            If lDelete Then
                ' The row is kept and only flagged. LoadGrid hides it because it filters on
                ' idstato_riga = 0.
                cSQL = "update tipo_listino set idstato_riga = 1 where idtipo_listino = " & IdTipoListinoSelected.ToString
                oConnection.ExecuteNonQuery(cSQL, False)
                oConnection.ExecuteNonQuery("commit", False)
                LoadGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the panel as a new or updated type. lAssignChilds carries the outcome of each step, so
    ''' any failed check or a No answer stops everything after it. The price counts gathered here
    ''' also decide whether derived prices are copied after the write.
    ''' </summary>
    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        Dim lAssignChilds As Boolean = True
        Dim cSQL As String = ""
        Dim oRs As IRecordSet = Nothing
        Dim nPerc As Decimal = 0
        Dim nIdTipoListinoParent As Long = -1
        Dim nNumModificati As Long = 0
        Dim nNumInseriti As Long = 0

        ' An empty description stops the save. Only trimmed text is tested, so a description of
        ' blanks is refused.
        lAssignChilds = txtDescr.Text.Trim <> ""
        If Not lAssignChilds Then
            BoxMsgBox.Message("Indicare la descrizione del tipo listino.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If lAssignChilds Then
            If Append Then
                ' Without an idstato_riga filter, a description still used by a type marked as
                ' deleted also counts as a duplicate.
                cSQL = "select * from tipo_listino where descr = '" & txtDescr.Text.Replace("'", "''") & "'"
            Else
                ' When editing, the current grid row's own id is excluded, so keeping the same
                ' description is allowed.
                cSQL = "select * from tipo_listino where descr = '" & txtDescr.Text.Replace("'", "''") & "' and idtipo_listino <> " & dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("IDTIPO_LISTINO")).Value.ToString
            End If
            oRs = oConnection.ExecuteQuery(cSQL)
            lAssignChilds = oRs.EOF
            oRs.Close()
            If Not lAssignChilds Then
                BoxMsgBox.Message("Descrizione Tipo Listino duplicata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If
        If lAssignChilds Then
            If Not cmbParent.SelectedItem Is Nothing Then
                Dim oItem As clsItemComboStandard = cmbParent.SelectedItem
                ' Price counts and the confirmation apply only when a real parent is chosen. With
                ' "Nessuno" both counts stay 0 and no derived prices are copied later.
                If oItem.Id <> -1 Then
                    If Not Append Then
                        ' nvl turns a missing parent into -1 and a missing percentage into 0, so
                        ' that a stored row with nulls compares as "no parent, 0%".
                        cSQL = "select nvl(idtipo_parent, -1) as idtipo_parent, nvl(perc, 0) as perc from tipo_listino where idtipo_listino = " & IdTipoListinoSelected.ToString
                        oRs = oConnection.ExecuteQuery(cSQL)
                        If Not oRs.EOF Then
                            nPerc = Decimal.Parse(oRs.Fields("perc").Value.ToString)
                            nIdTipoListinoParent = Convert.ToInt64(Decimal.Parse(oRs.Fields("idtipo_parent").Value.ToString))
                        End If
                        oRs.Close()
                        ' Counting only happens when the parent or the percentage differs from
                        ' what is stored. Re-saving with the same values leaves both counts at 0.
                        If (nPerc <> numPerc.Value) OrElse (nIdTipoListinoParent <> oItem.Id) Then
                            cSQL = " select"
                            ' The two branches of the union produce one row each, and the sums
                            ' with decode fold them into a single row. "modifica" counts the open
                            ' prices of this type and "inserimento" counts the open prices of the
                            ' chosen parent.
                            cSQL &= " nvl(sum(decode(modo,'A',numero,0)),0) as modifica,"
                            cSQL &= " nvl(sum(decode(modo,'B',numero,0)),0) as inserimento"
                            cSQL &= " from ("
                            cSQL &= " select "
                            cSQL &= " 'A' as modo,"
                            cSQL &= " count(*) as numero"
                            cSQL &= " from"
                            cSQL &= " listini_articoli la, listino l"
                            cSQL &= " where"
                            cSQL &= " la.idtipo_listino = " & IdTipoListinoSelected.ToString
                            cSQL &= " and"
                            cSQL &= " l.idlistino = la.idlistino"
                            cSQL &= " and"
                            cSQL &= " l.idstato = 0"
                            cSQL &= " and"
                            ' An open price has idstato 0 and an end (fine_idprezzo) that is null
                            ' or not yet past.
                            cSQL &= " (l.fine_idprezzo is null or l.fine_idprezzo >= sysdate)"
                            cSQL &= " union all"
                            cSQL &= " select "
                            cSQL &= " 'B' as modo,"
                            cSQL &= " count(*) as numero"
                            cSQL &= " from"
                            cSQL &= " listini_articoli la, listino l"
                            cSQL &= " where"
                            cSQL &= " la.idtipo_listino = " & oItem.Id.ToString
                            cSQL &= " and"
                            cSQL &= " l.idlistino = la.idlistino"
                            cSQL &= " and"
                            cSQL &= " l.idstato = 0"
                            cSQL &= " and"
                            cSQL &= " (l.fine_idprezzo is null or l.fine_idprezzo >= sysdate)"
                            cSQL &= " )"
                            oRs = oConnection.ExecuteQuery(cSQL)
                            If Not oRs.EOF Then
                                nNumModificati = oRs.Fields("modifica").Value
                                nNumInseriti = oRs.Fields("inserimento").Value
                            End If
                            oRs.Close()

                            If nNumModificati > 0 OrElse nNumInseriti > 0 Then
                                ' For example, with 3 open prices on this type and 5 on the new
                                ' parent, the message lists "Verranno Chiusi 3 prezzi" and
                                ' "Verranno Inseriti 5 prezzi". Answering No sets lAssignChilds to
                                ' False, and nothing is written.
                                lAssignChilds = BoxMsgBox.Message("Attenzione !!!" & vbCrLf & _
                                                    IIf(nNumModificati > 0, "Verranno Chiusi " & nNumModificati.ToString & " prezzi" & vbCrLf, "") & _
                                                    IIf(nNumInseriti > 0, "Verranno Inseriti " & nNumInseriti.ToString & " prezzi." & vbCrLf, "") & _
                                                    "Confermare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                            End If
                        End If
                    Else
                        ' For a new type only the parent's open prices matter, because the new
                        ' type has no prices yet.
                        cSQL = " select"
                        cSQL &= " count(*) as numero"
                        cSQL &= " from"
                        cSQL &= " listini_articoli la, listino l"
                        cSQL &= " where"
                        cSQL &= " la.idtipo_listino = " & oItem.Id.ToString
                        cSQL &= " and"
                        cSQL &= " l.idlistino = la.idlistino"
                        cSQL &= " and"
                        cSQL &= " l.idstato = 0"
                        cSQL &= " and"
                        cSQL &= " (l.fine_idprezzo is null or l.fine_idprezzo >= sysdate)"
                        oRs = oConnection.ExecuteQuery(cSQL)
                        If Not oRs.EOF Then
                            nNumInseriti = oRs.Fields("numero").Value
                        End If
                        oRs.Close()

                        If nNumInseriti > 0 Then
                            lAssignChilds = BoxMsgBox.Message("Attenzione !!!" & vbCrLf & _
                                                "Verranno Inseriti " & nNumInseriti.ToString & " prezzi." & vbCrLf & _
                                                "Confermare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    End If
                End If
            End If

        End If

        If lAssignChilds Then
            If Append Then
                ' The new row takes its id from seq_tipo_listino and starts with idstato_riga 0
                ' and idattr 0, so it is shown in the grid and can be deleted.
                cSQL = "insert into tipo_listino (idtipo_listino, data_ins, data_agg, idstato_riga, idattr, descr, tipo, idtipo_parent, perc) values ("
                cSQL &= " seq_tipo_listino.nextval, sysdate, sysdate, 0, 0, "
                cSQL &= "'" & txtDescr.Text.Trim.Replace("'", "''") & "',"
                ' The tipo column is 0 for sales (radioVENDITA) and 1 otherwise. AssignEditParams
                ' reads it back the same way.
                cSQL &= IIf(radioVENDITA.Checked, "0", "1") & ","
                ' With no parent the row stores idtipo_parent -1 and perc 0, whatever numPerc
                ' shows.
                cSQL &= IIf((cmbParent.SelectedItem Is Nothing OrElse CType(cmbParent.SelectedItem, clsItemComboStandard).Id = -1), "-1", CType(cmbParent.SelectedItem, clsItemComboStandard).Id.ToString) & ","
                ' The percentage is written into the SQL with a dot as the decimal mark. For
                ' example, 12,5 in a comma-decimal culture becomes 12.5.
                cSQL &= IIf((cmbParent.SelectedItem Is Nothing OrElse CType(cmbParent.SelectedItem, clsItemComboStandard).Id = -1), "0", numPerc.Value.ToString.Replace(",", ".")) & ")"
            Else
                cSQL = "update tipo_listino set "
                cSQL &= " data_agg = sysdate,"
                cSQL &= " descr = '" & txtDescr.Text.Trim.Replace("'", "''") & "',"
                cSQL &= " tipo = " & IIf(radioVENDITA.Checked, "0", "1") & ","
                cSQL &= " idtipo_parent = " & IIf((cmbParent.SelectedItem Is Nothing OrElse CType(cmbParent.SelectedItem, clsItemComboStandard).Id = -1), "-1", CType(cmbParent.SelectedItem, clsItemComboStandard).Id.ToString) & ","
                cSQL &= " perc = " & IIf((cmbParent.SelectedItem Is Nothing OrElse CType(cmbParent.SelectedItem, clsItemComboStandard).Id = -1), "0", numPerc.Value.ToString.Replace(",", "."))
                cSQL &= " where idtipo_listino = " & IdTipoListinoSelected.ToString
            End If
            ' The following steps read back the saved row by the value this call returns. The
            ' commit after it makes the type row permanent before any price work starts.
            Dim nIdTipoListino As Long = oConnection.ExecuteNonQuery(cSQL, "IDTIPO_LISTINO", False)
            oConnection.ExecuteNonQuery("commit", False)

            '-------------------------------------------------------------------------------------------------------------------------------
            'inizio abbinamento prezzi dei tipi listino derivati
            nIdTipoListinoParent = -1
            ' The parent is read from the stored row rather than from the combo, so the
            ' propagation follows what was actually saved.
            cSQL = "select nvl(idtipo_parent, -1) as idtipo_parent, nvl(perc, 0) as perc from tipo_listino where idtipo_listino = " & nIdTipoListino.ToString
            oRs = oConnection.ExecuteQuery(cSQL)
            If Not oRs.EOF Then
                If oRs.Fields("idtipo_parent").Value <> -1 Then
                    nIdTipoListinoParent = oRs.Fields("idtipo_parent").Value
                End If
            End If

            If nIdTipoListinoParent <> -1 Then
                ' This block runs when the confirmation counted open prices to close on this
                ' type or to insert from the parent. Both counts stay 0 when the parent and
                ' percentage are unchanged.
                If nNumModificati > 0 OrElse nNumInseriti > 0 Then

                    'acquisizione transazione
                    Me.oConnection.BeginTransaction()
                    Try
                        cSQL = Me.GetQueryChiudiIdprezzoTipoListinoDerivato(nIdTipoListino, nIdTipoListinoParent)
                        Try
                            ' Logging errors are swallowed so that they cannot stop the price
                            ' statements.
                            clsListino.LogCambioListino(Me.oConnection, "frmEditTipoListino.btnSAVE (Me.GetQueryChiudiIdprezzoTipoListinoDerivato) cSQ = " & cSQL, Nothing)
                        Catch ex As Exception
                        End Try
                        oConnection.ExecuteNonQuery(cSQL, False)

                        cSQL = Me.GetQueryCreateIdListiniTipoListinoDerivato(nIdTipoListino)
                        Try
                            clsListino.LogCambioListino(Me.oConnection, "frmEditTipoListino.btnSAVE (Me.GetQueryCreateIdListiniTipoListinoDerivato) cSQ = " & cSQL, Nothing)
                        Catch ex As Exception
                        End Try
                        oConnection.ExecuteNonQuery(cSQL, False)

                        cSQL = Me.GetQueryCreateIdprezzoTipoListinoDerivato(nIdTipoListino)
                        Try
                            clsListino.LogCambioListino(Me.oConnection, "frmEditTipoListino.btnSAVE (Me.GetQueryCreateIdprezzoTipoListinoDerivato) cSQ = " & cSQL, Nothing)
                        Catch ex As Exception
                        End Try
                        oConnection.ExecuteNonQuery(cSQL, False)

                        Me.oConnection.EndTransaction()

                    Catch ex As Exception
                        ' Only the price changes are undone. The type row was already committed,
                        ' so it stays saved.
                        Me.oConnection.RollBack()
                    End Try
                End If
            End If
            'fine abbinamento prezzi dei tipi listino derivati
            '-------------------------------------------------------------------------------------------------------------------------------

        End If
        ' After a successful save the panel goes back to its idle state and the grid is reloaded.
        If lAssignChilds Then
            Append = False
            IdTipoListinoSelected = -1
            LoadGrid()
        End If
    End Sub

    ''' <summary>
    ''' Builds an update that sets idstato to 1 on price rows. It selects the listini_articoli rows
    ''' whose key (articolo, anagrafica, variante, valuta) has a price with idstato 0 and an end
    ''' that is null or not later than now under the child type, and no such price under the parent
    ''' type.
    ''' </summary>
    Private Function GetQueryChiudiIdprezzoTipoListinoDerivato(ByVal IdTipoListinoChild As Long, ByVal IdTipoListinoParent As Long) As String
        ' The MINUS leaves only the keys present on the child but absent from the parent. The
        ' outer match uses only these four key columns, so listini_articoli rows of any type with
        ' a matching key are included.
        Dim strRet As String = " update listino " & _
                    " set idstato = 1" & _
                    " where" & _
                    " idlistino in " & _
                    " (" & _
                    " select" & _
                    " la.idlistino" & _
                    " from" & _
                    " listini_articoli la," & _
                    " (" & _
                    " select " & _
                    " la.idarticolo, " & _
                    " la.idanagrafica, " & _
                    " la.idvariante, " & _
                    " la.idvaluta " & _
                    " from " & _
                    " listini_articoli la, listino l" & _
                    " where " & _
                    " la.idtipo_listino = #IDTIPO_LISTINO_FIGLIO#" & _
                    " and" & _
                    " l.idstato = 0" & _
                    " and" & _
                    " (l.fine_idprezzo is null or l.fine_idprezzo <= sysdate)" & _
                    " and" & _
                    " l.idlistino = la.idlistino" & _
                    " group by" & _
                    " la.idarticolo, " & _
                    " la.idanagrafica, " & _
                    " la.idtipo_listino, " & _
                    " la.idvariante, " & _
                    " la.idvaluta" & _
                    " minus" & _
                    " select " & _
                    " la.idarticolo, " & _
                    " la.idanagrafica, " & _
                    " la.idvariante, " & _
                    " la.idvaluta " & _
                    " from " & _
                    " listini_articoli la, listino l" & _
                    " where " & _
                    " la.idtipo_listino = #IDTIPO_LISTINO_PADRE#" & _
                    " and" & _
                    " l.idstato = 0" & _
                    " and" & _
                    " (l.fine_idprezzo is null or l.fine_idprezzo <= sysdate)" & _
                    " and" & _
                    " l.idlistino = la.idlistino" & _
                    " group by" & _
                    " la.idarticolo, " & _
                    " la.idanagrafica, " & _
                    " la.idtipo_listino, " & _
                    " la.idvariante, " & _
                    " la.idvaluta " & _
                    " ) x" & _
                    " where" & _
                    " la.idarticolo = x.idarticolo" & _
                    " and " & _
                    " la.idanagrafica = x.idanagrafica" & _
                    " and" & _
                    " la.idvariante = x.idvariante" & _
                    " and" & _
                    " la.idvaluta = x.idvaluta" & _
                    " )"

        ' The two placeholders are distinct, so the order of the Replace calls does not affect the
        ' result.
        Return strRet.Replace("#IDTIPO_LISTINO_PADRE#", IdTipoListinoParent.ToString).Replace("#IDTIPO_LISTINO_FIGLIO#", IdTipoListinoChild.ToString)

    End Function

    ''' <summary>
    ''' Builds an insert that gives the child type one listini_articoli row for each key that the
    ''' parent has and the child lacks, limited to keys where the parent has at least one open
    ''' price. For example, if the parent has keys K1 and K2 with open prices and the child has K1,
    ''' only K2 is added for the child.
    ''' </summary>
    Private Function GetQueryCreateIdListiniTipoListinoDerivato(ByVal IdTipoListinoChild As Long) As String
        ' The insert has no column list, so the selected order must match the table: idarticolo,
        ' idanagrafica, idtipo_listino, idvariante, idvaluta, idlistino. Each new row gets a fresh
        ' idlistino from seq_idlistino.
        Dim strRet As String = " insert into listini_articoli" & _
                    " select" & _
                    " idarticolo," & _
                    " idanagrafica," & _
                    " idtipo_listino," & _
                    " idvariante," & _
                    " idvaluta," & _
                    " seq_idlistino.nextval as idlistino" & _
                    " from" & _
                    " (" & _
                    " select " & _
                    " lanew.idarticolo," & _
                    " lanew.idanagrafica," & _
                    " lanew.idtipo_listino," & _
                    " lanew.idvariante," & _
                    " lanew.idvaluta" & _
                    " from" & _
                    " listino l," & _
                    " (" & _
                    " select" & _
                    " la.idarticolo," & _
                    " la.idanagrafica," & _
                    " tl.idtipo_listino," & _
                    " la.idvariante," & _
                    " la.idvaluta" & _
                    " from" & _
                    " listini_articoli la," & _
                    " (select idtipo_listino, idtipo_parent from tipo_listino where idtipo_listino = #IDTIPO_LISTINO_FIGLIO#) tl" & _
                    " where" & _
                    " la.idtipo_listino = tl.idtipo_parent" & _
                    " minus" & _
                    " select" & _
                    " la.idarticolo," & _
                    " la.idanagrafica," & _
                    " la.idtipo_listino," & _
                    " la.idvariante," & _
                    " la.idvaluta" & _
                    " from" & _
                    " listini_articoli la" & _
                    " where" & _
                    " la.idtipo_listino = #IDTIPO_LISTINO_FIGLIO#" & _
                    " ) lanew, " & _
                    " listini_articoli la, " & _
                    " (select idtipo_listino, idtipo_parent from tipo_listino where idtipo_listino = #IDTIPO_LISTINO_FIGLIO#) tl" & _
                    " where" & _
                    " l.idstato = 0" & _
                    " and" & _
                    " (l.fine_idprezzo is null or l.fine_idprezzo >= sysdate)" & _
                    " and" & _
                    " lanew.idarticolo = la.idarticolo" & _
                    " and" & _
                    " lanew.idanagrafica = la.idanagrafica" & _
                    " and" & _
                    " la.idtipo_listino = tl.idtipo_parent" & _
                    " and" & _
                    " lanew.idvariante = la.idvariante" & _
                    " and" & _
                    " lanew.idvaluta = la.idvaluta" & _
                    " and" & _
                    " l.idlistino = la.idlistino" & _
                    " group by" & _
                    " lanew.idarticolo," & _
                    " lanew.idanagrafica," & _
                    " lanew.idtipo_listino," & _
                    " lanew.idvariante," & _
                    " lanew.idvaluta" & _
                    " )"

        Return strRet.Replace("#IDTIPO_LISTINO_FIGLIO#", IdTipoListinoChild.ToString)

    End Function

    ''' <summary>
    ''' Builds an insert that copies each open price of the parent onto the matching
    ''' listini_articoli row of the child. The amount is recalculated with the child's percentage,
    ''' and the taxable amount and tax value are recomputed from it with the rate and rounding of
    ''' the price's iva.
    ''' </summary>
    Private Function GetQueryCreateIdprezzoTipoListinoDerivato(ByVal IdTipoListinoChild As Long) As String
        ' The column order must match the listino table, because the insert has no column list.
        ' idprezzo comes from SEQ_IDPREZZO outside the inner select, so the MINUS compares rows
        ' without it.
        Dim strRet As String = " insert into listino" & _
                    " select" & _
                    " idstato," & _
                    " idlistino," & _
                    " SEQ_IDPREZZO.NEXTVAL as idprezzo," & _
                    " imponibile," & _
                    " idiva," & _
                    " qta_min," & _
                    " qta_max," & _
                    " inizio_idprezzo," & _
                    " fine_idprezzo," & _
                    " data_ins," & _
                    " data_agg," & _
                    " prezzo_variabile," & _
                    " qta_uni," & _
                    " importo," & _
                    " val_iva," & _
                    " arrotondamento" & _
                    " from" & _
                    " (" & _
                    " select" & _
                    " l.idstato," & _
                    " lanew.idlistino," & _
                    " f_calc_imponibile(f_calc_importo_scontato(l.importo, tl.perc, l.arrotondamento), i.perc, i.arrotondamento) as imponibile," & _
                    " l.idiva," & _
                    " l.qta_min," & _
                    " l.qta_max," & _
                    " l.inizio_idprezzo," & _
                    " l.fine_idprezzo," & _
                    " l.data_ins," & _
                    " l.data_agg," & _
                    " l.prezzo_variabile," & _
                    " l.qta_uni," & _
                    " f_calc_importo_scontato(l.importo, tl.perc, l.arrotondamento) as importo," & _
                    " f_calc_val_iva(f_calc_importo_scontato(l.importo, tl.perc, l.arrotondamento), i.perc, i.arrotondamento) as val_iva," & _
                    " l.arrotondamento" & _
                    " from" & _
                    " tipo_listino tl, listino l, iva i," & _
                    " (" & _
                    " select" & _
                    " la.idarticolo," & _
                    " la.idanagrafica," & _
                    " tl.idtipo_listino," & _
                    " la.idvariante," & _
                    " la.idvaluta," & _
                    " la.idlistino" & _
                    " from" & _
                    " listini_articoli la," & _
                    " (select idtipo_listino, idtipo_parent from tipo_listino where idtipo_listino = #IDTIPO_LISTINO_FIGLIO#) tl" & _
                    " where" & _
                    " la.idtipo_listino = tl.idtipo_parent" & _
                    " ) laold," & _
                    " (" & _
                    " select" & _
                    " la.idarticolo," & _
                    " la.idanagrafica," & _
                    " la.idtipo_listino," & _
                    " la.idvariante," & _
                    " la.idvaluta," & _
                    " la.idlistino" & _
                    " from" & _
                    " listini_articoli la" & _
                    " where" & _
                    " la.idtipo_listino = #IDTIPO_LISTINO_FIGLIO#" & _
                    " ) lanew" & _
                    " where" & _
                    " l.idstato = 0" & _
                    " and" & _
                    " (l.fine_idprezzo is null or l.fine_idprezzo >= sysdate)" & _
                    " and" & _
                    " lanew.idtipo_listino = tl.idtipo_listino" & _
                    " and" & _
                    " lanew.idarticolo = laold.idarticolo" & _
                    " and" & _
                    " lanew.idanagrafica = laold.idanagrafica" & _
                    " and" & _
                    " lanew.idtipo_listino = laold.idtipo_listino" & _
                    " and" & _
                    " lanew.idvariante = laold.idvariante" & _
                    " and" & _
                    " lanew.idvaluta = laold.idvaluta" & _
                    " and" & _
                    " l.idlistino = laold.idlistino" & _
                    " and" & _
                    " l.idiva = i.idiva" & _
                    " minus" & _
                    " select" & _
                    " l.idstato, " & _
                    " l.idlistino," & _
                    " l.imponibile," & _
                    " l.idiva," & _
                    " l.qta_min," & _
                    " l.qta_max," & _
                    " l.inizio_idprezzo," & _
                    " l.fine_idprezzo," & _
                    " l.data_ins," & _
                    " l.data_agg," & _
                    " l.prezzo_variabile," & _
                    " l.qta_uni," & _
                    " l.importo," & _
                    " l.val_iva," & _
                    " l.arrotondamento" & _
                    " from" & _
                    " listini_articoli la, listino l" & _
                    " where" & _
                    " la.idtipo_listino = #IDTIPO_LISTINO_FIGLIO#" & _
                    " and" & _
                    " l.idstato = 0" & _
                    " and" & _
                    " (l.fine_idprezzo is null or l.fine_idprezzo >= sysdate)" & _
                    " and" & _
                    " l.idlistino = la.idlistino" & _
                    " )"

        Return strRet.Replace("#IDTIPO_LISTINO_FIGLIO#", IdTipoListinoChild.ToString)

    End Function

    ''' <summary>
    ''' Runs the same description checks as the start of btnSAVE_Click, showing the same messages.
    ''' It returns the result of the last check that completed.
    ''' </summary>
    Private Function ControlliSalvataggio() As Boolean
        ControlliSalvataggio = True
        Dim cSQL As String = ""
        Try
            ControlliSalvataggio = txtDescr.Text.Trim <> ""
            If Not ControlliSalvataggio Then
                BoxMsgBox.Message("Indicare la descrizione del tipo listino.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
            If ControlliSalvataggio Then
                If Append Then
                    cSQL = "select * from tipo_listino where descr = '" & txtDescr.Text.Replace("'", "''") & "'"
                Else
                    cSQL = "select * from tipo_listino where descr = '" & txtDescr.Text.Replace("'", "''") & "' and idtipo_listino <> " & dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("IDTIPO_LISTINO")).Value.ToString
                End If
                Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
                ControlliSalvataggio = oRs.EOF
                oRs.Close()
                If Not ControlliSalvataggio Then
                    BoxMsgBox.Message("Descrizione Tipo Listino duplicata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns only the outcome of ControlliSalvataggio and writes nothing.
    ''' </summary>
    Private Function SaveTipoListino() As Boolean
        SaveTipoListino = ControlliSalvataggio()
    End Function

    Private Function GetSqlCountModifiche(ByVal IdListinoFiglio As Long, ByVal IdListinoPadre As Long) As String
        Dim strRet As String = ""
        Return strRet.Replace("#IDTIPO_LISTINO_FIGLIO#", IdTipoListinoSelected.ToString)
    End Function

    ''' <summary>
    ''' Setting a value of 0 or more puts the panel in edit mode and loads it from the current grid
    ''' row. A negative value hides the panel and clears the inputs.
    ''' </summary>
    Private Property IdTipoListinoSelected() As Long
        Get
            Return nIdTipoListinoSelected
        End Get
        Set(ByVal value As Long)
            nIdTipoListinoSelected = value
            If nIdTipoListinoSelected >= 0 Then
                EnableEditButtons()
                AssignEditParams()
            Else
                ResetEditButtons()
                ResetEditParams()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fills the panel from the current grid row's cells, first clearing it so that fields left
    ''' unmatched, such as an unknown parent, stay empty.
    ''' </summary>
    Private Sub AssignEditParams()
        ResetEditParams()
        If Not dgvTipoListino.CurrentRow Is Nothing Then
            If dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("IDATTR")).Value.ToString <> "0" Then
                lblMessage.Text = "Non Eliminabile"
            Else
                lblMessage.Text = ""
            End If
            txtDescr.Text = dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("DESCR")).Value.ToString
            If dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("TIPO")).Value.ToString.Trim = "0" Then
                radioVENDITA.Checked = True
            Else
                radioACQUISTO.Checked = True
            End If
            ' The hidden IDTIPO_PARENT value is the value decoded by LoadGrid, so a type with no
            ' parent selects the "Nessuno" item (id -1).
            Dim nIdTipoListino As Long = dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("IDTIPO_PARENT")).Value.ToString
            For Each item As clsItemComboStandard In cmbParent.Items
                If item.Id = nIdTipoListino Then
                    ' Changing the combo fires cmbParent_SelectedIndexChanged, which sets numPerc
                    ' to 0 and disables it for "Nessuno". The percentage is therefore loaded
                    ' afterwards.
                    cmbParent.SelectedItem = item
                    Exit For
                End If
            Next
            numPerc.Value = Decimal.Parse(dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("PERC")).Value.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Clears the description, the parent and the percentage. The radio buttons keep their state.
    ''' </summary>
    Private Sub ResetEditParams()
        txtDescr.Text = ""
        ' When this changes the selection, the combo handler disables numPerc.
        cmbParent.SelectedItem = Nothing
        numPerc.Value = 0
    End Sub

    ''' <summary>
    ''' Setting True clears the selection and the inputs and then enables only Save.
    ''' EnableAppendButtons runs last, because clearing the selection would otherwise leave the
    ''' buttons in the idle state.
    ''' </summary>
    Private Property Append() As Boolean
        Get
            Return lAppend
        End Get
        Set(ByVal value As Boolean)
            lAppend = value
            If lAppend Then
                IdTipoListinoSelected = -1
                ResetEditParams()
                EnableAppendButtons()
            Else
                ResetEditButtons()
                ResetEditParams()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The id comes from the hidden IDTIPO_LISTINO cell of the current row. Assigning it runs the
    ''' IdTipoListinoSelected setter, which loads the panel.
    ''' </summary>
    Private Sub dgvTipoListino_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvTipoListino.SelectionChanged
        If Not dgvTipoListino.CurrentRow Is Nothing Then
            IdTipoListinoSelected = dgvTipoListino.CurrentRow.Cells(GetPropertyNameIndex("IDTIPO_LISTINO")).Value
        End If
    End Sub

    ''' <summary>
    ''' The percentage applies only under a parent. With none, or with "Nessuno", it is set to 0 and
    ''' locked, which matches the save rule that stores perc 0 without a parent.
    ''' </summary>
    Private Sub cmbParent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbParent.SelectedIndexChanged
        If cmbParent.SelectedItem Is Nothing OrElse CType(cmbParent.SelectedItem, clsItemComboStandard).Id = -1 Then
            numPerc.Value = 0
            numPerc.Enabled = False
        Else
            numPerc.Enabled = True
        End If
    End Sub
End Class
