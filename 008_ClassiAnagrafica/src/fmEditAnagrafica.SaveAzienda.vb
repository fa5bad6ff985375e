' Saves the record being edited in the anagrafica table and runs the form's branch (filiale) and
' keyboard controls. SaveAzienda threads a single Boolean, lRet, through validation, a
' duplicate-description check, the anagrafica insert or update, the filiali and
' ANAGRAFICA_IS_FILIALE rows, and the PROPRIETA_ANAGRAFICA rows; once lRet is False every later
' step is skipped. nIdAnagraficaSave holds the id being edited (0 or less for a new record), and
' nIdAnagrafica receives the id the write returns, which later steps key on.
' lFilialiMultiMagazzino changes how the branch name is filled, both here and in
' chkFiliale_CheckedChanged.
Imports System.Data.OracleClient
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Partial Public Class fmEditAnagrafica
    Inherits frmBase

    ''' <summary>
    ''' Returns True only if every check and write succeeded. On a validation failure it focuses the
    ''' offending control and returns False; any exception also returns False with no message.
    ''' </summary>
    Private Function SaveAzienda() As Boolean
        Dim lRet As Boolean = True
        Dim sRagSoc As String = ""
        Dim sRagSocS As String = ""
        Dim sNome As String = ""
        Dim sCognome As String = ""
        Dim sCFazienda As String = ""
        Dim sPIazienda As String = ""
        Dim sValuta As String = ""
        Dim nIdTipoListino As Int64 = 0
        Dim nIdModPag As Int64 = 0
        Dim nIdCondPag As Int64 = 0
        ' Evaluated at declaration, before any validation: 1 only when lFilialiMultiMagazzino is
        ' on and the filiale box is checked, otherwise 0. The value is written to idtipo_giacenza
        ' on both insert and update.
        Dim nIdTipoGiacenza As Int64 = IIf(lFilialiMultiMagazzino = True AndAlso chkFiliale.Checked = True, 1, 0)
        Dim nIdIva As Int64 = 0
        Dim nIdCategoria As Int64 = 0
        Dim nIdAnagraficaSuperiore As Int64 = 0

        Dim sIndirizzo As String = ""
        Dim sLocalita As String = ""
        Dim sCivico As String = ""
        Dim sProvincia As String = ""
        Dim sCap As String = ""
        Dim sNazione As String = ""

        Dim sTelefono As String = ""
        Dim sFax As String = ""
        Dim sCellulare As String = ""
        Dim sMail As String = ""
        Dim sNote As String = ""
        Dim nIdTastiera As Int64 = 0

        Try
            ' A company needs a non-blank ragione sociale; a private person needs a cognome first
            ' and then a nome, so only the first missing field gets focus.
            If chkAzienda.Checked = True Then
                lRet = (txtRagSoc.Text.Trim <> "")
                If lRet = False Then
                    txtRagSoc.Focus()
                    txtRagSoc.SelectAll()
                End If
            Else
                lRet = (txtCognome.Text.Trim <> "")
                If lRet = False Then
                    txtCognome.Focus()
                    txtCognome.SelectAll()
                End If
                If lRet = True Then
                    lRet = (txtNome.Text.Trim <> "")
                    If lRet = False Then
                        txtNome.Focus()
                        txtNome.SelectAll()
                    End If
                End If
            End If
            If lRet = True Then
                ' Runs only after the name fields pass, so its own failure handling applies only
                ' to otherwise valid names.
                lRet = ControllaLocalita()
            End If

            If lRet = True Then
                ' Each combo below is checked in turn and read only if the previous one passed;
                ' the first empty selection gets focus and stops the chain. SelectedItem is cast
                ' to the class the combo is expected to hold, so a different item type throws and
                ' ends in the Catch.
                lRet = Not cmbCategoria.SelectedItem Is Nothing
                If lRet = False Then
                    cmbCategoria.Focus()
                Else
                    nIdCategoria = CType(cmbCategoria.SelectedItem, ClassiInterfaccia.clsItemComboStandard).id
                End If
            End If
            If lRet = True Then
                lRet = Not cmbValuta.SelectedItem Is Nothing
                If lRet = False Then
                    Me.cmbValuta.Focus()
                Else
                    sValuta = CType(cmbValuta.SelectedItem, ClassiArticoli.clsValuta).IdValuta
                End If
            End If
            If lRet = True Then
                lRet = Not cmbTipoListino.SelectedItem Is Nothing
                If lRet = False Then
                    cmbTipoListino.Focus()
                Else
                    nIdTipoListino = CType(cmbTipoListino.SelectedItem, ClassiArticoli.clsTipoListino).IdTipoListino
                End If
            End If
            If lRet = True Then
                lRet = Not cmbIVA.SelectedItem Is Nothing
                If lRet = False Then
                    cmbIVA.Focus()
                Else
                    nIdIva = CType(cmbIVA.SelectedItem, ClassiArticoli.clsIVA).IdIva
                End If
            End If
            If lRet = True Then
                lRet = Not cmbCONDPAG.SelectedItem Is Nothing
                If lRet = False Then
                    cmbCONDPAG.Focus()
                Else
                    nIdCondPag = CType(cmbCONDPAG.SelectedItem, ClassiArticoli.clsCondPag).IdCondPag
                End If
            End If
            If lRet = True Then
                lRet = Not cmbMODPAG.SelectedItem Is Nothing
                If lRet = False Then
                    cmbMODPAG.Focus()
                Else
                    nIdModPag = CType(cmbMODPAG.SelectedItem, ClassiArticoli.clsModPag).IdModPag
                End If
            End If

            If lRet = True Then
                ' The description must be unique across anagrafica. It is built the same way as
                ' sRagSocS below, for example cognome "ABC" and nome "DEF" give "ABC DEF", and an
                ' empty part leaves no stray space because of the outer Trim.
                Dim sDESCR As String = ""
                Dim sQ As String = ""
                Dim p As New Priradex.Data.clsParameters
                If chkAzienda.Checked = True Then
                    sDESCR = txtRagSoc.Text.Trim
                Else
                    sDESCR = (txtCognome.Text.Trim + " " + txtNome.Text.Trim).Trim
                End If

                ' When editing, the record's own row is excluded so that saving it unchanged does
                ' not count as a duplicate.
                If nIdAnagraficaSave > 0 Then
                    p.Add(":pDESCR", sDESCR)
                    p.Add(":pIDANAGRAFICA", nIdAnagraficaSave)
                    sQ = "select idanagrafica from anagrafica where idanagrafica <> :pIDANAGRAFICA AND DESCR = :pDESCR"
                Else
                    p.Add(":pDESCR", sDESCR)
                    sQ = "select idanagrafica from anagrafica where DESCR = :pDESCR"
                End If
                Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sQ, p)
                ' No rows returned means the description is free; any match blocks the save and
                ' shows the duplicate message.
                lRet = rs.EOF
                rs.Close()
                If lRet = False Then
                    BoxMsgBox.MessageExclamation("Descrizione duplicata", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    If chkAzienda.Checked = True Then
                        Me.txtRagSoc.Focus()
                    Else
                        Me.txtCognome.Focus()
                    End If
                End If
            End If

            If lRet = True Then
                If chkAzienda.Checked = True Then
                    sRagSoc = txtRagSoc.Text.Trim
                    sRagSocS = sRagSoc
                Else
                    sNome = txtNome.Text.Trim
                    sCognome = txtCognome.Text.Trim
                    sRagSocS = (sCognome.Trim + " " + sNome.Trim).Trim
                End If
                sCFazienda = txtCFazienda.Text.Trim
                sPIazienda = txtPIazienda.Text.Trim

                sIndirizzo = Me.txtIndirizzo.Text
                sLocalita = Me.txtLocalita.Text
                sCivico = Me.txtCivico.Text
                sProvincia = Me.txtProvincia.Text
                sCap = Me.txtCap.Text
                sNazione = Me.txtNazione.Text

                sTelefono = Me.txtTelefono.Text
                sFax = Me.txtFax.Text
                sCellulare = Me.txtCellulare.Text
                sMail = Me.txtMail.Text
                sNote = Me.txtNote.Text

                ' The parent anagrafica is optional; with no selection 0 is written to
                ' idanagrafica_superiore.
                If cmbAnagraficaSuperiore.SelectedItem Is Nothing = False Then
                    nIdAnagraficaSuperiore = CType(cmbAnagraficaSuperiore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).id
                End If

                Dim sQ As String = ""
                Dim lInsert As Boolean = False
                ' A saved id whose row no longer exists falls back to an insert, so the record is
                ' recreated under a new id instead of an update that would match nothing.
                If nIdAnagraficaSave > 0 Then
                    sQ = "select * from anagrafica where idanagrafica = " + nIdAnagraficaSave.ToString
                    Dim rsOK As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sQ)
                    lInsert = rsOK.EOF
                    rsOK.Close()
                Else
                    lInsert = True
                End If

                If lInsert = True Then
                    sQ = "insert into anagrafica"
                    sQ += " ("
                    sQ += " idcategoria,"
                    sQ += " descr,"
                    sQ += " idstato,"
                    sQ += " rag_soc,"
                    sQ += " nome,"
                    sQ += " cognome,"
                    sQ += " idvaluta,"
                    sQ += " idiva,"
                    sQ += " idmod_pag,"
                    sQ += " idcond_pag,"
                    sQ += " partita_iva,"
                    sQ += " cod_fisc,"
                    sQ += " telefono,"
                    sQ += " fax,"
                    sQ += " cellulare,"
                    sQ += " email,"
                    sQ += " note,"
                    sQ += " idtipo_giacenza,"
                    sQ += " idtipo_listino,"
                    sQ += " idanagrafica_superiore,"
                    sQ += " indirizzo,"
                    sQ += " civico,"
                    sQ += " localita,"
                    sQ += " cap,"
                    sQ += " prov,"
                    sQ += " idnaz"
                    sQ += " )"
                    sQ += " values"
                    sQ += " ("
                    ' Values must follow the column list above in the same order; numeric ids go
                    ' in bare, and text goes in quotes with each single quote doubled, so "L'ABC"
                    ' becomes 'L''ABC' and stays inside the literal.
                    sQ += " " + nIdCategoria.ToString + ","
                    sQ += " '" + sRagSocS.Replace("'", "''") + "',"
                    sQ += " 1,"
                    ' Exactly one of the two name shapes is stored: a company fills rag_soc and
                    ' leaves nome and cognome null; a private person does the reverse.
                    If chkAzienda.Checked = True Then
                        sQ += " '" + sRagSoc.Replace("'", "''") + "',"
                        sQ += " null,"
                        sQ += " null,"
                    Else
                        sQ += " null,"
                        sQ += " '" + sNome.Replace("'", "''") + "',"
                        sQ += " '" + sCognome.Replace("'", "''") + "',"
                    End If
                    sQ += " '" + sValuta.Replace("'", "''") + "',"
                    sQ += " " + nIdIva.ToString + ","
                    sQ += " " + nIdModPag.ToString + ","
                    sQ += " " + nIdCondPag.ToString + ","
                    sQ += " '" + sPIazienda.Replace("'", "''") + "',"
                    sQ += " '" + sCFazienda.Replace("'", "''") + "',"
                    sQ += " '" + sTelefono.Replace("'", "''") + "',"
                    sQ += " '" + sFax.Replace("'", "''") + "',"
                    sQ += " '" + sCellulare.Replace("'", "''") + "',"
                    sQ += " '" + sMail.Replace("'", "''") + "',"
                    sQ += " '" + sNote.Replace("'", "''") + "',"
                    sQ += " " + nIdTipoGiacenza.ToString + ","
                    sQ += " " + nIdTipoListino.ToString + ","
                    sQ += " " + nIdAnagraficaSuperiore.ToString + ","
                    sQ += " '" + sIndirizzo.Replace("'", "''") + "',"
                    sQ += " '" + sCivico.Replace("'", "''") + "',"
                    sQ += " '" + sLocalita.Replace("'", "''") + "',"
                    sQ += " '" + sCap.Replace("'", "''") + "',"
                    sQ += " '" + sProvincia.Replace("'", "''") + "',"
                    sQ += " '" + sNazione.Replace("'", "''") + "'"
                    sQ += " )"

                    ' The return value of the write is taken as the new row's id; anything not
                    ' above 0 counts as a failed save.
                    nIdAnagrafica = Convert.ToInt64(oConnection.ExecuteNonQuery(sQ, "IDANAGRAFICA", True))
                    lRet = nIdAnagrafica > 0
                Else
                    ' The update rewrites every column, including setting IDSTATO back to 1 and
                    ' nulling the name fields of the other shape, so switching between company and
                    ' private person leaves no stale names.
                    sQ = "update anagrafica "
                    sQ += " set "
                    sQ += " IDSTATO = 1,"
                    sQ += " descr = '" + sRagSocS.Replace("'", "''") + "',"
                    sQ += " idcategoria = " + nIdCategoria.ToString + ","
                    If chkAzienda.Checked = True Then
                        sQ += " rag_soc = '" + sRagSoc.Replace("'", "''") + "',"
                        sQ += " nome = null,"
                        sQ += " cognome = null,"
                    Else
                        sQ += " rag_soc = null,"
                        sQ += " nome = '" + sNome.Replace("'", "''") + "',"
                        sQ += " cognome = '" + sCognome.Replace("'", "''") + "',"
                    End If
                    sQ += " idvaluta = '" + sValuta.Replace("'", "''") + "',"
                    sQ += " idiva = " + nIdIva.ToString + ","
                    sQ += " idmod_pag = " + nIdModPag.ToString + ","
                    sQ += " idcond_pag = " + nIdCondPag.ToString + ","
                    sQ += " partita_iva = '" + sPIazienda.Replace("'", "''") + "',"
                    sQ += " cod_fisc = '" + sCFazienda.Replace("'", "''") + "',"
                    sQ += " telefono = '" + sTelefono.Replace("'", "''") + "',"
                    sQ += " fax = '" + sFax.Replace("'", "''") + "',"
                    sQ += " cellulare = '" + sCellulare.Replace("'", "''") + "',"
                    sQ += " email = '" + sMail.Replace("'", "''") + "',"
                    sQ += " note = '" + sNote.Replace("'", "''") + "',"
                    sQ += " idtipo_giacenza = " + nIdTipoGiacenza.ToString + ","
                    sQ += " idtipo_listino = " + nIdTipoListino.ToString + ","
                    sQ += " idanagrafica_superiore = " + nIdAnagraficaSuperiore.ToString + ","
                    sQ += " indirizzo = '" + sIndirizzo.Replace("'", "''") + "',"
                    sQ += " civico = '" + sCivico.Replace("'", "''") + "',"
                    sQ += " localita = '" + sLocalita.Replace("'", "''") + "',"
                    sQ += " cap = '" + sCap.Replace("'", "''") + "',"
                    sQ += " prov = '" + sProvincia.Replace("'", "''") + "',"
                    sQ += " idnaz = '" + sNazione.Replace("'", "''") + "'"
                    sQ += " where "
                    sQ += " idanagrafica = " + nIdAnagraficaSave.ToString

                    ' The update's result is also stored in nIdAnagrafica, and the filiale and
                    ' property steps below key on it, so it must be above 0 for them to run.
                    nIdAnagrafica = Convert.ToInt64(oConnection.ExecuteNonQuery(sQ, "IDANAGRAFICA", True))
                    lRet = nIdAnagrafica > 0
                End If

                'FILIALE
                If lRet = True Then
                ' The branch rows are replaced rather than updated: any existing row is deleted,
                ' and new rows are inserted only when the box is checked and the TNS name is not
                ' blank.
                sQ = "select * from filiali where idanagrafica = " + nIdAnagrafica.ToString
                Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sQ)
                nIdTastiera = 0
                ' A disabled keyboard combo is cleared by chkFiliale_CheckedChanged, so an
                ' unchecked branch stores idtastiera 0.
                If Me.cmbTastieraFiliale.SelectedItem Is Nothing = False Then
                    nIdTastiera = CType(cmbTastieraFiliale.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id
                End If
                If rs.EOF = True Then
                    ' The blank test reads the text before it is overwritten; in multi-magazzino
                    ' mode chkFiliale_CheckedChanged has already filled it with the id or "-1", so
                    ' it is never blank there.
                    If chkFiliale.Checked = True AndAlso txtTnsNameFiliale.Text.Trim <> "" Then
                        If Me.lFilialiMultiMagazzino = True Then
                            ' In multi-magazzino mode the TNS name is the record's own id,
                            ' replacing the "-1" placeholder a new record gets.
                            txtTnsNameFiliale.Text = nIdAnagrafica.ToString
                        End If
                        sQ = "insert into filiali (idanagrafica, enabled, tns_name, idtastiera) values (" + nIdAnagrafica.ToString + "," & IIf(chkFilialeEnabled.Checked = True, "1", "0") & ",'" & txtTnsNameFiliale.Text.Replace("'", "''") & "'," & nIdTastiera & ")"
                        oConnection.ExecuteNonQuery(sQ, True)
                        sQ = "insert into ANAGRAFICA_IS_FILIALE (idanagrafica, data_ins) values (" + nIdAnagrafica.ToString + ", sysdate)"
                        oConnection.ExecuteNonQuery(sQ, True)
                    End If
                Else
                    ' Unchecking the box or blanking the name removes both the filiali row and the
                    ' ANAGRAFICA_IS_FILIALE row.
                    If chkFiliale.Checked = False OrElse txtTnsNameFiliale.Text.Trim = "" Then
                        sQ = "delete from filiali where idanagrafica = " + nIdAnagrafica.ToString
                        oConnection.ExecuteNonQuery(sQ, True)
                        sQ = "delete from ANAGRAFICA_IS_FILIALE where idanagrafica = " + nIdAnagrafica.ToString
                        oConnection.ExecuteNonQuery(sQ, True)
                    Else
                        ' Deleting before reinserting keeps one filiali row per anagrafica and
                        ' gives ANAGRAFICA_IS_FILIALE a fresh data_ins on every save.
                        sQ = "delete from filiali where idanagrafica = " + nIdAnagrafica.ToString
                        oConnection.ExecuteNonQuery(sQ, True)
                        sQ = "delete from ANAGRAFICA_IS_FILIALE where idanagrafica = " + nIdAnagrafica.ToString
                        oConnection.ExecuteNonQuery(sQ, True)

                        If Me.lFilialiMultiMagazzino = True Then
                            txtTnsNameFiliale.Text = nIdAnagrafica.ToString
                        End If
                        sQ = "insert into filiali (idanagrafica, enabled, tns_name, idtastiera) values (" + nIdAnagrafica.ToString + "," & IIf(chkFilialeEnabled.Checked = True, "1", "0") & ",'" & txtTnsNameFiliale.Text.Replace("'", "''") & "'," & nIdTastiera & ")"
                        oConnection.ExecuteNonQuery(sQ, True)
                        sQ = "insert into ANAGRAFICA_IS_FILIALE (idanagrafica, data_ins) values (" + nIdAnagrafica.ToString + ", sysdate)"
                        oConnection.ExecuteNonQuery(sQ, True)
                    End If
                End If
                End If
            End If

            If lRet = True Then
                'elimino le proprieta
                Dim sq As String = ""
                Dim p As New clsParameters
                ' All stored properties are deleted first, even when there is nothing to reinsert,
                ' so with no Modello or ListaProprieta the record ends with no properties.
                sq = "delete from PROPRIETA_ANAGRAFICA where IDANAGRAFICA = :pIDANAGRAFICA"
                p.Add(":pIDANAGRAFICA", nIdAnagrafica)
                oConnection.ExecuteNonQuery(sq, p, False)


                If Not Modello Is Nothing AndAlso Not ListaProprieta Is Nothing Then
                    For Each oItem As ClassiArticoli.clsProprietaBase In ListaProprieta
                        p = New clsParameters

                        p.Add(":pIDANAGRAFICA", nIdAnagrafica)
                        p.Add(":pIDPROPRIETA", oItem.NomeProprieta.IdProprieta)
                        ' Every value is stored as its ToString text, whatever the property's
                        ' type.
                        p.Add(":pVALORE", oItem.Value.ToString)
                        sq = "insert into PROPRIETA_ANAGRAFICA (IDANAGRAFICA, IDPROPRIETA, VALORE) values (:pIDANAGRAFICA, :pIDPROPRIETA, :pVALORE)"
                        oConnection.ExecuteNonQuery(sq, p, False)
                    Next
                End If

            End If

        Catch ex As Exception
            ' Any exception in validation or in any write ends here; the caller only sees False,
            ' and no message is shown.
            lRet = False
        End Try
        Return lRet
    End Function
    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Closes the dialog with Abort, without calling SaveAzienda.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    Private Sub chkFiliale_CheckedChanged(sender As Object, e As EventArgs) Handles chkFiliale.CheckedChanged
        ' In multi-magazzino mode the TNS name is not typed: it mirrors the record id, or "-1"
        ' while the record has no id yet, and is cleared when the box is unchecked. Checking the
        ' box here does not re-enable chkFilialeEnabled.
        If Me.lFilialiMultiMagazzino = True Then
            Me.txtTnsNameFiliale.Enabled = False
            If chkFiliale.Checked = True Then
                If nIdAnagrafica > 0 Then
                    txtTnsNameFiliale.Text = nIdAnagrafica.ToString
                Else
                    txtTnsNameFiliale.Text = "-1"
                End If
            Else
                txtTnsNameFiliale.Text = ""
                chkFilialeEnabled.Enabled = False
                chkFilialeEnabled.Checked = False
            End If
            Me.cmbTastieraFiliale.Enabled = chkFiliale.Checked
        Else
            ' Otherwise the name, keyboard and enabled controls all follow the box, and unchecking
            ' clears both the name and the enabled flag.
            txtTnsNameFiliale.Enabled = chkFiliale.Checked
            Me.cmbTastieraFiliale.Enabled = chkFiliale.Checked
            chkFilialeEnabled.Enabled = chkFiliale.Checked
            If chkFiliale.Checked = False Then
                chkFilialeEnabled.Checked = False
            End If
            If txtTnsNameFiliale.Enabled = False Then
                txtTnsNameFiliale.Text = ""
            End If
        End If
        ' Clearing the keyboard selection whenever the combo is disabled makes SaveAzienda store
        ' idtastiera 0 for it.
        If Me.cmbTastieraFiliale.Enabled = False Then
            Me.cmbTastieraFiliale.SelectedItem = Nothing
        End If

    End Sub
    Private Sub fmEditAnagrafica_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus goes to the first thing the user must supply: category if none is selected, then
        ' the name field that matches the chosen type, and ragione sociale when neither type is
        ' checked.
        If cmbCategoria.SelectedItem Is Nothing = True Then
            cmbCategoria.Focus()
        ElseIf chkAzienda.Checked = True Then
            txtRagSoc.Focus()
            txtRagSoc.SelectAll()
        ElseIf chkPrivato.Checked = True Then
            txtCognome.Focus()

        Else
            txtRagSoc.Focus()
            txtRagSoc.SelectAll()
        End If
    End Sub

    Private Sub btnSaveAzienda_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAzienda.GotFocus
        ' The flag is True exactly while the save button holds focus and is reset by the LostFocus
        ' handler below.
        btnSaveAzienda.LastPressed = True
    End Sub

    Private Sub btnSaveAzienda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAzienda.LostFocus
        ' Resets the flag set by the GotFocus handler, so it no longer reads True once the save
        ' button loses focus.
        btnSaveAzienda.LastPressed = False
    End Sub

End Class
