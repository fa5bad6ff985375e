' Loads, edits and saves the password-policy and user-hierarchy properties of the CINEMA and/or
' EVOLUTION schema, and keeps the list of operations shown in the grid. The constructor reads the
' stored properties into the controls, makes sure the built-in operations exist in the operazioni
' tables, and then fills the grid. The schema is chosen in every method from
' clsSaverGestioneOperatori.CurrentUser and EvolutionEnabled. Loading reads one table, but saving
' and seeding can touch both. Saving runs in one transaction and, when password checking is on,
' also reshapes the OPERATORI password index and rebuilds the password history. The field
' lOldPolicy carries the loaded state of that setting into the save, and the Add and Remove
' buttons edit operazioni directly and reload the grid.
Imports System.Text
Imports ClasseOperatore
Imports Priradex.Data

Public Class frmUsersSettings
    ''' <summary>
    ''' Connection supplied by the caller and used for every query in the form; nothing here opens
    ''' or closes it.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' True when password checking was enabled at load time; SaveUserSettings compares it with the
    ''' checkbox to detect the off-to-on switch that rebuilds the password history.
    ''' </summary>
    Private lOldPolicy As Boolean = False
    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali altre istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oConnection = Connection
        ' Order matters: settings fill the controls first, InitOperazioniBase seeds the operazioni
        ' tables, and only then does InitGrid read them, so a fresh database already lists the
        ' built-in operations. Exceptions from InitOperazioniBase are not caught and leave the
        ' constructor.
        InitUserSettings()
        InitOperazioniBase()
        InitGrid()
        ' Each caption's designer text is passed to ml_string and replaced by the result; a new
        ' control needs its own line here to be translated.
        Me.Text = clsMultiLanguageOperatori.ml_string(Me.Text)
        Me.Label1.Text = clsMultiLanguageOperatori.ml_string(Me.Label1.Text)
        Me.Label2.Text = clsMultiLanguageOperatori.ml_string(Me.Label2.Text)
        Me.Label3.Text = clsMultiLanguageOperatori.ml_string(Me.Label3.Text)
        Me.Label4.Text = clsMultiLanguageOperatori.ml_string(Me.Label4.Text)
        Me.chkCambioPassword.Text = clsMultiLanguageOperatori.ml_string(Me.chkCambioPassword.Text)
        Me.GroupBox1.Text = clsMultiLanguageOperatori.ml_string(Me.GroupBox1.Text)
        Me.GroupBox2.Text = clsMultiLanguageOperatori.ml_string(Me.GroupBox2.Text)
        Me.btnADD.Text = clsMultiLanguageOperatori.ml_string(Me.btnADD.Text)
        Me.btnExit.Text = clsMultiLanguageOperatori.ml_string(Me.btnExit.Text)
        Me.btnREMOVE.Text = clsMultiLanguageOperatori.ml_string(Me.btnREMOVE.Text)
        Me.btnSAVE.Text = clsMultiLanguageOperatori.ml_string(Me.btnSAVE.Text)
        Me.chkGerarchia.Text = clsMultiLanguageOperatori.ml_string(Me.chkGerarchia.Text)
        Me.btnGerarchia.Text = clsMultiLanguageOperatori.ml_string(Me.btnGerarchia.Text)


    End Sub
    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        ' SaveUserSettings commits or rolls back by itself and rethrows on failure, so OK is set
        ' only after a successful commit; on error the message is shown and DialogResult is left
        ' unchanged.
        Try
            SaveUserSettings()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort, not Cancel, is what the caller receives when the dialog is left without saving.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    Private Sub chkCambioPassword_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCambioPassword.CheckedChanged
        ' Expiry days and warning days only apply while password checking is on, so their Enabled
        ' state follows the checkbox.
        Me.NumScadenza.Enabled = Me.chkCambioPassword.Checked
        Me.numAvviso.Enabled = Me.chkCambioPassword.Checked


    End Sub
    ''' <summary>
    ''' Reads the property table row by row and maps each known name onto a control; values are
    ''' stored as text, so numeric ones pass through IsNumeric and CDec with a fallback.
    ''' </summary>
    Private Sub InitUserSettings()
        Try
            Dim sSQL As String = ""
            Dim oRS As Priradex.Data.IRecordSet = Nothing
            ' CINEMA is tested first, so a CINEMA user always loads from the CINEMA table even
            ' when EvolutionEnabled is true, while saving may write both tables.
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
                ' The CINEMA table names its columns PROPERTY_NAME and PROPERTY_VALUE; aliasing
                ' them to PROPRIETA and VALORE lets one loop read either schema.
                sSQL = "select PROPERTY_NAME AS PROPRIETA, PROPERTY_VALUE AS VALORE from CINEMA.parametri_cassa"
            ElseIf clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) Then
                sSQL = "select PROPRIETA, VALORE from EVOLUTION.PROPRIETA_GENERALI"
            End If
            oRS = oConnection.ExecuteQuery(sSQL)

            While Not oRS.EOF
                If Not oRS.Fields("PROPRIETA").IsNull Then
                    ' Names not matched below, including an empty one, are skipped; a property
                    ' missing from the table leaves its control at whatever value it already had.
                    Select Case oRS.Fields("PROPRIETA").Value.ToString()
                        Case "CECHK_AND_CAMBIO_PASSWORD"
                            ' Anything other than null or DISABILITATO counts as enabled, and
                            ' lOldPolicy records the same result for the save.
                            If oRS.Fields("VALORE").IsNull OrElse oRS.Fields("VALORE").Value.ToString() = "DISABILITATO" Then
                                Me.chkCambioPassword.Checked = False
                                Me.lOldPolicy = False
                            Else
                                Me.chkCambioPassword.Checked = True
                                Me.lOldPolicy = True
                            End If

                        Case "GG_SCADENZA_PASSWORD"
                            ' Null or non-numeric falls back to 0; for example, a stored "30"
                            ' gives 30, while "30gg" gives 0.
                            If oRS.Fields("VALORE").IsNull OrElse Not IsNumeric(oRS.Fields("VALORE").Value.ToString()) Then
                                Me.NumScadenza.Value = 0
                            Else
                                Me.NumScadenza.Value = CDec(oRS.Fields("VALORE").Value.ToString())
                            End If

                        Case "DAY_ASK_CHG_PWD"
                            If oRS.EOF OrElse oRS.Fields("VALORE").IsNull OrElse Not IsNumeric(oRS.Fields("VALORE").Value.ToString()) Then
                                Me.numAvviso.Value = 0
                            Else
                                Me.numAvviso.Value = CDec(oRS.Fields("VALORE").Value.ToString())
                            End If
                        Case "HM_STORICAL_PWD_COMP"
                            If oRS.Fields("VALORE").IsNull OrElse Not IsNumeric(oRS.Fields("VALORE").Value.ToString()) Then
                                ' Fallbacks differ per property: the history count defaults to 5
                                ' and the minimum length below to 8, unlike 0 for the two day
                                ' counts.
                                Me.numPasswordStorica.Value = 5
                            Else
                                Me.numPasswordStorica.Value = CDec(oRS.Fields("VALORE").Value.ToString())
                            End If
                        Case "MINLENGHT_PWD_POLICY"
                            If oRS.Fields("VALORE").IsNull OrElse Not IsNumeric(oRS.Fields("VALORE").Value.ToString()) Then
                                Me.NumDimensione.Value = 8
                            Else
                                Me.NumDimensione.Value = CDec(oRS.Fields("VALORE").Value.ToString())
                            End If
                        Case "HIERARCHY_USERS"
                            ' Same rule as the password flag: only null or DISABILITATO turns the
                            ' hierarchy off.
                            If oRS.Fields("VALORE").IsNull OrElse oRS.Fields("VALORE").Value.ToString() = "DISABILITATO" Then
                                Me.chkGerarchia.Checked = False
                            Else
                                Me.chkGerarchia.Checked = True
                            End If
                        Case ""
                    End Select
                End If
                oRS.MoveNext()
            End While
            oRS.Close()
            ' Repeated here because setting Checked to the value it already has raises no
            ' CheckedChanged, which could leave the two fields' Enabled state out of step with the
            ' box.
            Me.NumScadenza.Enabled = Me.chkCambioPassword.Checked
            Me.numAvviso.Enabled = Me.chkCambioPassword.Checked

        Catch ex As Exception
            ' Any failure, even partway through the loop, disables Save, so values that were never
            ' loaded cannot be written back over the stored ones.
            Me.btnSAVE.Enabled = False
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes all six properties and the policy side effects in one transaction. An error is held
    ''' in oSaveError instead of being thrown at once, so the package flags are reset to 0 before
    ''' the rollback and rethrow.
    ''' </summary>
    Private Sub SaveUserSettings()
        Dim oSaveError As Exception = Nothing
        Dim sSQL As String = ""

        oConnection.BeginTransaction()
        Try
            ' Everything is stored as text: checkboxes become ABILITATO or DISABILITATO, and
            ' numeric fields are truncated, so 30.9 is saved as "30".
            Dim hashPROPRIETA As Dictionary(Of String, String) = New Dictionary(Of String, String)
            hashPROPRIETA.Add("CECHK_AND_CAMBIO_PASSWORD", IIf(Me.chkCambioPassword.Checked, "ABILITATO", "DISABILITATO"))
            hashPROPRIETA.Add("GG_SCADENZA_PASSWORD", System.Math.Truncate(NumScadenza.Value).ToString())
            hashPROPRIETA.Add("DAY_ASK_CHG_PWD", System.Math.Truncate(numAvviso.Value).ToString)
            hashPROPRIETA.Add("HM_STORICAL_PWD_COMP", System.Math.Truncate(Me.numPasswordStorica.Value).ToString())
            hashPROPRIETA.Add("MINLENGHT_PWD_POLICY", System.Math.Truncate(Me.NumDimensione.Value).ToString())
            hashPROPRIETA.Add("HIERARCHY_USERS", IIf(Me.chkGerarchia.Checked, "ABILITATO", "DISABILITATO"))

            ' This is not an ElseIf, so a CINEMA user with EvolutionEnabled true gets the same
            ' values written to both tables.
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
                Dim sUPDATE As New System.Text.StringBuilder
                Dim sINSERT As New System.Text.StringBuilder

                sUPDATE.Append("UPDATE CINEMA.PARAMETRI_CASSA SET PROPERTY_VALUE = :pVALUE WHERE PROPERTY_NAME = :pPROPERTY")
                sINSERT.Append("INSERT INTO CINEMA.PARAMETRI_CASSA (PROPERTY_NAME, PROPERTY_VALUE) VALUES (:pPROPERTY, :pVALUE)")
                For Each kvpPROPRIETA As KeyValuePair(Of String, String) In hashPROPRIETA
                    Dim oPAR As New clsParameters
                    ' Bind parameters carry the name and value, so the same two statements are
                    ' reused for every property.
                    oPAR.Add(":pPROPERTY", kvpPROPRIETA.Key)
                    oPAR.Add(":pVALUE", kvpPROPRIETA.Value)
                    ' Upsert by update first: a zero count from the update is taken to mean the
                    ' property has no row, and only then is it inserted.
                    If oConnection.ExecuteNonQuery(sUPDATE.ToString(), oPAR, False) = 0 Then
                        oConnection.ExecuteNonQuery(sINSERT.ToString(), oPAR, False)
                    End If
                Next
            End If
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) Then
                Dim sUPDATE As New System.Text.StringBuilder
                Dim sINSERT As New System.Text.StringBuilder

                sUPDATE.Append("UPDATE EVOLUTION.PROPRIETA_GENERALI SET VALORE = :pVALUE WHERE PROPRIETA = :pPROPERTY")
                sINSERT.Append("INSERT INTO EVOLUTION.PROPRIETA_GENERALI (PROPRIETA, VALORE) VALUES (:pPROPERTY, :pVALUE)")
                For Each kvpPROPRIETA As KeyValuePair(Of String, String) In hashPROPRIETA
                    Dim oPAR As New clsParameters
                    oPAR.Add(":pPROPERTY", kvpPROPRIETA.Key)
                    oPAR.Add(":pVALUE", kvpPROPRIETA.Value)
                    If oConnection.ExecuteNonQuery(sUPDATE.ToString(), oPAR, False) = 0 Then
                        oConnection.ExecuteNonQuery(sINSERT.ToString(), oPAR, False)
                    End If

                Next
            End If


            If Me.chkCambioPassword.Checked Then
                ' se il controllo sulle password è attivo, modifichiamo il vecchio
                ' indice sulle password MD5 rendendole Univoche per utente
                If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
                    ' Searches the data dictionary for a unique index on this schema's OPERATORI
                    ' table that covers a PASSWORD column; only the first name returned is
                    ' handled.
                    sSQL = "SELECT "
                    sSQL &= " DISTINCT ALL_INDEXES.INDEX_NAME"
                    sSQL &= " FROM "
                    sSQL &= " ALL_INDEXES, ALL_IND_COLUMNS"
                    sSQL &= " WHERE "
                    sSQL &= " ALL_INDEXES.TABLE_OWNER = 'CINEMA' "
                    sSQL &= " AND "
                    sSQL &= " ALL_INDEXES.TABLE_NAME = 'OPERATORI' "
                    sSQL &= " AND "
                    sSQL &= " ALL_INDEXES.UNIQUENESS = 'UNIQUE'"
                    sSQL &= " AND"
                    sSQL &= " ALL_IND_COLUMNS.INDEX_NAME = ALL_INDEXES.INDEX_NAME"
                    sSQL &= " AND"
                    sSQL &= " ALL_IND_COLUMNS.COLUMN_NAME = 'PASSWORD'"

                    Dim orsINDICE As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)

                    If Not orsINDICE.EOF Then
                        Try
                            ' The drop is tried as a constraint first, because an index that backs
                            ' a unique constraint cannot be dropped directly. If that fails, DROP
                            ' INDEX is tried, and a failure of both is ignored so the save
                            ' continues.
                            oConnection.ExecuteNonQuery("ALTER TABLE CINEMA.OPERATORI DROP CONSTRAINT " & orsINDICE.Fields("INDEX_NAME").Value.ToString(), False)
                        Catch ex As Exception
                            Try
                                oConnection.ExecuteNonQuery("DROP INDEX CINEMA." & orsINDICE.Fields("INDEX_NAME").Value.ToString(), False)
                            Catch ex1 As Exception

                            End Try
                        End Try
                    End If
                    orsINDICE.Close()
                End If
                If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) Then
                    sSQL = "SELECT "
                    sSQL &= " DISTINCT ALL_INDEXES.INDEX_NAME"
                    sSQL &= " FROM "
                    sSQL &= " ALL_INDEXES, ALL_IND_COLUMNS"
                    sSQL &= " WHERE "
                    sSQL &= " ALL_INDEXES.TABLE_OWNER = 'EVOLUTION' "
                    sSQL &= " AND "
                    sSQL &= " ALL_INDEXES.TABLE_NAME = 'OPERATORI' "
                    sSQL &= " AND "
                    sSQL &= " ALL_INDEXES.UNIQUENESS = 'UNIQUE'"
                    sSQL &= " AND"
                    sSQL &= " ALL_IND_COLUMNS.INDEX_NAME = ALL_INDEXES.INDEX_NAME"
                    sSQL &= " AND"
                    sSQL &= " ALL_IND_COLUMNS.COLUMN_NAME = 'PASSWORD'"

                    Dim orsINDICE As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)

                    If Not orsINDICE.EOF Then
                        Try
                            oConnection.ExecuteNonQuery("ALTER TABLE EVOLUTION.OPERATORI DROP CONSTRAINT " & orsINDICE.Fields("INDEX_NAME").Value.ToString(), False)
                        Catch ex As Exception
                            Try
                                oConnection.ExecuteNonQuery("DROP INDEX EVOLUTION." & orsINDICE.Fields("INDEX_NAME").Value.ToString(), False)
                            Catch ex1 As Exception

                            End Try
                        End Try
                    End If
                    orsINDICE.Close()
                End If
            End If

            Try
                ' The package flag is set to 1 for the writes that follow and set back to 0 after
                ' the main Try, whatever its outcome; any error here is swallowed.
                oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI(1) FROM DUAL")
                oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI_STORICO(1) FROM DUAL")
            Catch ex As Exception
                ' se, per ora, il pkg non è installato ho un errore.
            End Try

            ' Runs only on the switch from off at load time to on now; keeping the policy on, or
            ' turning it off, leaves PWD_OPERATORI as it is.
            If Not Me.lOldPolicy AndAlso Me.chkCambioPassword.Checked Then
                ' se il vecchio parecchetro era disattivare e quello attuale ha la privacy attiva
                ' devo allineare il data base a quanto previsto per le policy
                If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then

                    ' The history is emptied and then reseeded with one row per operator, holding
                    ' MakeMD5 and MakeSHA1 of its current password and dated sysdate; quotes in
                    ' those results are doubled for the SQL literal.
                    sSQL = "DELETE FROM CINEMA.PWD_OPERATORI"
                    oConnection.ExecuteNonQuery(sSQL, False)

                    sSQL = "select idoperatore, password from CINEMA.operatori"
                    Dim orsOPERATORI As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
                    While Not orsOPERATORI.EOF
                        Dim lIDOPERATORE As Long = CType(orsOPERATORI.Fields("IDOPERATORE").Value, Long)
                        Dim sPASSWORD As String = CType(orsOPERATORI.Fields("PASSWORD").Value, String)
                        sSQL = "insert into CINEMA.pwd_operatori (idoperatore, password, password_sha1, data_ins) values(" & lIDOPERATORE.ToString() & ",'" & clsLoggerUser.MakeMD5(sPASSWORD).Replace("'", "''") & "','" & clsLoggerUser.MakeSHA1(sPASSWORD).Replace("'", "''") & "',sysdate)"
                        oConnection.ExecuteNonQuery(sSQL, False)
                        orsOPERATORI.MoveNext()
                    End While
                    orsOPERATORI.Close()
                End If
                If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) Then

                    sSQL = "DELETE FROM EVOLUTION.PWD_OPERATORI"
                    oConnection.ExecuteNonQuery(sSQL, False)

                    sSQL = "select idoperatore, password from EVOLUTION.operatori"
                    Dim orsOPERATORI As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
                    While Not orsOPERATORI.EOF
                        Dim lIDOPERATORE As Long = CType(orsOPERATORI.Fields("IDOPERATORE").Value, Long)
                        Dim sPASSWORD As String = CType(orsOPERATORI.Fields("PASSWORD").Value, String)
                        sSQL = "insert into EVOLUTION.pwd_operatori (idoperatore, password, password_sha1, data_ins) values(" & lIDOPERATORE.ToString() & ",'" & clsLoggerUser.MakeMD5(sPASSWORD).Replace("'", "''") & "','" & clsLoggerUser.MakeSHA1(sPASSWORD).Replace("'", "''") & "',sysdate)"
                        oConnection.ExecuteNonQuery(sSQL, False)
                        orsOPERATORI.MoveNext()
                    End While
                    orsOPERATORI.Close()
                End If
            End If
            ' With the hierarchy off, every group gets IDPARENT 0, so any parent links set in the
            ' hierarchy dialog are discarded; with it on, the table is not touched.
            If Not Me.chkGerarchia.Checked Then

                If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
                    oConnection.ExecuteNonQuery("update CINEMA.GRUPPI_OPERATORI SET IDPARENT = 0", False)
                End If
                If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) Then

                    oConnection.ExecuteNonQuery("update EVOLUTION.GRUPPI_OPERATORI SET IDPARENT = 0", False)
                End If

            End If

        Catch ex As Exception
            ' Kept rather than rethrown, so the flag reset below and the rollback still run.
            oSaveError = ex
        End Try
        Try
            oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI(0) FROM DUAL")
            oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI_STORICO(0) FROM DUAL")
        Catch ex As Exception

        End Try

        ' Commits only when every step above succeeded; otherwise it rolls back and rethrows the
        ' original exception to btnSAVE_Click.
        If oSaveError Is Nothing Then
            oConnection.EndTransaction()
        Else
            oConnection.RollBack()
            Throw oSaveError
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch, clearing rows before columns; it is also called after Add
    ''' and Remove to refresh the list.
    ''' </summary>
    Private Sub InitGrid()
        Me.dgvOPERAZIONI.Rows.Clear()
        Me.dgvOPERAZIONI.Columns.Clear()

        Dim oColumn As System.Windows.Forms.DataGridViewColumn = Nothing

        oColumn = New DataGridViewTextBoxColumn
        ' DataPropertyName is set, but LoadGrid fills the rows by hand. The column order here must
        ' match the cell order built in GetNewRowOperazioni, because btnREMOVE_Click reads the
        ' code from cell 0.
        CType(oColumn, DataGridViewTextBoxColumn).DataPropertyName = "IDOPERAZIONE"
        CType(oColumn, DataGridViewTextBoxColumn).HeaderText = "Codice"
        CType(oColumn, DataGridViewTextBoxColumn).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvOPERAZIONI.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        CType(oColumn, DataGridViewTextBoxColumn).DataPropertyName = "DESCRIZIONE"
        CType(oColumn, DataGridViewTextBoxColumn).HeaderText = "Descrizione"
        CType(oColumn, DataGridViewTextBoxColumn).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.dgvOPERAZIONI.Columns.Add(oColumn)

        LoadGrid()

    End Sub
    ''' <summary>
    ''' Returns Nothing when either the code or the description is null, so LoadGrid leaves such
    ''' records out instead of showing half-empty rows.
    ''' </summary>
    Private Function GetNewRowOperazioni(ByVal oRS As Priradex.Data.IRecordSet) As DataGridViewRow
        Dim oRow As DataGridViewRow = Nothing
        Dim oTextBox As DataGridViewTextBoxCell = Nothing

        If Not oRS.Fields("IDOPERAZIONE").IsNull AndAlso Not oRS.Fields("DESCRIZIONE").IsNull Then
            oRow = New DataGridViewRow()
            oTextBox = New DataGridViewTextBoxCell
            oTextBox.Value = oRS.Fields("IDOPERAZIONE").Value.ToString()
            oRow.Cells.Add(oTextBox)

            oTextBox = New DataGridViewTextBoxCell
            oTextBox.Value = oRS.Fields("DESCRIZIONE").Value.ToString()
            oRow.Cells.Add(oTextBox)

        End If
        Return oRow

    End Function
    ''' <summary>
    ''' Errors are swallowed, so a failed query or read leaves the grid holding only the rows added
    ''' before the failure.
    ''' </summary>
    Private Sub LoadGrid()
        Try
            Dim sSQL As String = ""
            Dim oRS As Priradex.Data.IRecordSet = Nothing
            Dim oRow As DataGridViewRow = Nothing
            ' No schema prefix is used here, unlike the settings and seeding queries.
            sSQL = "select * from operazioni order by idoperazione"
            oRS = oConnection.ExecuteQuery(sSQL)
            While Not oRS.EOF
                oRow = GetNewRowOperazioni(oRS)
                If oRow IsNot Nothing Then
                    Me.dgvOPERAZIONI.Rows.Add(oRow)
                End If
                oRS.MoveNext()
            End While
            oRS.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        Dim sIDOPERAZIONE As String = ""
        Dim sDESCRIZIONE As String = ""
        Dim sSQL As String = ""
        Dim oRS As Priradex.Data.IRecordSet = Nothing

        ' InputBox returns an empty string on Cancel, so cancelling either prompt, or entering
        ' only spaces, ends the method without changes.
        sIDOPERAZIONE = InputBox("Codice Operazione:", "Inserimento Nuova Operazione")
        If sIDOPERAZIONE.Trim() = "" Then
            Exit Sub
        End If

        sDESCRIZIONE = InputBox("Descrizione Operazione:", "Inserimento Nuova Operazione")
        If sDESCRIZIONE.Trim() = "" Then
            Exit Sub
        End If

        ' An existing code only produces a warning. Quotes are doubled for the literal, so O'K
        ' becomes 'O''K'.
        sSQL = "select * from operazioni where idoperazione = '" & sIDOPERAZIONE.Replace("'", "''") & "'"
        oRS = oConnection.ExecuteQuery(sSQL)
        If Not oRS.EOF Then
            MsgBox("Attenzione. Codice Operazione duplicato.")
        Else
            sSQL = "insert into operazioni (idoperazione, descrizione) values('" & sIDOPERAZIONE.Replace("'", "''") & "','" & sDESCRIZIONE.Replace("'", "''") & "')"
            oConnection.ExecuteNonQuery(sSQL, False)
            ' No transaction is opened here, so an explicit commit follows the insert; the grid is
            ' then rebuilt to show the new row.
            oConnection.ExecuteNonQuery("commit", False)
            InitGrid()
        End If
        oRS.Close()



    End Sub
    Private Sub btnREMOVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnREMOVE.Click
        Dim sSQL As String = ""

        ' SelectedRows holds only fully selected rows, so selecting single cells deletes nothing.
        If Me.dgvOPERAZIONI.SelectedRows.Count > 0 Then
            oConnection.BeginTransaction()
            Try
                ' All selected codes are deleted in one transaction. On any error every deletion
                ' is rolled back without a message, and the grid is reloaded either way.
                For Each oRow As DataGridViewRow In Me.dgvOPERAZIONI.SelectedRows
                    sSQL = "delete from operazioni where idoperazione = '" & oRow.Cells(0).Value.ToString().Replace("'", "''") & "'"
                    oConnection.ExecuteNonQuery(sSQL, False)
                Next
                oConnection.EndTransaction()
            Catch ex As Exception
                oConnection.RollBack()
            End Try
            InitGrid()

        End If

    End Sub
    ''' <summary>
    ''' Seeds the built-in operations into each schema in use. A missing code is inserted, and an
    ''' existing code whose description is null or different is overwritten; each change is
    ''' committed on its own, and codes not in this list are left alone.
    ''' </summary>
    Private Sub InitOperazioniBase()
        ' Keys are the operation codes, so the loop visits them in sorted key order; adding the
        ' same code twice would raise an exception.
        Dim shOPERAZIONI As New SortedList

        Dim oOP As ClasseOperatore.clsOperazione = Nothing
        Dim sSQL As String = ""
        Dim orsOP As Priradex.Data.IRecordSet = Nothing

        oOP = New clsOperazione("ALL", "Tutte le Operazioni")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("AMMINISTRAZIONE", "Amministrazione")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("CREA SALE", "Creazione/Modifca Sale")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("REGIA", "Regia")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("RIEPILOGHI", "Riepiloghi")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("BORDERO", "Bordero")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("BOXOFFICE", "Cassa")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("USER_MANAGER", "Gestione Operatori")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("GROUP_MANAGER", "Gestione Gruppi Operatori")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("SCONTO_CASSA_BAR", "Sconto Cassa Bar")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("STORNO_CASSA_BAR", "Storno Cassa Bar")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("OPEN_CASH_DRAWER", "Apertura Cassetto")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("FUNC_FISCAL_PRINTER", "Funzioni Stampanti Fiscali")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("EVMAIN", "Gestionale Evolution")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("EDIT_SCONTI", "Codifica Codici Sconto")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)

        oOP = New clsOperazione("EDIT_PROMOZIONI", "Codifica Promozioni")
        shOPERAZIONI.Add(oOP.IdOperazione, oOP)


        For Each oDI As DictionaryEntry In shOPERAZIONI
            oOP = CType(oDI.Value, clsOperazione)

            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
                sSQL = "select * from CINEMA.operazioni where idoperazione = '" & oOP.IdOperazione.Replace("'", "''") & "'"
                orsOP = oConnection.ExecuteQuery(sSQL)
                If orsOP.EOF Then
                    sSQL = "insert into CINEMA.operazioni (idoperazione, descrizione) values('" & oOP.IdOperazione.Replace("'", "''") & "','" & oOP.Descrizione.Replace("'", "''") & "')"
                    oConnection.ExecuteNonQuery(sSQL, False)
                    oConnection.ExecuteNonQuery("commit", False)
                ElseIf orsOP.Fields("descrizione").IsNull OrElse orsOP.Fields("descrizione").Value.ToString() <> oOP.Descrizione Then
                    sSQL = "update CINEMA.operazioni set descrizione = '" & oOP.Descrizione.Replace("'", "''") & "' where idoperazione = '" & oOP.IdOperazione.Replace("'", "''") & "'"
                    oConnection.ExecuteNonQuery(sSQL, False)
                    oConnection.ExecuteNonQuery("commit", False)
                End If
                orsOP.Close()
            End If
            ' As in SaveUserSettings, both blocks can run, so CINEMA and EVOLUTION are seeded
            ' alike.
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) Then
                sSQL = "select * from EVOLUTION.operazioni where idoperazione = '" & oOP.IdOperazione.Replace("'", "''") & "'"
                orsOP = oConnection.ExecuteQuery(sSQL)
                If orsOP.EOF Then
                    sSQL = "insert into EVOLUTION.operazioni (idoperazione, descrizione) values('" & oOP.IdOperazione.Replace("'", "''") & "','" & oOP.Descrizione.Replace("'", "''") & "')"
                    oConnection.ExecuteNonQuery(sSQL, False)
                    oConnection.ExecuteNonQuery("commit", False)
                ElseIf orsOP.Fields("descrizione").IsNull OrElse orsOP.Fields("descrizione").Value.ToString() <> oOP.Descrizione Then
                    sSQL = "update EVOLUTION.operazioni set descrizione = '" & oOP.Descrizione.Replace("'", "''") & "' where idoperazione = '" & oOP.IdOperazione.Replace("'", "''") & "'"
                    oConnection.ExecuteNonQuery(sSQL, False)
                    oConnection.ExecuteNonQuery("commit", False)
                End If
                orsOP.Close()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True only when parametri_cassa holds EVOLUTION_ENABLED with the value ABILITATO; a
    ''' query error gives False.
    ''' </summary>
    Public Function VerifyEvolutionEnabled() As Boolean
        Dim lEvo As Boolean = False
        Dim sSQL As String = ""

        Try
            sSQL = "select * from parametri_cassa where property_name='EVOLUTION_ENABLED' and property_value = 'ABILITATO'"
            Dim oRS As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
            lEvo = Not oRS.EOF
            oRS.Close()
        Catch ex As Exception

        End Try
        Return lEvo
    End Function
    ''' <summary>
    ''' Same test for EVOLUTION_USERS_ENABLED, with a query error also giving False.
    ''' </summary>
    Public Function Verify_USERS_EvolutionEnabled() As Boolean
        Dim lEvo As Boolean = False
        Dim sSQL As String = ""

        Try
            sSQL = "select * from parametri_cassa where property_name='EVOLUTION_USERS_ENABLED' and property_value = 'ABILITATO'"
            Dim oRS As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
            lEvo = Not oRS.EOF
            oRS.Close()
        Catch ex As Exception

        End Try
        Return lEvo
    End Function

    Private Sub btnGerarchia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGerarchia.Click
        ' The hierarchy editor opens only while the box is checked; it runs modally and is closed
        ' and disposed once ShowDialog returns.
        If Me.chkGerarchia.Checked Then
            Dim oFrmGerarchie As New frmGerarchie(Me.oConnection)
            oFrmGerarchie.ShowDialog()
            oFrmGerarchie.Close()
            oFrmGerarchie.Dispose()
        End If
    End Sub

End Class
