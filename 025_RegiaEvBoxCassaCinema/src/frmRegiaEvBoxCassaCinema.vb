''' <summary>
''' A settings form that reads and writes receipt options stored in two Oracle schemas: a cinema
''' connection and an evolution connection. Each method uses the private connections when the second
''' constructor built them, and otherwise takes shared ones from mdlMain.GetConnessione.
''' LoadImpostazioni fills the checkboxes from PARAMETRI_CASSA and ARTICOLI_CINEMA_PARAMS, and fills
''' two panels of usrArticoliChecker rows (normal and 3D) from EVO_CODE. The user edits those rows.
''' OK runs Salva, which rewrites the same tables inside a transaction on each connection and then
''' closes the form. The CheckedChanged handlers tie each dependent control's enabled state to its
''' parent checkbox.
''' </summary>
Public Class frmRegiaEvBoxCassaCinema
    ''' <summary>
    ''' These stay Nothing unless the two-argument constructor runs. Each method tests them for
    ''' Nothing to decide between these connections and mdlMain.GetConnessione.
    ''' </summary>
    Private oPrivateConnectionCinema As Priradex.Data.IConnection, oPrivateConnectionEvolution As Priradex.Data.IConnection
   
    ''' <summary>
    ''' With no arguments both private connections stay Nothing, so every database call goes through
    ''' mdlMain.GetConnessione.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        LoadImpostazioni()
    End Sub

    ''' <summary>
    ''' The connections must be assigned before LoadImpostazioni runs, because it tests the fields
    ''' for Nothing to pick which connection to use.
    ''' </summary>
    Public Sub New(ByVal cConCinema As String, ByVal cConEvolution As String)
        InitializeComponent()
        oPrivateConnectionCinema = New Priradex.Data.oracle.CConnectionOracle()
        oPrivateConnectionCinema.ConnectionString = "user=cinema;password=<CINEMA_DB_PASSWORD>;data source=" + cConCinema + ";"
        oPrivateConnectionEvolution = New Priradex.Data.oracle.CConnectionOracle()
        oPrivateConnectionEvolution.ConnectionString = "user=evolution;password=<EVOLUTION_DB_PASSWORD>;data source=" + cConEvolution + ";"
        ' The new connections are handed to mdlMain together with the data source names they were
        ' built from.
        mdlMain.SetConnessioneCinema(oPrivateConnectionCinema, cConCinema)
        mdlMain.SetConnessioneEvolution(oPrivateConnectionEvolution, cConEvolution)
        LoadImpostazioni()
    End Sub

    ''' <summary>
    ''' Unchecking clears and disables the three dependent options. Clearing them also fires their
    ''' own handlers, which disable grpNormal, grp3D and grpCasse. Re-checking only enables the
    ''' options and leaves them unchecked.
    ''' </summary>
    Private Sub chkScontriniInCassa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScontriniInCassa.CheckedChanged
        If Not chkScontriniInCassa.Checked Then
            chkNormal.Checked = False
            chkNormal.Enabled = False
            chk3D.Checked = False
            chk3D.Enabled = False
            chkSaveCasse.Checked = False
            chkSaveCasse.Enabled = False
        Else
            chkNormal.Enabled = True
            chk3D.Enabled = True
            chkSaveCasse.Enabled = True
        End If
    End Sub

    Private Sub chkSaveCasse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveCasse.CheckedChanged
        grpCasse.Enabled = chkSaveCasse.Checked
    End Sub

    Private Sub chkNormal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNormal.CheckedChanged
        grpNormal.Enabled = chkNormal.Checked
    End Sub

    Private Sub chk3D_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk3D.CheckedChanged
        grp3D.Enabled = chk3D.Checked
    End Sub

    ''' <summary>
    ''' Prompts for a code and description, then appends a new row to the normal panel. TabIndex is
    ''' not set here, although Salva uses it to order the saved rows.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim cDescr As String = ""
        Dim cCode As String = ""

        If GetCodiceDescrizione(cCode, cDescr) Then
            Dim oCtl As usrArticoliChecker
            oCtl = New usrArticoliChecker()
            oCtl.Descrizione = cDescr
            oCtl.Codice = cCode
            pnlItemNormal.Controls.Add(oCtl)
            ' A Top-docked control at the front of the z-order is docked last. BringToFront
            ' therefore places the new row below the existing ones.
            oCtl.Dock = DockStyle.Top
            oCtl.Visible = True
            oCtl.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Same as btnAdd_Click, but the row goes to the 3D panel.
    ''' </summary>
    Private Sub btnAdd3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd3D.Click
        Dim cDescr As String = ""
        Dim cCode As String = ""

        If GetCodiceDescrizione(cCode, cDescr) Then
            Dim oCtl As usrArticoliChecker
            oCtl = New usrArticoliChecker()
            oCtl.Descrizione = cDescr
            oCtl.Codice = cCode
            pnlItem3D.Controls.Add(oCtl)
            oCtl.Dock = DockStyle.Top
            oCtl.Visible = True
            oCtl.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the trimmed code is all digits and the trimmed description is
    ''' non-empty and at most 30 characters. The ByRef values are passed back untrimmed. Example:
    ''' code "12a" fails the regex, a message is shown, and the description is never asked for.
    ''' </summary>
    Private Function GetCodiceDescrizione(ByRef cCode As String, ByRef cDesc As String) As Boolean
        Dim bRet As Boolean = False
        ' InputBox returns an empty string on Cancel, so cancelling here fails the code check
        ' below.
        cCode = InputBox("Inserire un codice del tipo scontrino:", "Nuova tipologia di scontrino")
        bRet = (cCode.Trim() <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(cCode.Trim(), "^[0-9]+$"))
        If bRet Then
            cDesc = InputBox("Inserire una descrizione del tipo scontrino:", "Nuova tipologia di scontrino")
            bRet = (cDesc.Trim() <> "")
            If Not bRet Then
                MsgBox("Indicare una descrizione univoca.")
            Else
                bRet = (cDesc.Trim().Length <= 30)
                If Not bRet Then
                    MsgBox("Descrizione non più linga di 30 caratteri.")
                End If
            End If
        Else
            MsgBox("Indicare un codice numerico univoco.")
        End If
        Return bRet
    End Function

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        DeleteChecked(pnlItemNormal)
    End Sub

    Private Sub btnDel3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel3D.Click
        DeleteChecked(pnlItem3D)
    End Sub

    ''' <summary>
    ''' Checked rows are collected first and removed in a second pass, because removing controls
    ''' while enumerating oPanel.Controls would change the collection being walked.
    ''' </summary>
    Private Sub DeleteChecked(ByVal oPanel As Panel)
        Dim avArticoli As SortedList = New SortedList()
        Dim oArticolo As usrArticoliChecker

        ' The loop variable is typed usrArticoliChecker, so the panel must hold only those rows,
        ' as the add and load paths put there.
        For Each oArticolo In oPanel.Controls
            If CBool(oArticolo.Checked) Then
                ' Keys 0, 1, 2… come from the running count, so the SortedList keeps the rows in
                ' the order they were found.
                avArticoli.Add(avArticoli.Count(), oArticolo)
            End If
        Next

        Dim de As DictionaryEntry
        For Each de In avArticoli
            oPanel.Controls.Remove(DirectCast(de.Value, usrArticoliChecker))
        Next
    End Sub

    ''' <summary>
    ''' Closes without saving. Only private connections found open are closed and disposed, and
    ''' shared connections from mdlMain are left untouched.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        If oPrivateConnectionCinema IsNot Nothing AndAlso oPrivateConnectionCinema.State = ConnectionState.Open Then
            oPrivateConnectionCinema.Close()
            oPrivateConnectionCinema.Dispose()
        End If
        If oPrivateConnectionEvolution IsNot Nothing AndAlso oPrivateConnectionEvolution.State = ConnectionState.Open Then
            oPrivateConnectionEvolution.Close()
            oPrivateConnectionEvolution.Dispose()
        End If
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Salva runs before the connections are closed because it needs them. It also empties both
        ' panels as it saves, so nothing reads the panels after this.
        Salva()
        If oPrivateConnectionCinema IsNot Nothing AndAlso oPrivateConnectionCinema.State = ConnectionState.Open Then
            oPrivateConnectionCinema.Close()
            oPrivateConnectionCinema.Dispose()
        End If
        If oPrivateConnectionEvolution IsNot Nothing AndAlso oPrivateConnectionEvolution.State = ConnectionState.Open Then
            oPrivateConnectionEvolution.Close()
            oPrivateConnectionEvolution.Dispose()
        End If
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Picks or opens each connection, then loads settings only if both are open. Otherwise the
    ''' form keeps its designer defaults.
    ''' </summary>
    Private Sub LoadImpostazioni()
        Dim oConnCinema As Priradex.Data.IConnection = Nothing, oConnEvolution As Priradex.Data.IConnection = Nothing
        If oPrivateConnectionCinema Is Nothing Then
            oConnCinema = mdlMain.GetConnessione("CINEMA")
        Else
            oConnCinema = oPrivateConnectionCinema
            ' A failed Open is swallowed here. The State test below then skips loading.
            Try
                If oConnCinema.State <> ConnectionState.Open Then
                    oConnCinema.Open()
                End If
            Catch ex As Exception

            End Try
        End If
        If oPrivateConnectionEvolution Is Nothing Then
            oConnEvolution = mdlMain.GetConnessione("EVOLUTION")
        Else
            oConnEvolution = oPrivateConnectionEvolution
            Try
                If oConnEvolution.State <> ConnectionState.Open Then
                    oConnEvolution.Open()
                End If
            Catch ex As Exception

            End Try
        End If

        If oConnCinema.State = ConnectionState.Open AndAlso oConnEvolution.State = ConnectionState.Open Then
            Try
                Dim cSql As String = ""
                Dim oRs As Priradex.Data.IRecordSet = Nothing

                ' The PARAMETRI_CASSA property name comes from the checkbox Tag. A matching row
                ' with value ABILITATO checks the box.
                cSql = "select * from PARAMETRI_CASSA where PROPERTY_NAME = '" & chkScontriniInCassa.Tag & "' and PROPERTY_VALUE = 'ABILITATO'"
                oRs = oConnCinema.ExecuteQuery(cSql)
                chkScontriniInCassa.Checked = Not oRs.EOF

                oRs.Close()
                ' Queries the Oracle data dictionary for a CODICE_GRUPPO column on EVO_CODE and
                ' adds it with default 0 when absent. This lets the select below and Salva's
                ' insert work on a table that lacks it.
                cSql = "select column_name from user_tab_columns where table_name = 'EVO_CODE' and column_name = 'CODICE_GRUPPO'"
                oRs = oConnCinema.ExecuteQuery(cSql)
                If oRs.EOF Then
                    cSql = "alter table EVO_CODE add(CODICE_GRUPPO NUMBER DEFAULT 0)"
                    oConnCinema.ExecuteNonQuery(cSql, False)
                End If
                oRs.Close()
                cSql = "select * from ARTICOLI_CINEMA_PARAMS where PROPERTY = 'UNO_SCONTRINO_PER_BIGLIETTO' and VALUE = 'ABILITATO'"
                oRs = oConnEvolution.ExecuteQuery(cSql)
                ' Setting this box fires chkUnaVenditaUnoScontrino_CheckedChanged, which already
                ' sets the enabled state of chkInfoBigliettoSuScontrino.
                chkUnaVenditaUnoScontrino.Checked = Not oRs.EOF
                oRs.Close()
                ' INFO_BIGLIETTO_SU_SCONTRINO is read only when UNO_SCONTRINO_PER_BIGLIETTO is
                ' enabled. Otherwise it is forced off and disabled.
                If Not chkUnaVenditaUnoScontrino.Checked Then
                    chkInfoBigliettoSuScontrino.Checked = False
                    chkInfoBigliettoSuScontrino.Enabled = False
                Else
                    chkInfoBigliettoSuScontrino.Enabled = True
                    cSql = "select * from ARTICOLI_CINEMA_PARAMS where PROPERTY = 'INFO_BIGLIETTO_SU_SCONTRINO' and VALUE = 'ABILITATO'"
                    oRs = oConnEvolution.ExecuteQuery(cSql)
                    chkInfoBigliettoSuScontrino.Checked = Not oRs.EOF
                    oRs.Close()
                End If

                ' Both panels are cleared before the rebuild so a reload, such as the one after
                ' btnEditArticoli_Click, does not duplicate rows.
                Me.pnlItemNormal.Controls.Clear()
                Me.pnlItem3D.Controls.Clear()
                ' nvl turns nulls into 0 or an empty string so the ToString and CLng calls below
                ' get values. Ordering by FLAG3D, ORDINE makes each panel receive its rows in
                ' their saved order.
                cSql = "select nvl(idarticolo,0) as idarticolo, nvl(descr,'') as descr, nvl(flag3d,0) as flag3d, nvl(idtipobigl,0) as idtipobigl, nvl(codice_gruppo, 0) as codice_gruppo from EVO_CODE order by FLAG3D, ORDINE"
                oRs = oConnCinema.ExecuteQuery(cSql)
                While Not oRs.EOF
                    Dim oCtl As usrArticoliChecker = New usrArticoliChecker()
                    oCtl.Descrizione = oRs.Fields("descr").Value.ToString()
                    oCtl.Codice = oRs.Fields("idarticolo").Value.ToString()
                    oCtl.IdTipoBigl = CLng(oRs.Fields("idtipobigl").Value.ToString())
                    oCtl.CodiceGruppo = CLng(oRs.Fields("codice_gruppo").Value.ToString())
                    oCtl.AssignArticoli()
                    oCtl.Dock = DockStyle.Top
                    ' Only flag3d "1" goes to the 3D panel, and any other value goes to the normal
                    ' panel. Adding a row checks the matching option. A panel that receives no
                    ' rows leaves its checkbox as it was.
                    If oRs.Fields("flag3d").Value.ToString() = "1" Then
                        ' TabIndex becomes 1, 2, 3… in query order within each panel. Salva later
                        ' reads it back to rebuild ORDINE, so three 3D rows loaded as TabIndex 1,
                        ' 2, 3 are saved as ORDINE 1, 2, 3.
                        oCtl.TabIndex = Me.pnlItem3D.Controls.Count + 1
                        Me.pnlItem3D.Controls.Add(oCtl)
                        chk3D.Checked = True
                    Else
                        oCtl.TabIndex = Me.pnlItemNormal.Controls.Count + 1
                        Me.pnlItemNormal.Controls.Add(oCtl)
                        chkNormal.Checked = True
                    End If
                    oCtl.Visible = True
                    ' As in btnAdd_Click, BringToFront with Top docking stacks the rows top to
                    ' bottom in the order they arrive.
                    oCtl.BringToFront()
                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Replaces every saved setting in both schemas inside one transaction per connection. Rows are
    ''' written in TabIndex order and removed from the panels as they go.
    ''' </summary>
    Private Sub Salva()
        Dim bRet As Boolean = False
        Dim oConnCinema As Priradex.Data.IConnection = Nothing, oConnEvolution As Priradex.Data.IConnection = Nothing

        If oPrivateConnectionCinema Is Nothing Then
            oConnCinema = mdlMain.GetConnessione("CINEMA")
        Else
            oConnCinema = oPrivateConnectionCinema
            Try
                If oConnCinema.State <> ConnectionState.Open Then
                    oConnCinema.Open()
                End If
            Catch ex As Exception

            End Try
        End If
        If oPrivateConnectionEvolution Is Nothing Then
            oConnEvolution = mdlMain.GetConnessione("EVOLUTION")
        Else
            oConnEvolution = oPrivateConnectionEvolution
            Try
                If oConnEvolution.State <> ConnectionState.Open Then
                    oConnEvolution.Open()
                End If
            Catch ex As Exception

            End Try
        End If

        ' Nothing is written unless both connections are open. An exception from the transaction
        ' code below is swallowed by the outer Catch.
        If oConnCinema.State = ConnectionState.Open AndAlso oConnEvolution.State = ConnectionState.Open Then
            Dim nCounter As Long, nLastTabIndex As Long = 0, bExit As Boolean = False

            Try
                Dim cSql As String = ""

                ' Both transactions stay open until the bRet decision at the end, so the
                ' delete-then-insert steps are all kept or all rolled back together.
                oConnCinema.BeginTransaction()
                oConnEvolution.BeginTransaction()
                Try

                    ' Resets MASCHERA_FOR_EVOBOX by deleting it and writing one DISABILITATO row
                    ' for each row in CASSE.
                    cSql = "DELETE FROM PROPERTY_CASSE WHERE PROPERTY = 'MASCHERA_FOR_EVOBOX'"
                    oConnCinema.ExecuteNonQuery(cSql, False)
                    cSql = "INSERT INTO PROPERTY_CASSE SELECT IDCASSA, 'MASCHERA_FOR_EVOBOX' AS PROPERTY, 'DISABILITATO' AS VALUE FROM CASSE"
                    oConnCinema.ExecuteNonQuery(cSql, False)

                    ' The delete followed by an insert leaves exactly one PARAMETRI_CASSA row for
                    ' this Tag, which LoadImpostazioni reads back.
                    cSql = "delete from PARAMETRI_CASSA where PROPERTY_NAME = '" & chkScontriniInCassa.Tag & "'"
                    oConnCinema.ExecuteNonQuery(cSql, False)

                    cSql = "insert into PARAMETRI_CASSA (PROPERTY_NAME, PROPERTY_VALUE) values ('" & chkScontriniInCassa.Tag & "','" & IIf(chkScontriniInCassa.Checked, "ABILITATO", "DISABILITATO") & "')"
                    oConnCinema.ExecuteNonQuery(cSql, False)

                    ' Enabled is tested as well because unchecking chkScontriniInCassa both clears
                    ' and disables chkSaveCasse.
                    If chkSaveCasse.Enabled AndAlso chkSaveCasse.Checked Then

                        Dim ctrSave As Control

                        ' With a private connection, SaveImpostazioneCasse reuses the same
                        ' connection object, so its writes fall inside this transaction. Controls
                        ' that are neither CheckBox nor TextBox write nothing.
                        For Each ctrSave In grpCasse.Controls
                            SaveImpostazioneCasse(ctrSave)
                        Next
                    End If

                    ' EVO_CODE, ARTICOLI_CINEMA_PARAMS and ARTICOLI_CINEMA are wiped and then
                    ' rebuilt entirely from the form's current state.
                    cSql = "delete from EVO_CODE"
                    oConnCinema.ExecuteNonQuery(cSql, False)

                    cSql = "delete from ARTICOLI_CINEMA_PARAMS"
                    oConnEvolution.ExecuteNonQuery(cSql, False)
                    cSql = "insert into ARTICOLI_CINEMA_PARAMS (PROPERTY, VALUE) values ('UNO_SCONTRINO_PER_BIGLIETTO','" & IIf(chkUnaVenditaUnoScontrino.Checked, "ABILITATO", "DISABILITATO") & "')"
                    oConnEvolution.ExecuteNonQuery(cSql, False)

                    cSql = "insert into ARTICOLI_CINEMA_PARAMS (PROPERTY, VALUE) values ('INFO_BIGLIETTO_SU_SCONTRINO','" & IIf(chkInfoBigliettoSuScontrino.Checked, "ABILITATO", "DISABILITATO") & "')"
                    oConnEvolution.ExecuteNonQuery(cSql, False)

                    cSql = "delete from ARTICOLI_CINEMA"
                    oConnEvolution.ExecuteNonQuery(cSql, False)

                    ' With both options off, the tables stay empty and bRet is True, so the empty
                    ' state is kept.
                    If Not chkNormal.Checked AndAlso Not chk3D.Checked Then
                        bRet = True
                    Else
                        If chkNormal.Checked Then
                            bRet = True
                            nCounter = 0
                            ' A selection loop: each pass finds the lowest TabIndex, inserts that
                            ' row with the next ORDINE, and removes it, until the panel is empty.
                            ' Example: TabIndex 3, 1, 2 are saved as ORDINE 1, 2, 3 for TabIndex
                            ' 1, 2, 3. With a tie, the first matching row in Controls order goes
                            ' first.
                            While pnlItemNormal.Controls.Count > 0
                                nLastTabIndex = -1 : bExit = False
                                Dim oCtl As usrArticoliChecker
                                For Each oCtl In pnlItemNormal.Controls
                                    If nLastTabIndex = -1 OrElse oCtl.TabIndex < nLastTabIndex Then
                                        nLastTabIndex = oCtl.TabIndex
                                    End If
                                Next
                                For Each oCtl In pnlItemNormal.Controls
                                    If oCtl.TabIndex = nLastTabIndex Then
                                        bExit = True
                                        nCounter += 1

                                        ' Quotes in the description are doubled for the SQL
                                        ' literal, and FLAG3D is written as 0. Codice is inserted
                                        ' unquoted as a number.
                                        cSql = "insert into EVO_CODE (IDARTICOLO, DESCR, ORDINE, FLAG3D, IDTIPOBIGL, CODICE_GRUPPO) values  (" &
                                                oCtl.Codice & ",'" & oCtl.Descrizione.Replace("'", "''") & "'," & nCounter.ToString() & ",0," & oCtl.IdTipoBigl.ToString() & "," & oCtl.CodiceGruppo.ToString() & ")"
                                        ' bRet is overwritten by each ARTICOLI_CINEMA insert that
                                        ' follows. A failed insert does not stop the loop; only
                                        ' the value bRet holds at the end decides commit or
                                        ' rollback.
                                        bRet = oConnCinema.ExecuteNonQuery(cSql, False) > 0
                                        If bRet Then
                                            For Each de As DictionaryEntry In oCtl.ListaChecked
                                                cSql = "insert into ARTICOLI_CINEMA (IDARTICOLO, CODICE_CINEMA) values (" & CLng(de.Value).ToString() & "," & oCtl.Codice & ")"
                                                bRet = oConnEvolution.ExecuteNonQuery(cSql, False) > 0
                                            Next
                                        End If
                                        ' Removing the control inside For Each is followed at once
                                        ' by Exit For, so the enumeration does not continue over
                                        ' the changed collection.
                                        pnlItemNormal.Controls.Remove(oCtl)
                                        Exit For
                                    End If
                                Next
                                ' When a pass finds no row to save, the While loop ends.
                                If Not bExit Then
                                    Exit While
                                End If
                            End While
                        End If
                        ' The 3D rows are saved when the normal save left bRet True or normal is
                        ' off. After a failed normal save they are skipped, and bRet stays False
                        ' so both transactions roll back.
                        If chk3D.Checked AndAlso (bRet OrElse Not chkNormal.Checked) Then
                            bRet = True
                            ' ORDINE restarts at 1 for the 3D rows, matching the per-FLAG3D
                            ' ordering used in LoadImpostazioni.
                            nCounter = 0
                            While pnlItem3D.Controls.Count > 0
                                nLastTabIndex = -1 : bExit = False
                                Dim oCtl As usrArticoliChecker
                                For Each oCtl In pnlItem3D.Controls
                                    If nLastTabIndex = -1 OrElse oCtl.TabIndex < nLastTabIndex Then
                                        nLastTabIndex = oCtl.TabIndex
                                    End If
                                Next
                                For Each oCtl In pnlItem3D.Controls
                                    If oCtl.TabIndex = nLastTabIndex Then
                                        bExit = True
                                        nCounter += 1

                                        ' Same insert as the normal panel, but with FLAG3D 1.
                                        cSql = "insert into EVO_CODE (IDARTICOLO, DESCR, ORDINE, FLAG3D, IDTIPOBIGL, CODICE_GRUPPO) values  (" &
                                                oCtl.Codice & ",'" & oCtl.Descrizione.Replace("'", "''") & "'," & nCounter.ToString() & ",1," & oCtl.IdTipoBigl.ToString() & "," & oCtl.CodiceGruppo.ToString() & ")"
                                        bRet = oConnCinema.ExecuteNonQuery(cSql, False) > 0
                                        If bRet Then
                                            For Each de As DictionaryEntry In oCtl.ListaChecked
                                                cSql = "insert into ARTICOLI_CINEMA (IDARTICOLO, CODICE_CINEMA) values (" & CLng(de.Value).ToString() & "," & oCtl.Codice & ")"
                                                bRet = oConnEvolution.ExecuteNonQuery(cSql, False) > 0
                                            Next
                                        End If
                                        pnlItem3D.Controls.Remove(oCtl)
                                        Exit For
                                    End If
                                Next
                                If Not bExit Then
                                    Exit While
                                End If
                            End While
                        End If
                    End If
                Catch ex As Exception
                    bRet = False
                End Try
                ' An exception inside the inner Try clears bRet, so both transactions are rolled
                ' back.
                If bRet Then
                    oConnCinema.EndTransaction()
                    oConnEvolution.EndTransaction()
                Else
                    oConnCinema.RollBack()
                    oConnEvolution.RollBack()
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Writes one per-cassa setting described by a control's Tag, in the form "table.column=value"
    ''' or "table." with nothing after the dot. A CheckBox yields ABILITATO or DISABILITATO, and a
    ''' TextBox yields its text.
    ''' </summary>
    Private Sub SaveImpostazioneCasse(ByVal oCtl As Control)
        Dim cSql As String = ""
        Dim oConnCinema As Priradex.Data.IConnection = Nothing
        If oPrivateConnectionCinema Is Nothing Then
            oConnCinema = mdlMain.GetConnessione("CINEMA")
        Else
            oConnCinema = oPrivateConnectionCinema
            Try
                If oConnCinema.State <> ConnectionState.Open Then
                    oConnCinema.Open()
                End If
            Catch ex As Exception

            End Try
        End If

        Dim cProp As String = "", cVar As String = "", cVal As String = ""

        Try
            ' A failed cast to CheckBox falls through to the TextBox attempt. A control of any
            ' other type leaves cProp empty, so nothing is written.
            Dim oChk As CheckBox = DirectCast(oCtl, CheckBox)
            cProp = oChk.Tag.ToString().Split("."c)(0)
            cVar = oChk.Tag.ToString().Split("."c)(1)
            cVal = IIf(oChk.Checked, "ABILITATO", "DISABILITATO")
        Catch ex As Exception
            Try
                Dim oTxt As TextBox
                oTxt = DirectCast(oCtl, TextBox)
                cProp = oTxt.Tag.ToString().Split("."c)(0)
                cVar = oTxt.Tag.ToString().Split("."c)(1)
                cVal = oTxt.Text
            Catch ex1 As Exception

            End Try
        End Try

        ' With no column part, the value is treated as a number and written as one two-column row
        ' per CASSE.IDCASSA.
        If cProp.Trim() <> "" Then
            Try
                If cVar.Trim() = "" Then
                    ' CDbl parses with the current culture, while InvariantCulture formats with a
                    ' dot decimal. For example, "1" is written as 1. Text CDbl cannot convert
                    ' throws before the delete has run, and the catch below swallows it.
                    Dim cNum As String = CDbl(cVal).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    cSql = "delete from " & cProp
                    oConnCinema.ExecuteNonQuery(cSql, False)
                    cSql = "insert into " & cProp & " select CASSE.IDCASSA, " & cNum & " from CASSE"
                    oConnCinema.ExecuteNonQuery(cSql, False)
                Else
                    ' For Tag "T.C=V" on a checked box, rows of T where C = 'V' are deleted and
                    ' (IDCASSA, 'V', 'ABILITATO') is inserted for every cassa, so T needs three
                    ' columns in that order. A column part without "=" throws at Split(1), and the
                    ' exception is swallowed.
                    cSql = "delete from " & cProp & " where " & cVar.Split("="c)(0) & " = '" & cVar.Split("="c)(1).Replace("'", "''") & "'"
                    oConnCinema.ExecuteNonQuery(cSql, False)
                    cSql = "insert into " & cProp & " select CASSE.IDCASSA, '" & cVar.Split("="c)(1).Replace("'", "''") & "','" & cVal.Replace("'", "''") & "' from CASSE"
                    oConnCinema.ExecuteNonQuery(cSql, False)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Exits silently when no open evolution connection is available. Otherwise it shows the
    ''' articles dialog modally on that connection.
    ''' </summary>
    Private Sub btnEditArticoli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditArticoli.Click
        Dim oConnEvolution As Priradex.Data.IConnection = Nothing

        If oPrivateConnectionEvolution Is Nothing Then
            oConnEvolution = mdlMain.GetConnessione("EVOLUTION")
        Else
            oConnEvolution = oPrivateConnectionEvolution
            Try
                If oConnEvolution.State <> ConnectionState.Open Then
                    oConnEvolution.Open()
                End If
            Catch ex As Exception

            End Try
        End If
        If oConnEvolution Is Nothing OrElse oConnEvolution.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim o As MelnoTia.frmMainArticoli = New MelnoTia.frmMainArticoli(oConnEvolution)
        o.ShowDialog()
        ' The shared reset on usrArticoliChecker runs before LoadImpostazioni rebuilds both panels
        ' from the database. Rows added or deleted on the form and not yet saved are discarded.
        usrArticoliChecker.ResetListaArticoli()
        LoadImpostazioni()
    End Sub

    ''' <summary>
    ''' Applies the same rule LoadImpostazioni uses: the ticket-info option is usable only when
    ''' UNO_SCONTRINO_PER_BIGLIETTO is checked, and it is cleared when disabled.
    ''' </summary>
    Private Sub chkUnaVenditaUnoScontrino_CheckedChanged(sender As Object, e As EventArgs) Handles chkUnaVenditaUnoScontrino.CheckedChanged
        chkInfoBigliettoSuScontrino.Enabled = chkUnaVenditaUnoScontrino.Checked
        If Not chkInfoBigliettoSuScontrino.Enabled Then
            chkInfoBigliettoSuScontrino.Checked = False
        End If
    End Sub

End Class
