' Maintains the discount-code rows of the CODICI_SCONTO table through a grid and a set of edit
' controls. The constructor stores the connection and calls LoadSconti, which builds the grid
' columns and fills one row per record. Selecting a row copies its values into the edit controls,
' while Add clears them and sets lApp so that Save inserts a new row instead of updating the
' selected one. After a successful save the form locks the controls, rebuilds a view through the
' same connection and reloads the grid. The code is tied together by the lApp flag, the selected
' grid row and the column names, which double as table field names.
Imports Priradex.Data
Public Class frmEditCodiciScontiArticoli
    ''' <summary>
    ''' Shared by LoadSconti and btnSave_Click, and passed to the view rebuild after each save.
    ''' </summary>
    Dim oCon As Priradex.Data.IConnection
    Sub New(ByVal oCon As Priradex.Data.IConnection)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.oCon = oCon
        ' Runs after oCon is assigned, because LoadSconti queries through it.
        LoadSconti()
    End Sub

    ''' <summary>
    ''' Clears and rebuilds both columns and rows on every call, so it can run again after each save
    ''' without duplicating columns.
    ''' </summary>
    Private Sub LoadSconti()
        dgvTabSconti.Rows.Clear()
        dgvTabSconti.Columns.Clear()
        Dim oColumn As DataGridViewTextBoxColumn
        oColumn = New DataGridViewTextBoxColumn
        ' Hidden, but btnSave_Click reads it from the selected row to fill the UPDATE's WHERE key.
        oColumn.Name = "IDSCONTO"
        oColumn.Visible = False
        dgvTabSconti.Columns.Add(oColumn)
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "DESCR"
        oColumn.Visible = True
        oColumn.HeaderText = "Descrizione"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "PERC"
        oColumn.Visible = True
        oColumn.HeaderText = "%"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        ' Shows the raw stored flag as text, for example 1 or 0 as written by btnSave_Click.
        oColumn.Name = "FLAG_RIGHE"
        oColumn.HeaderText = "Applicabile in base all'articolo"
        oColumn.Visible = True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "INIZIO_VALIDITA"
        oColumn.Visible = True
        oColumn.HeaderText = "Dal"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "FINE_VALIDITA"
        oColumn.Visible = True
        oColumn.HeaderText = "Al"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "ID_EVO_DISCOUNT"
        oColumn.Visible = True
        oColumn.HeaderText = "Codice"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "QTA_MIN"
        oColumn.Visible = True
        oColumn.HeaderText = "Q.tà Minima"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Name = "QTA_SCONTATA"
        oColumn.Visible = True
        oColumn.HeaderText = "Q.tà Scontata"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTabSconti.Columns.Add(oColumn)

        Dim sSql As String = "SELECT * FROM CODICI_SCONTO ORDER BY IDSCONTO"
        Dim oDsComplessivo As Priradex.Data.IRecordSet = oCon.ExecuteQuery(sSql)
        Dim oRow As DataGridViewRow

        While Not oDsComplessivo.EOF
            oRow = New DataGridViewRow
            ' Each cell is read from the record field with the same name as its column, so every
            ' column name must exist in the query result. Null fields become Nothing, which the
            ' SelectionChanged handler tests to choose between a validity period and no period.
            For Each oColumn In dgvTabSconti.Columns

                Dim oCell As DataGridViewTextBoxCell = New DataGridViewTextBoxCell
                If oDsComplessivo.Fields(oColumn.Name).IsNull Then
                    oCell.Value = Nothing
                Else
                    oCell.Value = oDsComplessivo.Fields(oColumn.Name).Value
                End If


                oRow.Cells.Add(oCell)
            Next
            dgvTabSconti.Rows.Add(oRow)
            ' Advances the record set; the loop ends only when EOF turns true.
            oDsComplessivo.MoveNext()
        End While
        oDsComplessivo.Close()
    End Sub

    ''' <summary>
    ''' True from Add until a successful save, and chooses INSERT over UPDATE. Selecting a grid row
    ''' does not change it.
    ''' </summary>
    Dim lApp As Boolean = False
    ''' <summary>
    ''' Starts a new code in percentage mode with no validity period, so the quantity fields and
    ''' date pickers start disabled.
    ''' </summary>
    Private Sub btnADD_Click( sender As Object,  e As EventArgs) Handles btnADD.Click
        lApp = True
        txtDescr.Text = ""
        txtCodice.Text = ""
        numPerc.Value = 0
        numQtaMin.Value = 0
        numQtaScontata.Value = 0
        dtInizio.Value = Date.Now
        dtFine.Value = Date.Now
        chkRighe.Checked = False
        chkSempre.Checked = True
        radioPERC.Checked = True
        radioQTA.Checked = False

        btnSave.Enabled = True
        txtDescr.Enabled = True
        txtCodice.Enabled = True
        numPerc.Enabled = True
        numQtaMin.Enabled = False
        numQtaScontata.Enabled = False
        chkRighe.Enabled = True
        chkSempre.Enabled = True
        dtInizio.Enabled = False
        dtFine.Enabled = False
        txtDescr.Focus()
    End Sub

    Private Sub btnSave_Click( sender As Object,  e As EventArgs) Handles btnSave.Click
        Try
            Dim sSql As String = ""
            Dim oPar As Priradex.Data.clsParameters = New Priradex.Data.clsParameters()
            oPar.Add(":pDESCR", txtDescr.Text)
            oPar.Add(":pID_EVO_DISCOUNT", txtCodice.Text)
            oPar.Add(":pPERC", numPerc.Value)
            oPar.Add(":pQTA_MIN", numQtaMin.Value)
            oPar.Add(":pQTA_SCONTATA", numQtaScontata.Value)
            ' Checked is stored as 1 and unchecked as 0.
            oPar.Add(":pFLAG_RIGHE", IIf(chkRighe.Checked, 1, 0))
            ' The date parameters are added only when a period applies. Otherwise the statements
            ' write NULL literals, so the parameters match the placeholders of whichever statement
            ' is chosen.
            If chkSempre.Checked = False Then
                oPar.Add(":pINIZIO_VALIDITA", dtInizio.Value)
                oPar.Add(":pFINE_VALIDITA", dtFine.Value)

            End If
            If lApp = True Then
                ' DATA_INS and DATA_AGG take the database's SYSDATE, not the client clock.
                sSql = "insert into CODICI_SCONTO (DESCR, PERC, FLAG_RIGHE, DATA_INS, DATA_AGG, INIZIO_VALIDITA, FINE_VALIDITA, ID_EVO_DISCOUNT, QTA_MIN, QTA_SCONTATA)"
                If chkSempre.Checked = False Then
                    sSql += " VALUES (:pDESCR, :pPERC, :pFLAG_RIGHE, SYSDATE, SYSDATE, :pINIZIO_VALIDITA, :pFINE_VALIDITA, :pID_EVO_DISCOUNT, :pQTA_MIN, :pQTA_SCONTATA)"
                Else
                    sSql += " VALUES (:pDESCR, :pPERC, :pFLAG_RIGHE, SYSDATE, SYSDATE, NULL, NULL, :pID_EVO_DISCOUNT, :pQTA_MIN, :pQTA_SCONTATA)"
                End If

                oCon.ExecuteNonQuery(sSql, oPar, True)
            Else
                ' With no selected row no statement runs, yet the code after the Try still resets
                ' the form and reloads the grid.
                If dgvTabSconti.SelectedRows.Count > 0 Then
                    oPar.Add(":pIDSCONTO", dgvTabSconti.SelectedRows(0).Cells("IDSCONTO").Value)
                    If chkSempre.Checked = False Then

                        sSql = "UPDATE CODICI_SCONTO "
                        sSql += " SET DESCR = :pDESCR, PERC = :pPERC, FLAG_RIGHE = :pFLAG_RIGHE, DATA_AGG = SYSDATE, INIZIO_VALIDITA = :pINIZIO_VALIDITA, FINE_VALIDITA = :pFINE_VALIDITA, ID_EVO_DISCOUNT = :pID_EVO_DISCOUNT, QTA_MIN = :pQTA_MIN, QTA_SCONTATA = :pQTA_SCONTATA WHERE IDSCONTO = :pIDSCONTO"

                    Else
                        sSql = "UPDATE CODICI_SCONTO "
                        sSql += " SET DESCR = :pDESCR, PERC = :pPERC, FLAG_RIGHE = :pFLAG_RIGHE, DATA_AGG = SYSDATE, INIZIO_VALIDITA = NULL, FINE_VALIDITA = NULL, ID_EVO_DISCOUNT = :pID_EVO_DISCOUNT, QTA_MIN = :pQTA_MIN, QTA_SCONTATA = :pQTA_SCONTATA WHERE IDSCONTO = :pIDSCONTO"

                    End If
                    oCon.ExecuteNonQuery(sSql, oPar, True)
                End If
            End If
        Catch ex As Exception
            ' Shows the error and returns before the reset, so the form keeps the user's input for
            ' a retry.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            Return
        End Try
        ' This reset, the view rebuild and the reload follow the Try block. A failed save returns
        ' before them, so the edits stay on the form.
        lApp = False
        btnSave.Enabled = False
        txtDescr.Enabled = False
        txtCodice.Enabled = False
        numPerc.Enabled = False
        numQtaMin.Enabled = False
        numQtaScontata.Enabled = False
        dtInizio.Enabled = False
        dtFine.Enabled = False
        chkRighe.Enabled = False
        chkSempre.Enabled = False
        txtDescr.Text = ""
        numPerc.Value = 0
        dtInizio.Value = Date.Now
        dtFine.Value = Date.Now
        chkRighe.Checked = False
        chkSempre.Checked = True
        ' The view is rebuilt before LoadSconti so that both reflect the saved row.
        ClassiArticolo.ClassiArticoli.clsProprietaBase.CreateViewScontiArticoli(oCon)
        LoadSconti()

    End Sub

    Private Sub btnExit_Click( sender As Object,  e As EventArgs) Handles btnExit.Click
        ' Setting DialogResult closes the form when it was shown with ShowDialog.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Copies the first selected row into the edit controls and enables them to match its mode. Any
    ''' failed conversion or out-of-range value falls to the Catch, which disables Save.
    ''' </summary>
    Private Sub dgvTabSconti_SelectionChanged( sender As Object,  e As EventArgs) Handles dgvTabSconti.SelectionChanged
        Try
            If dgvTabSconti.SelectedRows.Count > 0 Then
                txtDescr.Text = dgvTabSconti.SelectedRows(0).Cells("DESCR").Value
                If Not dgvTabSconti.SelectedRows(0).Cells("ID_EVO_DISCOUNT").Value Is Nothing Then
                    txtCodice.Text = dgvTabSconti.SelectedRows(0).Cells("ID_EVO_DISCOUNT").Value.ToString
                Else
                    txtCodice.Text = ""
                End If
                ' A null cell arrives as Nothing and converts to 0. A value outside the control's
                ' Minimum..Maximum throws, and the Catch then disables Save.
                numPerc.Value = dgvTabSconti.SelectedRows(0).Cells("PERC").Value
                numQtaMin.Value = dgvTabSconti.SelectedRows(0).Cells("QTA_MIN").Value
                numQtaScontata.Value = dgvTabSconti.SelectedRows(0).Cells("QTA_SCONTATA").Value

                ' A minimum quantity above zero marks a quantity discount. For example, QTA_MIN 3
                ' selects radioQTA and QTA_MIN 0 selects radioPERC.
                If dgvTabSconti.SelectedRows(0).Cells("QTA_MIN").Value > 0 Then
                    radioPERC.Checked = False
                    radioQTA.Checked = True
                Else
                    radioPERC.Checked = True
                    radioQTA.Checked = False
                End If

                ' A null start date means no period: the pickers go to MinDate and MaxDate and
                ' chkSempre is checked. A start date with a null end gets MaxDate as its end.
                If Not dgvTabSconti.SelectedRows(0).Cells("INIZIO_VALIDITA").Value Is Nothing Then
                    chkSempre.Checked = False
                    dtInizio.Value = dgvTabSconti.SelectedRows(0).Cells("INIZIO_VALIDITA").Value
                    If Not dgvTabSconti.SelectedRows(0).Cells("FINE_VALIDITA").Value Is Nothing Then
                        dtFine.Value = dgvTabSconti.SelectedRows(0).Cells("FINE_VALIDITA").Value
                    Else
                        dtFine.Value = dtFine.MaxDate
                    End If
                Else

                    dtInizio.Value = dtInizio.MinDate
                    dtFine.Value = dtFine.MaxDate
                    chkSempre.Checked = True
                End If

                ' Only a stored 1 checks the box; any other value leaves it unchecked.
                chkRighe.Checked = dgvTabSconti.SelectedRows(0).Cells("FLAG_RIGHE").Value = 1
                btnSave.Enabled = True
                txtDescr.Enabled = True
                txtCodice.Enabled = True
                numPerc.Enabled = True
                ' Both quantity inputs are editable only when the loaded minimum is above zero.
                numQtaMin.Enabled = (numQtaMin.Value > 0)
                numQtaScontata.Enabled = (numQtaMin.Value > 0)
                dtInizio.Enabled = (chkSempre.Checked = False)
                dtFine.Enabled = (chkSempre.Checked = False)
                chkSempre.Enabled = True
                chkRighe.Enabled = True
            End If
        Catch ex As Exception
            btnSave.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Acts only while the checkbox is enabled, so the programmatic resets in Add and Save leave
    ''' the pickers alone. When the pickers are still disabled and "always" is being cleared, both
    ''' dates first move to now instead of keeping leftover MinDate or MaxDate values.
    ''' </summary>
    Private Sub chkSempre_CheckedChanged( sender As Object,  e As EventArgs) Handles chkSempre.CheckedChanged
        If chkSempre.Enabled = True Then
            If dtInizio.Enabled = False And chkSempre.Checked = False Then
                dtInizio.Value = Date.Now
                dtFine.Value = Date.Now
            End If
            dtInizio.Enabled = (chkSempre.Checked = False)
            dtFine.Enabled = (chkSempre.Checked = False)
        End If
    End Sub

    Private Sub numQtaScontata_ValueChanged( sender As Object,  e As EventArgs) Handles numQtaScontata.ValueChanged

    End Sub


    ''' <summary>
    ''' Acts only when both radios are enabled. It enables the quantity inputs in quantity mode and
    ''' zeroes them in percentage mode, so a percentage code is saved with QTA_MIN and QTA_SCONTATA
    ''' both at 0.
    ''' </summary>
    Private Sub radioPERC_CheckedChanged( sender As Object,  e As EventArgs) Handles radioPERC.CheckedChanged
        If radioPERC.Enabled = True AndAlso radioQTA.Enabled = True Then
            numQtaMin.Enabled = radioQTA.Checked
            numQtaScontata.Enabled = radioQTA.Checked
            numPerc.Enabled = True
            Dim lBool As Boolean = radioQTA.Checked
            Select Case True
                Case radioPERC.Checked
                    numQtaMin.Value = 0
                    numQtaScontata.Value = 0

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Repeats the percentage handler's body, so a change reaches the same state whichever button
    ''' raises the event.
    ''' </summary>
    Private Sub radioQTA_CheckedChanged( sender As Object,  e As EventArgs) Handles radioQTA.CheckedChanged
        If radioPERC.Enabled = True AndAlso radioQTA.Enabled = True Then
            numQtaMin.Enabled = radioQTA.Checked
            numQtaScontata.Enabled = radioQTA.Checked
            numPerc.Enabled = True
            Dim lBool As Boolean = radioQTA.Checked
            Select Case True
                Case radioPERC.Checked
                    numQtaMin.Value = 0
                    numQtaScontata.Value = 0

            End Select
        End If
    End Sub


End Class
