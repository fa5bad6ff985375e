' Switches the anagrafica edit form into private-person mode and, given a record id, fills its
' fields from the anagrafica table and its branch settings from the filiali table. It also checks
' the address fields before saving, asking the user about each empty one. EditPrivato raises the
' form-level lAssign flag while it writes into controls and lowers it on both exit paths, so other
' form code can tell loaded values from user edits. EditPrivato also sets nIdAnagraficaSave, which
' is 0 for a new record and otherwise the loaded id.
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiInterfaccia.clsTrace
Partial Public Class fmEditAnagrafica
    Inherits frmBase

#Region "routine generali"
    ''' <summary>
    ''' nIdLoad of 0 or less only resets the form for a new private person; controls not reset here
    ''' keep their previous contents. A positive id also loads that record.
    ''' </summary>
    Private Sub EditPrivato(Optional ByVal nIdLoad As Long = 0)
        NascondiGriglieLocalita()

        chkAzienda.Checked = False

        chkPrivato.Checked = True

        'si abilita e si da il focus al cognome
        txtRagSoc.Text = ""
        ' Company name is cleared and locked because a private person is identified by surname and
        ' name, which are enabled instead. Focus goes to the surname with its text selected, ready
        ' to be overwritten.
        txtRagSoc.Enabled = False
        txtCognome.Enabled = True
        txtNome.Enabled = True
        txtCognome.Focus()
        txtCognome.SelectAll()

        ' Branch controls and the parent record are reset before any load. A record with no parent
        ' or no filiali row therefore does not inherit values shown for a previous record.
        nIdAnagraficaSave = 0
        cmbAnagraficaSuperiore.SelectedItem = Nothing
        cmbTastieraFiliale.SelectedItem = Nothing
        chkFiliale.Checked = False
        chkFilialeEnabled.Enabled = False
        chkFilialeEnabled.Checked = False
        txtTnsNameFiliale.Text = ""
        If nIdLoad > 0 Then
            nIdAnagraficaSave = nIdLoad
            Dim oRs As IRecordSet
            Try
                ' The id is concatenated into the SQL text. It is a Long, so only a number can
                ' reach the query.
                Dim Sql As String = "select * from anagrafica where idanagrafica = " & nIdLoad.ToString
                oRs = oConnection.ExecuteQuery(Sql)
                ' Raised before controls are filled so handlers can tell these assignments apart
                ' from user input. It is lowered again at the end of both the success path and the
                ' catch.
                lAssign = True
                ' Each NULL column becomes an empty string so the text boxes never receive
                ' Nothing.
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
                txtTelefono.Text = IIf(oRs.Fields("telefono").IsNull, "", oRs.Fields("telefono").Value.ToString)
                txtFax.Text = IIf(oRs.Fields("fax").IsNull, "", oRs.Fields("fax").Value.ToString)
                txtCellulare.Text = IIf(oRs.Fields("cellulare").IsNull, "", oRs.Fields("cellulare").Value.ToString)
                txtMail.Text = IIf(oRs.Fields("email").IsNull, "", oRs.Fields("email").Value.ToString)


                ' Each lookup combo is selected by scanning its items for a matching id. If the
                ' column is NULL or no item matches, the combo keeps its current selection.
                ' Category, currency, price list, VAT and both payment combos are not reset
                ' beforehand.
                If Not oRs.Fields("idcategoria").IsNull Then
                    For Each oCategoria As clsItemComboStandard In cmbCategoria.Items
                        If oCategoria.Id = oRs.Fields("idcategoria").Value Then
                            cmbCategoria.SelectedItem = oCategoria
                            Exit For
                        End If
                    Next
                End If
                If Not oRs.Fields("idvaluta").IsNull Then
                    For Each oValuta As clsValuta In cmbValuta.Items
                        If oValuta.IdValuta = oRs.Fields("idvaluta").Value Then
                            cmbValuta.SelectedItem = oValuta
                            Exit For
                        End If
                    Next
                End If
                If Not oRs.Fields("idtipo_listino").IsNull Then
                    For Each oTipoListino As clsTipoListino In cmbTipoListino.Items
                        If oTipoListino.IdTipoListino = oRs.Fields("idtipo_listino").Value Then
                            cmbTipoListino.SelectedItem = oTipoListino
                            Exit For
                        End If
                    Next
                End If
                If Not oRs.Fields("idiva").IsNull Then
                    For Each oIva As clsIVA In cmbIVA.Items
                        If oIva.IdIva = oRs.Fields("idiva").Value Then
                            cmbIVA.SelectedItem = oIva
                            Exit For
                        End If
                    Next
                End If
                If Not oRs.Fields("idmod_pag").IsNull Then
                    For Each oModPag As clsModPag In cmbMODPAG.Items
                        If oModPag.IdModPag = oRs.Fields("idmod_pag").Value Then
                            cmbMODPAG.SelectedItem = oModPag
                            Exit For
                        End If
                    Next
                End If
                If Not oRs.Fields("idcond_pag").IsNull Then
                    For Each ocondPag As clsCondPag In cmbCONDPAG.Items
                        If ocondPag.IdCondPag = oRs.Fields("idcond_pag").Value Then
                            cmbCONDPAG.SelectedItem = ocondPag
                            Exit For
                        End If
                    Next
                End If
                ' The parent-record combo was cleared earlier, so it stays empty when no item
                ' matches.
                If Not oRs.Fields("idanagrafica_superiore").IsNull Then
                    For Each oAnagraficaSuperiore As clsItemComboStandard In cmbAnagraficaSuperiore.Items
                        If oAnagraficaSuperiore.Id = oRs.Fields("idanagrafica_superiore").Value Then
                            cmbAnagraficaSuperiore.SelectedItem = oAnagraficaSuperiore
                            Exit For
                        End If
                    Next
                End If

                ' The first recordset is closed before the variable is reused for the branch
                ' query.
                oRs.Close()
                Sql = "select * from filiali where idanagrafica = " & nIdLoad.ToString
                oRs = oConnection.ExecuteQuery(Sql)

                ' A row in filiali marks this person as a branch. Enabling chkFilialeEnabled
                ' follows chkFiliale, which stays unchecked with the enabled box disabled when no
                ' row exists.
                If Not oRs.EOF Then
                    chkFiliale.Checked = True
                    chkFilialeEnabled.Enabled = chkFiliale.Checked
                    txtTnsNameFiliale.Text = oRs.Fields("tns_names").Value.ToString
                    ' ENABLED is read as a numeric flag. Only 1 counts as enabled; any other value
                    ' leaves the box unchecked.
                    If oRs.Fields("ENABLED").Value = 1 Then
                        chkFilialeEnabled.Checked = True
                    Else
                        chkFilialeEnabled.Checked = False
                    End If
                    ' A NULL or non-positive keyboard id is skipped, leaving the keyboard combo as
                    ' cleared earlier.
                    If Not oRs.Fields("idtastiera").IsNull AndAlso oRs.Fields("idtastiera").Value > 0 Then
                        For Each oTastiera As clsItemComboStandard In cmbTastieraFiliale.Items
                            If oTastiera.Id = oRs.Fields("idtastiera").Value Then
                                cmbTastieraFiliale.SelectedItem = oTastiera
                                Exit For
                            End If
                        Next
                    End If

                End If
                oRs.Close()
                lAssign = False
            Catch ex As Exception
                ' On any database or conversion error, the flag is lowered and the message is
                ' shown. Controls filled before the error keep their new values.
                lAssign = False
                Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try

        End If

    End Sub

#End Region

#Region "routine di controllo"
    ''' <summary>
    ''' Checks address, civic number, locality, postal code, province and nation in that order. The
    ''' result depends on the first empty field, if any: No focuses that field and returns False;
    ''' Yes sets bTermina, skipping every later check and returning True. Example: address filled,
    ''' civic number empty, user answers Yes; locality, postal code, province and nation are then
    ''' never examined and the function returns True. With all six fields filled, no question is
    ''' asked and the result is True.
    ''' </summary>
    Private Function ControllaLocalita() As Boolean
        Dim bControlState As Boolean = True
        Dim bTermina As Boolean = False
        ' bControlState starts True, so the address check always runs.
        If bControlState Then
            bControlState = txtIndirizzo.Text.Trim <> ""
            If Not bControlState Then
                bControlState = Message("Indirizzo non inserito. Proseguire ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                ' bTermina follows the answer: Yes ends the checking early with success, and No
                ' leaves it False. In the No case bControlState is False, so each later block is
                ' skipped by its inner test instead.
                bTermina = bControlState
            End If
            If Not bControlState Then txtIndirizzo.Focus()
        End If

        If Not bTermina Then
            If bControlState Then
                bControlState = txtCivico.Text.Trim <> ""
                If Not bControlState Then
                    bControlState = Message("Civico non inserito. Proseguire ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    bTermina = bControlState
                End If
                If Not bControlState Then txtCivico.Focus()
            End If
        End If

        If Not bTermina Then
            If bControlState Then
                bControlState = txtLocalita.Text.Trim <> ""
                If Not bControlState Then
                    bControlState = Message("Località non inserita. Proseguire ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    bTermina = bControlState
                End If
                If Not bControlState Then txtLocalita.Focus()
            End If
        End If

        If Not bTermina Then
            If bControlState Then
                bControlState = txtCap.Text.Trim <> ""
                If Not bControlState Then
                    bControlState = Message("CAP non inserito. Proseguire ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    bTermina = bControlState
                End If
                If Not bControlState Then txtCap.Focus()
            End If
        End If

        If Not bTermina Then
            If bControlState Then
                bControlState = txtProvincia.Text.Trim <> ""
                If Not bControlState Then
                    bControlState = Message("Provincia non inserita. Proseguire ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    bTermina = bControlState
                End If
                If Not bControlState Then txtProvincia.Focus()
            End If
        End If

        If Not bTermina Then
            If bControlState Then
                bControlState = txtNazione.Text.Trim <> ""
                If Not bControlState Then
                    bControlState = Message("Nazione non inserita. Proseguire ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    bTermina = bControlState
                End If
                If Not bControlState Then txtNazione.Focus()
            End If
        End If

        ' True means every field was filled or the user accepted a missing one. False means the
        ' user declined, and focus is on the empty field.
        Return bControlState
    End Function

#End Region

End Class
