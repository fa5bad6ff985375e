' Edits and saves one "anagrafica" row, either a company (rag_soc) or a private person (cognome
' and nome), and lets the user move through lstAnagrafica and pick address data from lookup grids.
' EditPrivato loads a row into the text boxes and sets nIdAnagraficaSave. btnSaveAzienda_Click
' then calls SaveAzienda, which runs the name, CheckCF_PI and ControllaLocalita checks, takes
' default codes from the nIdAnagraficaDefault row, and inserts or updates depending on
' nIdAnagraficaSave. After a successful save, the cached clsAnagraficaList entry is refreshed.
' While code fills fields, lAssign is True; ImpostaGrigliaIndirizzo ignores calls during that
' time. NascondiGriglieLocalita hides every lookup grid whenever focus moves to another editor
' field.
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data

Partial Public Class frmAnagraficaFatturazione
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Switches the editor to private-person mode and, when nIdLoad is positive, fills the fields
    ''' from that row. nIdAnagraficaSave is reset to 0 first, so a save with no id loaded always
    ''' inserts a new row.
    ''' </summary>
    Private Sub EditPrivato(Optional ByVal nIdLoad As Long = 0)
        NascondiGriglieLocalita()
        chkAzienda.Checked = False
        chkPrivato.Checked = True
        txtRagSoc.Text = ""
        txtRagSoc.Enabled = False
        txtCognome.Enabled = True
        txtNome.Enabled = True
        txtCognome.Focus()
        txtCognome.SelectAll()
        ' SaveAzienda reads this value to choose between insert (0 or a missing row) and update.
        nIdAnagraficaSave = 0
        If nIdLoad > 0 Then
            nIdAnagraficaSave = nIdLoad
            Try
                Dim cQuery As String = "select * from anagrafica where idanagrafica = " & nIdLoad.ToString

                Dim oRs As IRecordSet = oConnection.ExecuteQuery(cQuery)

                ' Held True while the loaded values are written, so lookup-grid code that checks
                ' lAssign does not react to these programmatic edits.
                lAssign = True

                txtNome.Text = IIf(oRs.Fields("nome").IsNull, "", oRs.Fields("nome").Value.ToString)

                txtCognome.Text = IIf(oRs.Fields("cognome").IsNull, "", oRs.Fields("cognome").Value.ToString)

                txtIndirizzo.Text = IIf(oRs.Fields("indirizzo").IsNull, "", oRs.Fields("indirizzo").Value.ToString)

                txtCivico.Text = IIf(oRs.Fields("civico").IsNull, "", oRs.Fields("civico").Value.ToString)

                txtLocalita.Text = IIf(oRs.Fields("localita").IsNull, "", oRs.Fields("localita").Value.ToString)

                txtCap.Text = IIf(oRs.Fields("cap").IsNull, "", oRs.Fields("cap").Value.ToString)

                txtProvincia.Text = IIf(oRs.Fields("prov").IsNull, "", oRs.Fields("prov").Value)

                txtNazione.Text = IIf(oRs.Fields("idnaz").IsNull, "", oRs.Fields("idnaz").Value)

                txtPIazienda.Text = IIf(oRs.Fields("partita_iva").IsNull, "", oRs.Fields("partita_iva").Value.ToString)

                txtCFazienda.Text = IIf(oRs.Fields("cod_fisc").IsNull, "", oRs.Fields("cod_fisc").Value.ToString)

                lAssign = False

                oRs.Close()

            Catch ex As Exception
                ' Cleared on error too; otherwise later ImpostaGrigliaIndirizzo calls would keep
                ' doing nothing.
                lAssign = False
                Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Selects and scrolls to the first list item whose text starts with the typed text, searching
    ''' sub-items as well, from index 0. Clearing the box clears the selection.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.TextChanged
        If txtSearch.Text <> "" Then
            If lstAnagrafica.Items.Count > 0 Then
                Dim item = lstAnagrafica.FindItemWithText(txtSearch.Text, True, 0)
                If item IsNot Nothing Then
                    lstAnagrafica.SelectedIndices.Clear()
                    lstAnagrafica.SelectedIndices.Add(item.Index)
                    item.Selected = True
                    item.EnsureVisible()
                End If
            End If
        Else
            lstAnagrafica.SelectedIndices.Clear()
        End If
    End Sub

    Private Sub btnCloseEditor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCloseEditor.Click
        NascondiGriglieLocalita()
        ApriRicerca(True)
    End Sub

    ''' <summary>
    ''' Saves with the provider check enabled. On success it either reloads the whole list, when no
    ''' collection is cached yet, or replaces only the cached entry for the saved id with a freshly
    ''' read clsAnagrafica.
    ''' </summary>
    Private Sub btnSaveAzienda_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAzienda.Click
        NascondiGriglieLocalita()
        If SaveAzienda(True) Then
            If clsAnagraficaList.CollectionAnagrafica Is Nothing Then
                LoadListaAnagrafica()
                FillListaAnagrafica()
            Else
                clsAnagraficaList.List(nIdAnagrafica) = New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagrafica, oConnection)
            End If
            EndOperazioni()
            ' Setting DialogResult closes the form when it was shown as a dialog and reports OK to
            ' the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If
    End Sub

    ''' <summary>
    ''' With nothing selected, selects the first item; otherwise moves the selection up one row. At
    ''' the top, index -1 throws inside the Try, and because the selection was already cleared,
    ''' nothing stays selected.
    ''' </summary>
    Private Sub btnUP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUP.Click
        If lstAnagrafica.SelectedIndices.Count = 0 Then
            lstAnagrafica.SelectedIndices.Add(0)
        Else
            Dim item = lstAnagrafica.SelectedItems(0)
            lstAnagrafica.SelectedIndices.Clear()
            Try
                lstAnagrafica.SelectedIndices.Add(item.Index - 1)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mirror of btnUP_Click. Past the last item the Add throws and is swallowed, leaving the list
    ''' with no selection, so the next click restarts at item 0.
    ''' </summary>
    Private Sub btnDN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDN.Click
        If lstAnagrafica.SelectedIndices.Count = 0 Then
            lstAnagrafica.SelectedIndices.Add(0)
        Else
            Dim item = lstAnagrafica.SelectedItems(0)
            lstAnagrafica.SelectedIndices.Clear()
            Try
                lstAnagrafica.SelectedIndices.Add(item.Index + 1)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Checks the address fields in a fixed order: indirizzo, localita, cap, provincia, nazione,
    ''' civico. It stops at the first one that is blank after trimming and focuses it. Example: if
    ''' indirizzo is filled and cap is blank, cap gets focus and False is returned without civico
    ''' being checked.
    ''' </summary>
    Private Function ControllaLocalita() As Boolean
        Dim lRet As Boolean = True
        If lRet Then
            lRet = txtIndirizzo.Text.Trim <> ""
            If Not lRet Then
                txtIndirizzo.Focus()
            End If
        End If
        If lRet Then
            lRet = txtLocalita.Text.Trim <> ""
            If Not lRet Then
                txtLocalita.Focus()
            End If
        End If
        If lRet Then
            lRet = txtCap.Text.Trim <> ""
            If Not lRet Then
                txtCap.Focus()
            End If
        End If
        If lRet Then
            lRet = txtProvincia.Text.Trim <> ""
            If Not lRet Then
                txtProvincia.Focus()
            End If
        End If
        If lRet Then
            lRet = txtNazione.Text.Trim <> ""
            If Not lRet Then
                txtNazione.Focus()
            End If
        End If
        If lRet Then
            lRet = txtCivico.Text.Trim <> ""
            If Not lRet Then
                txtCivico.Focus()
            End If
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Validates a value as either a 16-character code or an 11-digit number; any other length
    ''' fails. For 16 characters, positions 1-6, 9, 12 and 16 must be letters (case ignored) and
    ''' positions 7-8, 10-11 and 13-15 must be digits, so "ABCDEF12G34H567I" passes. On failure
    ''' cError receives "&lt;cDesc&gt; non valido/a".
    ''' </summary>
    Private Function CheckCF_PI(ByVal cValue As String, ByVal cDesc As String, ByRef cError As String) As Boolean
        Dim lRet As Boolean = True
        cError = ""
        If cValue.Length = 16 Then

            Dim n As Integer = 0
            For Each sChar As Char In cValue
                ' Upper-casing here means lowercase letters also pass the letter positions. The
                ' 11-character branch below does no conversion, because it accepts only digits.
                Dim c As String = sChar.ToString.ToUpper
                n = n + 1
                If (n >= 1 And n <= 6) OrElse n = 9 OrElse n = 12 OrElse n = 16 Then
                    If Not ("ABCDEFGHIJKLMNOPQRSTUVWXYZ".Contains(c)) Then
                        lRet = False
                        Exit For
                    End If
                ElseIf (n >= 7 And n <= 8) OrElse (n >= 10 And n <= 11) OrElse (n >= 13 And n <= 15) Then
                    If Not ("0123456789".Contains(c)) Then
                        lRet = False
                        Exit For
                    End If
                End If
            Next

        ElseIf cValue.Length = 11 Then
            For Each sChar As Char In cValue
                If Not ("0123456789".Contains(sChar)) Then
                    lRet = False
                    Exit For
                End If
            Next

        Else
            lRet = False
        End If

        If Not lRet Then
            ' cError is cleared at entry, so it holds only this one message when the call returns.
            cError = cError & IIf(cError.Trim = "", "", vbCrLf) & String.Format("{0} non valido/a", cDesc)
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Returns True only when the row was written and, if requested, the provider check passed or
    ''' the user chose to continue. Any exception also makes it return False, and no message is
    ''' shown.
    ''' </summary>
    Private Function SaveAzienda(ByVal lCheckAnagrafica As Boolean) As Boolean
        Dim lRet As Boolean = True

        Dim nomefisc As String = ""
        Dim rag_soc As String = ""
        Dim azienda_nome As String = ""
        Dim azienda_cognome As String = ""
        Dim partita_iva As String = ""
        Dim cod_fisc As String = ""
        Dim azienda_valuta As String = ""
        Dim nIdListino As Long = 0
        Dim nIdPagamento As Long = 0
        Dim nIdModPagamento As Long = 0
        Dim nIdTipoGiacenza As Long = 0
        Dim nIdIVA As Long = 0, nIdCategoria As Long = 0

        Dim azienda_indirizzo As String = ""
        Dim azienda_localita As String = ""
        Dim azienda_civico As String = ""
        Dim azienda_provincia As String = ""
        Dim azienda_cap As String = ""
        Dim nazione As String = ""

        Try
            ' Companies need only rag_soc. Private persons need both cognome and nome, and cognome
            ' is checked first, so it gets focus when both are blank.
            If chkAzienda.Checked Then
                lRet = txtRagSoc.Text.Trim <> ""
                If Not lRet Then
                    txtRagSoc.Focus()
                    txtRagSoc.SelectAll()
                End If
            Else
                lRet = txtCognome.Text.Trim <> ""
                If Not lRet Then
                    txtCognome.Focus()
                    txtCognome.SelectAll()
                End If
                If lRet Then
                    lRet = txtNome.Text.Trim <> ""
                    If Not lRet Then
                        txtNome.Focus()
                        txtNome.SelectAll()
                    End If
                End If
            End If

            If lRet Then

                ' At least one of the two codes must be filled. If both are blank, the save stops
                ' with focus on the partita IVA box and no message.
                lRet = txtCFazienda.Text.Trim <> "" Or txtPIazienda.Text.Trim <> ""
                If lRet Then
                    Dim cError As String = ""
                    Dim cError_PI As String = ""
                    ' Both fields go through CheckCF_PI, and the non-short-circuit And makes both
                    ' calls run so both error texts are built. A blank field has length 0 and
                    ' fails, so filling only one code still raises the "Proseguire comunque ?"
                    ' question.
                    lRet = CheckCF_PI(txtCFazienda.Text, "Codice Fiscale", cError) And CheckCF_PI(txtPIazienda.Text, "Partita IVA", cError_PI)
                    If Not lRet Then
                        lRet = MessageQuestion(cError & IIf(cError.Trim <> "", vbCrLf, "") & cError_PI & vbCrLf & "Proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    End If
                End If
                If Not lRet Then
                    txtPIazienda.Focus()
                End If


            End If

            If lRet Then
                lRet = ControllaLocalita()
            End If

            If lRet Then

                ' descr receives rag_soc for companies, or surname and first name joined by one
                ' space for private persons. Example: surname "AB" with an empty first name gives
                ' "AB", with no trailing space.
                If chkAzienda.Checked Then
                    rag_soc = txtRagSoc.Text.Trim
                    nomefisc = rag_soc
                Else
                    azienda_nome = txtNome.Text.Trim
                    azienda_cognome = txtCognome.Text.Trim
                    nomefisc = (azienda_cognome.Trim & " " & azienda_nome.Trim).Trim
                End If

                cod_fisc = txtCFazienda.Text.Trim
                partita_iva = txtPIazienda.Text.Trim

                azienda_indirizzo = txtIndirizzo.Text
                azienda_localita = txtLocalita.Text
                azienda_civico = txtCivico.Text
                azienda_provincia = txtProvincia.Text
                azienda_cap = txtCap.Text
                nazione = txtNazione.Text

                Dim cQuery As String = ""

                Dim oRs As IRecordSet = Nothing

                ' The row with id nIdAnagraficaDefault provides payment mode, payment terms, price
                ' list, currency, VAT and category. If that row is missing, these stay 0 or empty.
                cQuery = "select * from anagrafica where idanagrafica = " & nIdAnagraficaDefault.ToString

                oRs = oConnection.ExecuteQuery(cQuery)

                If Not oRs.EOF Then

                    If Not oRs.Fields("idmod_pag").IsNull Then
                        nIdModPagamento = CType(oRs.Fields("idmod_pag").Value, Long)
                    End If

                    If Not oRs.Fields("idcond_pag").IsNull Then
                        nIdPagamento = CType(oRs.Fields("idcond_pag").Value, Long)
                    End If

                    If Not oRs.Fields("idtipo_listino").IsNull Then
                        nIdListino = CType(oRs.Fields("idtipo_listino").Value, Long)
                    End If
                    If Not oRs.Fields("idvaluta").IsNull Then
                        azienda_valuta = oRs.Fields("idvaluta").Value.ToString
                    End If

                    If Not oRs.Fields("idiva").IsNull Then
                        nIdIVA = CType(oRs.Fields("idiva").Value, Long)
                    End If

                    If Not oRs.Fields("idcategoria").IsNull Then
                        nIdCategoria = CType(oRs.Fields("idcategoria").Value, Long)
                    End If
                End If

                oRs.Close()

                Dim lInsert As Boolean = False

                ' A positive nIdAnagraficaSave that matches no row still leads to an insert. A row
                ' that exists keeps its own idcategoria instead of the default one.
                If nIdAnagraficaSave > 0 Then
                    cQuery = "select * from anagrafica where idanagrafica = " & nIdAnagraficaSave.ToString

                    oRs = oConnection.ExecuteQuery(cQuery)

                    lInsert = oRs.EOF

                    If Not lInsert Then

                        If Not oRs.Fields("idcategoria").IsNull Then
                            nIdCategoria = CType(oRs.Fields("idcategoria").Value, Long)
                        End If

                    End If

                    oRs.Close()
                Else
                    lInsert = True
                End If

                If lInsert Then
                    cQuery = "insert into anagrafica"
                    cQuery &= " ("
                    cQuery &= " idcategoria,"
                    cQuery &= " descr,"
                    cQuery &= " idstato,"

                    cQuery &= " rag_soc,"
                    cQuery &= " nome,"
                    cQuery &= " cognome,"

                    cQuery &= " idvaluta,"
                    cQuery &= " idiva,"
                    cQuery &= " idmod_pag,"
                    cQuery &= " idcond_pag,"
                    cQuery &= " partita_iva,"
                    cQuery &= " cod_fisc,"

                    cQuery &= " idtipo_giacenza,"
                    cQuery &= " idtipo_listino,"

                    cQuery &= " indirizzo,"
                    cQuery &= " civico,"
                    cQuery &= " localita,"
                    cQuery &= " cap,"
                    cQuery &= " prov,"
                    cQuery &= " idnaz"
                    cQuery &= " )"
                    cQuery &= " values"
                    cQuery &= " ("

                    ' On insert, a non-null oCategoriaDefault overrides the category read from the
                    ' default row.
                    If Not oCategoriaDefault Is Nothing Then
                        nIdCategoria = oCategoriaDefault.IdCategoria
                    End If
                    cQuery &= " " & nIdCategoria.ToString & ","
                    ' Each text value has its single quotes doubled so it stays inside its SQL
                    ' string literal.
                    cQuery &= " '" & nomefisc.Replace("'", "''") & "',"

                    cQuery &= " 1,"

                    ' Only the columns for the chosen kind are filled; the other kind's name
                    ' columns are written as null. The update below does the same, so switching a
                    ' row between company and person clears the old name columns.
                    If chkAzienda.Checked Then
                        cQuery &= " '" & rag_soc.Replace("'", "''") & "',"
                        cQuery &= " null,"
                        cQuery &= " null,"
                    Else
                        cQuery &= " null,"
                        cQuery &= " '" & azienda_nome.Replace("'", "''") & "',"
                        cQuery &= " '" & azienda_cognome.Replace("'", "''") & "',"
                    End If
                    cQuery &= " '" & azienda_valuta.Replace("'", "''") & "',"
                    cQuery &= " " & nIdIVA.ToString & ","
                    cQuery &= " " & nIdModPagamento.ToString & ","
                    cQuery &= " " & nIdPagamento.ToString & ","
                    cQuery &= " '" & partita_iva.Replace("'", "''") & "',"
                    cQuery &= " '" & cod_fisc.Replace("'", "''") & "',"
                    ' nIdTipoGiacenza is never assigned in this method, so 0 is written here and
                    ' in the update.
                    cQuery &= " " & nIdTipoGiacenza.ToString & ","
                    cQuery &= " " & nIdListino.ToString & ","

                    cQuery &= " '" & azienda_indirizzo.Replace("'", "''") & "',"
                    cQuery &= " '" & azienda_civico.Replace("'", "''") & "',"
                    cQuery &= " '" & azienda_localita.Replace("'", "''") & "',"
                    cQuery &= " '" & azienda_cap.Replace("'", "''") & "',"
                    cQuery &= " '" & azienda_provincia.Replace("'", "''") & "',"
                    cQuery &= " '" & nazione.Replace("'", "''") & "'"

                    cQuery &= " )"

                    ' The result of ExecuteNonQuery, converted to Int64, becomes nIdAnagrafica,
                    ' and the save counts as successful only when it is positive.
                    nIdAnagrafica = Convert.ToInt64(oConnection.ExecuteNonQuery(cQuery, "IDANAGRAFICA", False))
                    lRet = nIdAnagrafica > 0
                Else
                    cQuery = "update anagrafica "
                    cQuery &= " set "
                    cQuery &= " IDSTATO = 1,"
                    cQuery &= " descr = '" & nomefisc.Replace("'", "''") & "',"

                    cQuery &= " idcategoria = " & nIdCategoria.ToString & ","

                    If chkAzienda.Checked Then
                        cQuery &= " rag_soc = '" & rag_soc.Replace("'", "''") & "',"
                        cQuery &= " nome = null,"
                        cQuery &= " cognome = null,"
                    Else
                        cQuery &= " rag_soc = null,"
                        cQuery &= " nome = '" & azienda_nome.Replace("'", "''") & "',"
                        cQuery &= " cognome = '" & azienda_cognome.Replace("'", "''") & "',"
                    End If
                    cQuery &= " idvaluta = '" & azienda_valuta.Replace("'", "''") & "',"
                    cQuery &= " idiva = " & nIdIVA.ToString & ","
                    cQuery &= " idmod_pag = " & nIdModPagamento.ToString & ","
                    cQuery &= " idcond_pag = " & nIdPagamento.ToString & ","
                    cQuery &= " partita_iva = '" & partita_iva.Replace("'", "''") & "',"
                    cQuery &= " cod_fisc = '" & cod_fisc.Replace("'", "''") & "',"

                    cQuery &= " idtipo_giacenza = " & nIdTipoGiacenza.ToString & ","

                    cQuery &= " idtipo_listino = " & nIdListino.ToString & ","

                    cQuery &= " indirizzo = '" & azienda_indirizzo.Replace("'", "''") & "',"
                    cQuery &= " civico = '" & azienda_civico.Replace("'", "''") & "',"
                    cQuery &= " localita = '" & azienda_localita.Replace("'", "''") & "',"
                    cQuery &= " cap = '" & azienda_cap.Replace("'", "''") & "',"
                    cQuery &= " prov = '" & azienda_provincia.Replace("'", "''") & "',"
                    cQuery &= " idnaz = '" & nazione.Replace("'", "''") & "'"
                    cQuery &= " where "
                    cQuery &= " idanagrafica = " & nIdAnagraficaSave.ToString
                    nIdAnagrafica = Convert.ToInt64(oConnection.ExecuteNonQuery(cQuery, "IDANAGRAFICA", False))
                    lRet = nIdAnagrafica > 0
                End If

                If lRet Then
                    If lCheckAnagrafica Then
                        ' The external check runs only when it was requested, a provider exists,
                        ' the user has not disabled it and CanCheckAnagraficaProvider allows it.
                        ' The row has already been written at this point, so returning False here
                        ' does not undo the insert or update.
                        If Not (oCheckerAnagraficaProvider Is Nothing) AndAlso Not AnagraficaProviderDisabled AndAlso CanCheckAnagraficaProvider Then
                            ' CheckAnagrafica is called only when there is no earlier result or
                            ' the provider does not report this id as checked yet.
                            If oCheckAnagraficaResult Is Nothing OrElse Not oCheckerAnagraficaProvider.AnagraficaIsChecked(oConnection, nIdAnagrafica) Then
                                CheckAnagrafica()
                            End If
                            lRet = Not (oCheckAnagraficaResult Is Nothing)
                            If lRet Then
                                oCheckAnagraficaResult.IdAnagrafica = nIdAnagrafica
                                Dim ex As Exception = Nothing
                                oCheckerAnagraficaProvider.LinkAnagrafica(oConnection, oCheckAnagraficaResult, ex)
                                lRet = ex Is Nothing
                            End If
                            ' When a result exists, the final outcome is AnagraficaIsChecked,
                            ' which replaces the outcome of the link step above.
                            If Not (oCheckAnagraficaResult Is Nothing) Then
                                lRet = oCheckerAnagraficaProvider.AnagraficaIsChecked(oConnection, nIdAnagrafica)
                            End If
                            If Not lRet Then
                                MessageExclamation("Anagrafica non verificata.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                lRet = MessageQuestion("Procedere comunque ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                If lRet Then
                                    ' Answering Yes sets AnagraficaProviderDisabled, which makes
                                    ' later saves skip the provider block entirely.
                                    AnagraficaProviderDisabled = MessageQuestion("Disabilitare il controllo delle anagrafiche ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            lRet = False
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Runs only on the first activation, because the flag is set here and never reset in this
    ''' code. The form opens on the search view when the list has items, and on an empty editor
    ''' otherwise.
    ''' </summary>
    Private Sub frmAnagraficaFatturazione_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If Not lFirstActivation Then
            lFirstActivation = True
            If lstAnagrafica.Items.Count > 0 Then
                ApriRicerca(False)
            Else
                ApriEditor(Nothing)
            End If
        End If
    End Sub

#Region "Dati Fiscali"


    ''' <summary>
    ''' Hides any lookup grid left open by another field, so it does not cover this one.
    ''' </summary>
    Private Sub txtRagSoc_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtRagSoc.GotFocus
        NascondiGriglieLocalita()
    End Sub

    Private Sub txtRagSoc_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRagSoc.KeyDown
        ' Enter moves to the next tab stop and wraps after the last control.
        If e.KeyValue = Keys.Enter Then
            Me.SelectNextControl(txtRagSoc, True, True, True, True)
        End If
    End Sub

    Private Sub txtPIazienda_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPIazienda.KeyDown
        If e.KeyValue = Keys.Enter Then
            Me.SelectNextControl(txtPIazienda, True, True, True, True)
        End If
    End Sub

    Private Sub txtCFazienda_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCFazienda.KeyDown
        If e.KeyValue = Keys.Enter Then
            Me.SelectNextControl(txtCFazienda, True, True, True, True)
        End If
    End Sub

#End Region

#Region "Privato"


    Private Sub txtCognome_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtCognome.GotFocus
        NascondiGriglieLocalita()
    End Sub

    Private Sub txtCognome_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCognome.KeyDown
        If e.KeyValue = Keys.Enter Then
            Me.SelectNextControl(txtCognome, True, True, True, True)
        End If
    End Sub

    Private Sub txtNome_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtNome.GotFocus
        NascondiGriglieLocalita()
    End Sub

    Private Sub txtNome_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtNome.KeyDown
        If e.KeyValue = Keys.Enter Then
            Me.SelectNextControl(txtNome, True, True, True, True)
        End If
    End Sub

#End Region

#Region "Localita"

    ''' <summary>
    ''' Refreshes every lookup grid with visibility False, so the data is bound but no grid is
    ''' shown.
    ''' </summary>
    Private Sub ImpostaGriglieLocalita()
        ImpostaGrigliaProvincia(False)
        ImpostaGrigliaIndirizzo(False)
        ImpostaGrigliaLocalita(False)
        ImpostaGrigliaCap(False)
        ImpostaGrigliaNazione(False)
    End Sub

    Private Sub NascondiGriglieLocalita()
        dgvPROVINCIA.Visible = False
        dgvIndirizzo.Visible = False
        dgvCAP.Visible = False
        dgvLocalita.Visible = False
        dgvNazione.Visible = False
    End Sub

    ''' <summary>
    ''' Initializes the shared locality data on first use, because ImpostaGrigliaIndirizzo does
    ''' nothing until clsSingletonLocalita.IsInitialized is True.
    ''' </summary>
    Private Sub btnSearchIndirizzo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearchIndirizzo.Click
        If Not clsSingletonLocalita.IsInitialized Then
            InitializeLocalita()
        End If
        ImpostaGrigliaIndirizzo(True)
    End Sub

    Private Sub txtIndirizzo_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtIndirizzo.GotFocus
        NascondiGriglieLocalita()
    End Sub

    Private Sub dgvIndirizzo_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvIndirizzo.CellMouseClick
        AssegnaDaIndirizzo()
    End Sub

    ''' <summary>
    ''' Copies the selected address row into the fields, overwriting all five of them. The cell
    ''' indices follow the column order built in ImpostaGrigliaIndirizzo: 2 INDIRIZZO, 3 CAP, 4
    ''' LOCALITA, 5 PROVINCIA, 6 NAZIONE. A failing cell is ignored, and any fields already assigned
    ''' keep their new values.
    ''' </summary>
    Private Sub AssegnaDaIndirizzo()
        If dgvIndirizzo.SelectedRows.Count > 0 AndAlso clsSingletonLocalita.IsInitialized Then
            Try
                lAssign = True
                Dim oRow As DataGridViewRow = dgvIndirizzo.SelectedRows(0)
                txtIndirizzo.Text = oRow.Cells(2).Value.ToString
                txtLocalita.Text = oRow.Cells(4).Value.ToString
                txtCap.Text = oRow.Cells(3).Value.ToString
                txtProvincia.Text = oRow.Cells(5).Value.ToString
                txtNazione.Text = oRow.Cells(6).Value
            Catch ex As Exception

            Finally
                lAssign = False
            End Try
        End If
        NascondiGriglieLocalita()
        ' The address row carries no street number, so focus moves to civico next.
        txtCivico.Select()
        txtCivico.SelectAll()
    End Sub

    ''' <summary>
    ''' Binds and lays out the address lookup grid; Visible only controls whether it is also placed
    ''' and shown. Nothing happens while lAssign is True or before the locality data is initialized.
    ''' </summary>
    Private Sub ImpostaGrigliaIndirizzo(ByVal Visible As Boolean)
        If Not lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Visible Then
                dgvIndirizzo.Size = dgvIndirizzo.MaximumSize
                ' Places the grid right under txtIndirizzo and brings it to the front so it
                ' overlays the controls below.
                dgvIndirizzo.Location = New Point(txtIndirizzo.Left, txtIndirizzo.Bottom)
                dgvIndirizzo.Size = dgvIndirizzo.MaximumSize
                dgvIndirizzo.Visible = True
                dgvIndirizzo.BringToFront()
            End If

            If txtIndirizzo.Text = "" Then
                dgvIndirizzo.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "INDIRIZZO", "", "")
            Else
                ' Prefix filter sorted by INDIRIZZO. For example, typed text "Via R" gives
                ' "INDIRIZZO LIKE 'Via R%'", and an empty box lists every row unfiltered.
                dgvIndirizzo.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "INDIRIZZO", "INDIRIZZO LIKE '" & txtIndirizzo.Text.Replace("'", "''") & "%'", "INDIRIZZO")
            End If

            ' Columns are rebuilt on every call in a fixed order. AssegnaDaIndirizzo reads cells
            ' by these positions, so adding or reordering columns here must be matched there.
            dgvIndirizzo.Columns.Clear()

            Dim oColumn As DataGridViewTextBoxColumn
            oColumn = New DataGridViewTextBoxColumn()
            oColumn.DataPropertyName = "IDCAP"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn()
            oColumn.DataPropertyName = "IDLOCALITA"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn()
            oColumn.DataPropertyName = "INDIRIZZO"
            oColumn.HeaderText = "Indirizzo"
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn()
            oColumn.DataPropertyName = "CAP"
            oColumn.HeaderText = "CAP"
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = 78
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn()
            oColumn.DataPropertyName = "LOCALITA"
            oColumn.HeaderText = "Localita"
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = 100
            dgvIndirizzo.Columns.Add(oColumn)

            ' PROVINCIA and NAZIONE are hidden but still bound, so AssegnaDaIndirizzo can read
            ' them from the selected row.
            oColumn = New DataGridViewTextBoxColumn()
            oColumn.DataPropertyName = "PROVINCIA"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn()
            oColumn.DataPropertyName = "NAZIONE"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            dgvIndirizzo.Columns.Add(oColumn)

        End If
    End Sub

    ''' <summary>
    ''' Hides the other grids, then passes chkHelpLocalita's state on to ImpostaGrigliaLocalita.
    ''' </summary>
    Private Sub txtLocalita_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtLocalita.GotFocus
        NascondiGriglieLocalita()
        ImpostaGrigliaLocalita(chkHelpLocalita.Checked)
    End Sub

    Private Sub dgvLocalita_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvLocalita.CellMouseClick
        AssegnaDaLocalita()
    End Sub

    ''' <summary>
    ''' Always replaces localita from the selected row. CAP, provincia and nazione are filled only
    ''' when they are still blank, so values typed by the user or set by the address lookup are
    ''' kept.
    ''' </summary>
    Private Sub AssegnaDaLocalita()
        If dgvLocalita.SelectedRows.Count > 0 AndAlso clsSingletonLocalita.IsInitialized Then
            Try
                lAssign = True
                Dim oRow As DataGridViewRow = dgvLocalita.SelectedRows(0)
                txtLocalita.Text = oRow.Cells(2).Value.ToString
                If txtCap.Text.Trim = "" Then
                    txtCap.Text = oRow.Cells(3).Value.ToString
                End If
                If txtProvincia.Text.Trim = "" Then
                    txtProvincia.Text = oRow.Cells(4).Value.ToString
                End If
                If txtNazione.Text.Trim = "" Then
                    txtNazione.Text = oRow.Cells(5).Value
                End If
            Catch ex As Exception

            Finally
                lAssign = False
            End Try
        End If
        NascondiGriglieLocalita()
        ' Moves focus forward to the next control, including controls that are not tab stops, and
        ' wraps after the last one.
        Me.SelectNextControl(txtLocalita, True, False, True, True)
    End Sub

    ''' <summary>
    ''' Refreshes the locality grid on each edit, with chkHelpLocalita's state, so the list follows
    ''' what is typed.
    ''' </summary>
    Private Sub txtLocalita_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtLocalita.TextChanged
        ImpostaGrigliaLocalita(chkHelpLocalita.Checked)
    End Sub

#End Region

End Class
