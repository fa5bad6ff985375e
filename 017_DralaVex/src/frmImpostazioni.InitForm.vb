' Fills the general settings form from the database, mostly from proprieta_generali, where each
' key (proprieta) has its text in valore. InitForm shows a wait window and then reads keys, the
' customer and own-company records, warehouse categories, document types and their mail settings,
' putting each into a control. Most flag boxes are ticked only when the stored text equals
' ABILITATO, and each key has its own default for a missing row. Several steps search combos that
' helper methods or earlier steps have filled, so the order of the steps matters. After the data
' is loaded, InitForm attaches the mail-settings handlers and restores the cursor.
Imports Priradex.Data
Imports System.Globalization
Imports System.Net.Mail
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Loads every stored setting into the controls. Each setting is read in its own Try, so a
    ''' failure is shown with its key and the rest still load. The outer Catch is empty, and the
    ''' clean-up after it always runs.
    ''' </summary>
    Private Sub InitForm()
        ' The wait form is opened with Show, not ShowDialog, so InitForm carries on at once. The
        ' form stays up until the clean-up after the outer Try closes and disposes it.
        Dim oWaitForm As New frmWaitMessage
        oWaitForm.Message = "Caricamento Impostazioni..."
        oWaitForm.Title = "Impostazioni Generali"
        oWaitForm.Show()
        ' UseWaitCursor is set on the form itself, so the busy cursor covers the form and its
        ' child controls until the clean-up sets it back to False.
        Me.UseWaitCursor = True
        ' DoEvents lets the wait form paint before the long run of synchronous queries on the UI
        ' thread.
        My.Application.DoEvents()
        ' Only some steps have their own Try. An exception from a step without one jumps straight
        ' to the empty outer Catch, which skips every later step and shows no message. Those steps
        ' include InitComboValute, INIT_LINGUE, the customer combo clears, the Enabled toggles,
        ' the delivery-method items and the AddHandler block.
        Try

            ' All the steps below share sSQL and rs. Each step assigns a new query and a new
            ' record set before reading, so nothing passes from one step to the next except
            ' through the controls.
            Dim sSQL As String = ""
            Dim rs As IRecordSet = Nothing

            '***INIT COMBO VALUTA***
            InitComboValute()

            ' INIT_LINGUE and InitComboValute run first and have no Try of their own. A failure in
            ' either skips the whole load without a message.
            INIT_LINGUE()

            '***PROPRIETA GENERALI***

            Dim idClienteGenericoBox As Long = 0
            ' Both ids start at 0, which the customer loop reads as no stored choice. After the
            ' two lookups the ids are only read.
            Dim idClienteGenericoOrd As Long = 0

            ' If the query itself throws, the id stays 0, the message names CLIENTE_ABITUALE_BOX,
            ' and loading moves on to the next key.
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'CLIENTE_ABITUALE_BOX'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    ' The IsNumeric check keeps a non-numeric value away from CType. Such a value
                    ' leaves the id at 0, which triggers the fallback in the customer loop.
                    If rs.Fields("valore").IsNull = False AndAlso IsNumeric(rs.Fields("valore").Value.ToString) Then
                        ' CType rounds a fractional value that IsNumeric accepts. A stored 12.7
                        ' becomes 13 and selects customer 13.
                        idClienteGenericoBox = CType(rs.Fields("valore").Value, Long)
                    End If
                End If
                rs.Close()
            Catch ex As Exception
                ' ex.ToString gives the exception type, message and stack trace after the key
                ' name. Every failure message in this method is built this way.
                BoxMsgBox.Message("Errore caricamento impostazioni generali CLIENTE_ABITUALE_BOX" & vbCrLf & ex.ToString)
            End Try

            ' The same lookup is done for CLIENTE_ABITUALE_ORD. The two ids are read separately,
            ' so the two combos can point at different customers.
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'CLIENTE_ABITUALE_ORD'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    If rs.Fields("valore").IsNull = False AndAlso IsNumeric(rs.Fields("valore").Value.ToString) Then
                        idClienteGenericoOrd = CType(rs.Fields("valore").Value, Long)
                    End If
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali CLIENTE_ABITUALE_ORD" & vbCrLf & ex.ToString)
            End Try

            ' The combos are cleared so that a reload does not duplicate rows. SelectedIndex stays
            ' -1 until the loop finds the customer to select.
            cmbClienteBox.Items.Clear()
            cmbClienteOrd.Items.Clear()

            ' One pass over one query fills both combos, so they list the same customers in the
            ' same order. A failure part way through leaves each combo with only the rows read so
            ' far.
            Try
                ' Record 1 is the own company, read into txtMiaAzienda below, so it is kept out of
                ' both customer lists.
                sSQL = "select * from anagrafica where idanagrafica > 1"
                ' The query has no ORDER BY, so both combos show the customers in whatever order
                ' the database returns them.
                rs = Connection.ExecuteQuery(sSQL)
                While Not rs.EOF

                    ' Each combo gets its own item object, so each combo owns its items and its
                    ' selection. Choosing a customer in one combo does not change the other.
                    cmbClienteBox.Items.Add(New clsItemComboStandard(rs.Fields("idanagrafica").Value, CStr(rs.Fields("descr").Value)))
                    cmbClienteOrd.Items.Add(New clsItemComboStandard(rs.Fields("idanagrafica").Value, CStr(rs.Fields("descr").Value)))

                    ' With no usable stored id, the record with idanagrafica 2 is preselected; a
                    ' missing, null or non-numeric value all leave the id at 0. Otherwise the row
                    ' with the stored id is selected. A stored id with no matching row leaves the
                    ' combo with no selection, since Items was cleared above.
                    If ((idClienteGenericoBox = 0 And rs.Fields("idanagrafica").Value = 2) OrElse rs.Fields("idanagrafica").Value = idClienteGenericoBox) Then
                        ' Items.Count - 1 is the index of the row just added.
                        cmbClienteBox.SelectedIndex = cmbClienteBox.Items.Count - 1
                    End If

                    ' Worked case: with CLIENTE_ABITUALE_ORD missing, idClienteGenericoOrd is 0
                    ' and the row with idanagrafica 2 is selected. With the key set to 15, only
                    ' row 15 matches, even though row 2 is also read, because the first test needs
                    ' the stored id to be 0. The query keeps ids above 1, so a stored 0 can only
                    ' ever match through that first test.
                    If ((idClienteGenericoOrd = 0 And rs.Fields("idanagrafica").Value = 2) OrElse rs.Fields("idanagrafica").Value = idClienteGenericoOrd) Then
                        cmbClienteOrd.SelectedIndex = cmbClienteOrd.Items.Count - 1
                    End If

                    ' MoveNext moves to the next customer, and the loop ends when EOF turns True
                    ' after the last row.
                    rs.MoveNext()
                End While
                rs.Close()
            Catch ex As Exception
                ' One message covers both combos, since one loop fills both.
                BoxMsgBox.Message("Errore caricamento impostazioni generali CLIENTE_ABITUALE_BOX/ORD" & vbCrLf & ex.ToString)
            End Try

            ' Each helper has its own Try, so a failure in one does not stop the others or the
            ' company block below.
            Try
                ' InitForm never adds items to cmbTipoListino, cmbIVATipoListino,
                ' cmbValutaTipoListino, cmbValutaCambio, cmbArticoloPagamentoPerPersona or
                ' cmbArticoloSpedizioneWeb. It only selects in them further down, so their items
                ' have to be in place before those selections run.
                InitFasceTipoListino()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali Fasce listino" & vbCrLf & ex.ToString)
            End Try

            Try
                InitModMag()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali Modalità di pagamento" & vbCrLf & ex.ToString)
            End Try

            Try
                InitTabIva()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali tabella IVA" & vbCrLf & ex.ToString)
            End Try

            Try
                InitTurniOccupazione()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali turni occupazione" & vbCrLf & ex.ToString)
            End Try

            Try
                ImpostaGriglieLocalita()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali griglie località" & vbCrLf & ex.ToString)
            End Try

            Try
                ' Record 1 holds the own company's data. If the record is missing, every
                ' assignment in this step is skipped and the record set is only closed.
                sSQL = "select * from anagrafica where idanagrafica = 1"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    txtMiaAzienda.Text = rs.Fields("rag_soc").Value.ToString
                    If rs.Fields("idvaluta").IsNull = False Then
                        ' A match is only possible because InitComboValute has already filled
                        ' cmbValuta; with the combo empty, neither currency combo gets a
                        ' selection. The same currency object is also offered to
                        ' cmbValutaTipoListino.
                        For Each v As clsValuta In cmbValuta.Items
                            ' The record's idvaluta is turned into text before it is compared with
                            ' each currency's IdValuta. Exit For keeps the first currency that
                            ' matches.
                            If v.IdValuta = rs.Fields("idvaluta").Value.ToString Then
                                cmbValuta.SelectedItem = v
                                cmbValutaTipoListino.SelectedItem = v
                                Exit For
                            End If
                        Next
                    End If

                    ' A null idtipo_listino skips the loop, and cmbTipoListino keeps any selection
                    ' it already had.
                    If rs.Fields("idtipo_listino").IsNull = False Then
                        ' There is no Exit For here, so if several items share the ID the last one
                        ' stays selected. The same holds for the IVA loop below.
                        For Each t As ClassiArticolo.ClassiArticoli.clsSingleStandardItem In cmbTipoListino.Items
                            ' Each item's ID is compared with the stored idtipo_listino. If no
                            ' item matches, the combo keeps its earlier selection instead of being
                            ' cleared.
                            If rs.Fields("idtipo_listino").Value = t.ID Then
                                cmbTipoListino.SelectedItem = t
                            End If
                        Next
                    End If

                    ' The VAT combo follows the same rule: a null idiva skips the search, and no
                    ' match keeps the previous selection.
                    If rs.Fields("idiva").IsNull = False Then
                        For Each t As ClassiArticolo.ClassiArticoli.clsSingleStandardItem In cmbIVATipoListino.Items
                            If rs.Fields("idiva").Value = t.ID Then
                                cmbIVATipoListino.SelectedItem = t
                            End If
                        Next
                    End If
                    ' lAssign is raised before the company text boxes are filled and is lowered
                    ' only in the clean-up at the end, so it stays True through every later step.
                    ' If the company query throws before this line, lAssign keeps whatever value
                    ' it had on entry.
                    lAssign = True
                    ' A null field skips its assignment. The text box then keeps the text it
                    ' already held, such as text typed earlier or text loaded by an earlier call.
                    If rs.Fields("partita_iva").IsNull = False Then
                        txtPIazienda.Text = rs.Fields("partita_iva").Value.ToString
                    End If
                    If rs.Fields("cod_fisc").IsNull = False Then
                        txtCFazienda.Text = rs.Fields("cod_fisc").Value.ToString
                    End If
                    If rs.Fields("indirizzo").IsNull = False Then
                        txtIndirizzo.Text = rs.Fields("indirizzo").Value.ToString
                    End If
                    If rs.Fields("civico").IsNull = False Then
                        txtCivico.Text = rs.Fields("civico").Value.ToString
                    End If
                    If rs.Fields("localita").IsNull = False Then
                        txtLocalita.Text = rs.Fields("localita").Value.ToString
                    End If
                    If rs.Fields("cap").IsNull = False Then
                        txtCap.Text = rs.Fields("cap").Value.ToString
                    End If
                    If rs.Fields("prov").IsNull = False Then
                        txtProvincia.Text = rs.Fields("prov").Value.ToString
                    End If
                    If rs.Fields("idnaz").IsNull = False Then
                        txtNazione.Text = rs.Fields("idnaz").Value.ToString
                    End If
                    If rs.Fields("telefono").IsNull = False Then
                        txtTelefono.Text = rs.Fields("telefono").Value.ToString
                    End If
                    If rs.Fields("fax").IsNull = False Then
                        txtFax.Text = rs.Fields("fax").Value.ToString
                    End If
                    If rs.Fields("email").IsNull = False Then
                        txtMail.Text = rs.Fields("email").Value.ToString
                    End If
                    If rs.Fields("cellulare").IsNull = False Then
                        txtCellulare.Text = rs.Fields("cellulare").Value.ToString
                    End If
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali dati mia azienda" & vbCrLf & ex.ToString)
            End Try

            Try
                InitGrattaVinci()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali Gratta e vinci" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'VARIANTI_A_PAGAMENTO'"
                rs = Connection.ExecuteQuery(sSQL)
                ' Two check boxes share one setting. "PAGAMENTO" ticks chkVariantiPAGA, "GRATIS"
                ' ticks chkVARIANTI_GRATIS, and any other text clears both. A missing or null
                ' value means free variants.
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    chkVariantiPAGA.Checked = rs.Fields("valore").Value.ToString = "PAGAMENTO"
                    chkVARIANTI_GRATIS.Checked = rs.Fields("valore").Value.ToString = "GRATIS"
                Else
                    chkVariantiPAGA.Checked = False
                    chkVARIANTI_GRATIS.Checked = True
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali VARIANTI_A_PAGAMENTO" & vbCrLf & ex.ToString)
            End Try

            Try
                ' This key and the next four share one test: the box is ticked only for ABILITATO,
                ' and a missing row or a null valore leaves it unticked. The exception is
                ' FLG_EDT_VARIANTI_CATEGORIA, which is ticked by default.
                sSQL = "select * from proprieta_generali where proprieta = 'VARIANTI_PAGAMENTO_OPZIONALE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    chkVARIANTI_OPZIONALE.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkVARIANTI_OPZIONALE.Checked = False
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali VARIANTI_PAGAMENTO_OPZIONALE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'VIEW_ART_COMPONENTI_MENU'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    chkVIEW_MENU_COMPONENTI.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkVIEW_MENU_COMPONENTI.Checked = False
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali VIEW_ART_COMPONENTI_MENU" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'CREA_COMB_VARIANTI'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    chkCREA_COMB_VARIANTI.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkCREA_COMB_VARIANTI.Checked = False
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali CREA_COMB_VARIANTI" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_EDT_VARIANTI_CATEGORIA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    chkFLG_EDIT_VARIANTI_CATEGORIA.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    ' Unlike most flags here, a missing or null row means enabled.
                    chkFLG_EDIT_VARIANTI_CATEGORIA.Checked = True
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDT_VARIANTI_CATEGORIA" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'PRINT_ART_COMPONENTI_MENU'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    chkPRINT_MENU_COMPONENTI.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPRINT_MENU_COMPONENTI.Checked = False
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PRINT_ART_COMPONENTI_MENU" & vbCrLf & ex.ToString)
            End Try

            Try
                ' The three choices are added in code after a clear on every call, so the combo
                ' holds exactly these items before the stored value is matched.
                cmbProponiMenu.Items.Clear()
                ' The combo ids 0, 1 and 2 are the values PROPONI_MENU stores. A stored value
                ' outside them leaves the combo without a selection.
                cmbProponiMenu.Items.Add(New clsItemComboStandard(0, "Non proporre i menu"))
                cmbProponiMenu.Items.Add(New clsItemComboStandard(1, "Proponi menu mod. passiva"))
                cmbProponiMenu.Items.Add(New clsItemComboStandard(2, "Proponi menu mod. attiva"))

                sSQL = "select * from proprieta_generali where proprieta = 'PROPONI_MENU'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    For Each oItem As clsItemComboStandard In cmbProponiMenu.Items
                        If rs.Fields("valore").Value = oItem.Id Then
                            ' A stored 1 selects the passive-mode item and a stored 2 the active
                            ' one. The ids are distinct, so Exit For can only stop on the one
                            ' match.
                            cmbProponiMenu.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                Else
                    ' A missing or null setting selects id 0, "Non proporre i menu".
                    For Each oItem As clsItemComboStandard In cmbProponiMenu.Items
                        If oItem.Id = 0 Then
                            cmbProponiMenu.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PROPONI_MENU" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'AGGIUNGI_PRODOTTI_PORTATE_CHIUSE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    chkAddProdottiPortataChiusa.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    ' A missing or null row means enabled.
                    chkAddProdottiPortataChiusa.Checked = True
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali AGGIUNGI_PRODOTTI_PORTATE_CHIUSE" & vbCrLf & ex.ToString)
            End Try

            ' chkNumOrdineCasuale is disabled while its Checked value is loaded and enabled again
            ' after the Try, so it ends up enabled whether or not the read succeeds.
            chkNumOrdineCasuale.Enabled = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'NUMERO_ORDINE_CASUALE_SU_COMANDA'"
                rs = Connection.ExecuteQuery(sSQL)
                ' Only the row's presence is tested. A row holding anything other than ABILITATO
                ' unchecks the box.
                If Not rs.EOF Then
                    chkNumOrdineCasuale.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkNumOrdineCasuale.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali NUMERO_ORDINE_CASUALE_SU_COMANDA" & vbCrLf & ex.ToString)
            End Try
            chkNumOrdineCasuale.Enabled = True

            ' This is the same pattern as chkNumOrdineCasuale: the box is disabled while it loads
            ' and re-enabled after its Try, whatever the outcome.
            chkNumOrdineGiorno.Enabled = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'NUMERO_ORDINE_GIORNALIERO_SU_COMANDA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkNumOrdineGiorno.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkNumOrdineGiorno.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali NUMERO_ORDINE_GIORNALIERO_SU_COMANDA" & vbCrLf & ex.ToString)
            End Try
            chkNumOrdineGiorno.Enabled = True

            chkNumOrdineUnicoSuComande.Enabled = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'NUMERO_ORDINE_UNICO_COMANDE_SCONTRINO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkNumOrdineUnicoSuComande.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkNumOrdineUnicoSuComande.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali NUMERO_ORDINE_UNICO_COMANDE_SCONTRINO" & vbCrLf & ex.ToString)
            End Try
            chkNumOrdineUnicoSuComande.Enabled = True

            ' The four order-number flags are read independently. Nothing here stops several of
            ' them from being ticked at the same time.
            chkNumOrdineGRANDESuComande.Enabled = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'NUMERO_ORDINE_GRANDE_COMANDE_SCONTRINO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkNumOrdineGRANDESuComande.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkNumOrdineGRANDESuComande.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali NUMERO_ORDINE_GRANDE_COMANDE_SCONTRINO" & vbCrLf & ex.ToString)
            End Try
            chkNumOrdineGRANDESuComande.Enabled = True

            ' Selection is cleared first, so when no stored id matches the combos show nothing
            ' rather than an earlier choice.
            cmbArticoloPagamentoPerPersona.SelectedItem = Nothing
            cmbArticoloSpedizioneWeb.SelectedItem = Nothing

            ' Both ids default to 0. A missing row, like a null valore, therefore searches for an
            ' item whose ID is 0.
            Dim idArticoloPagamentoPerPersona As Long = 0
            Dim idArticoloSpedizioneWeb As Long = 0
            Try
                ' nvl turns a null valore into '0', so the id becomes 0 and only an item whose ID
                ' is 0 would be selected.
                sSQL = "select nvl(valore,'0') as valore from proprieta_generali where proprieta = 'ARTICOLO_PAGAMENTO_PER_PERSONA'"
                rs = Connection.ExecuteQuery(sSQL)
                ' IsNumeric accepts some text that Long.Parse rejects, such as 12.5. Long.Parse
                ' then throws, the Catch reports ARTICOLO_PAGAMENTO_PER_PERSONA, and the combo
                ' keeps the empty selection set above.
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False AndAlso IsNumeric(rs.Fields("valore").Value.ToString) Then
                    idArticoloPagamentoPerPersona = Long.Parse(rs.Fields("valore").Value.ToString)
                End If
                rs.Close()

                ' The typed loop variable casts each item. An item of any other type throws and
                ' ends in the Catch message.
                For Each oItem As ClassiArticolo.ClassiArticoli.clsSingleStandardItem In cmbArticoloPagamentoPerPersona.Items
                    If oItem.ID = idArticoloPagamentoPerPersona Then
                        cmbArticoloPagamentoPerPersona.SelectedItem = oItem
                        Exit For
                    End If
                Next

            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali ARTICOLO_PAGAMENTO_PER_PERSONA" & vbCrLf & ex.ToString)
            End Try

            Try
                ' The same steps as above are applied to WEB_IDARTICOLO_SPESE_SPEDIZIONE and
                ' cmbArticoloSpedizioneWeb, including the 0 default and the Long.Parse edge case.
                sSQL = "select nvl(valore,'0') as valore from proprieta_generali where proprieta = 'WEB_IDARTICOLO_SPESE_SPEDIZIONE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False AndAlso IsNumeric(rs.Fields("valore").Value.ToString) Then
                    idArticoloSpedizioneWeb = Long.Parse(rs.Fields("valore").Value.ToString)
                End If
                rs.Close()

                For Each oItem As ClassiArticolo.ClassiArticoli.clsSingleStandardItem In cmbArticoloSpedizioneWeb.Items
                    If oItem.ID = idArticoloSpedizioneWeb Then
                        cmbArticoloSpedizioneWeb.SelectedItem = oItem
                        Exit For
                    End If
                Next

            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali WEB_IDARTICOLO_SPESE_SPEDIZIONE" & vbCrLf & ex.ToString)
            End Try

            Try
                ' cmbValutaCambio is not cleared first. A missing or null row, or a code that
                ' matches no currency, leaves whatever selection the combo already had.
                sSQL = "select * from proprieta_generali where proprieta = 'CODICE_VALUTA_CHANGE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    Dim sIdValuta As String = rs.Fields("valore").Value.ToString
                    For Each oItem As ClassiArticolo.ClassiArticoli.clsValuta In cmbValutaCambio.Items
                        If oItem.IdValuta = sIdValuta Then
                            cmbValutaCambio.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali CODICE_VALUTA_CHANGE" & vbCrLf & ex.ToString)
            End Try

            Try
                cmbProviderTaxFree.Items.Clear()
                ' Provider names are stored as the exact item text. An unknown name leaves the
                ' combo without a selection.
                cmbProviderTaxFree.Items.Add("NESSUNO")
                cmbProviderTaxFree.Items.Add("GLOBAL_BLUE")
                cmbProviderTaxFree.Items.Add("GLOBAL_BLUE2")

                sSQL = "select * from proprieta_generali where proprieta = 'TAXFREE'"
                rs = Connection.ExecuteQuery(sSQL)
                ' Items was just cleared, so a missing or null TAXFREE row leaves no provider
                ' selected, not even NESSUNO.
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    Dim sTaxFree As String = rs.Fields("valore").Value.ToString
                    For Each oItem As String In cmbProviderTaxFree.Items
                        If oItem = sTaxFree Then
                            cmbProviderTaxFree.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali TAXFREE" & vbCrLf & ex.ToString)
            End Try

            Try
                ' Both URL boxes are emptied first, so a missing or null row shows an empty field
                ' instead of older text. Both queries share one Try, so if the first one throws,
                ' the second is not run.
                txtTicketoCheck.Text = ""
                txtTicketoUse.Text = ""

                sSQL = "select * from proprieta_generali where proprieta = 'URL_TICKETO_CHECK'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    txtTicketoCheck.Text = rs.Fields("valore").Value.ToString
                End If
                rs.Close()

                sSQL = "select * from proprieta_generali where proprieta = 'URL_TICKETO_USE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    txtTicketoUse.Text = rs.Fields("valore").Value.ToString
                End If
                rs.Close()


            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali TicketO" & vbCrLf & ex.ToString)
            End Try

            Try
                ' The address box is emptied first. The check box is read from its own key, so the
                ' flag and the address can be set independently.
                txtTicketoAttivo.Text = ""
                ' Filtering on valore makes the row's presence the flag. No row, or any value
                ' other than ABILITATO, unchecks the box.
                sSQL = "select * from proprieta_generali where proprieta = 'TICKETO_ATTIVO_ENABLED' and valore = 'ABILITATO'"
                rs = Connection.ExecuteQuery(sSQL)
                chkTicketoAttivo.Checked = Not rs.EOF
                rs.Close()

                sSQL = "select * from proprieta_generali where proprieta = 'URL_TICKETO_ATTIVO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    txtTicketoAttivo.Text = rs.Fields("valore").Value.ToString
                End If
                rs.Close()


            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali TicketO" & vbCrLf & ex.ToString)
            End Try

            Try
                ' This key has a ticked default, as do FLG_EDIT_IMPORT_ARTICOLI,
                ' FLG_EDIT_LISTINO_VENDITA, FLG_SCARICO_VENDITE and FLG_EDIT_ANAGRAFICA. For all
                ' of them, only a missing row ticks the box: a row holding anything but ABILITATO
                ' still unticks it.
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_EDIT_LISTINO_ACQUISTO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkEDIT_LISTINO_ACQUISTO.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    ' A missing row means enabled.
                    chkEDIT_LISTINO_ACQUISTO.Checked = True
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDIT_LISTINO_ACQUISTO" & vbCrLf & ex.ToString)
            End Try

            ' The box is reset before the read, so a failed query leaves it unchecked.
            chkFLAG_LOAD_TASTIERA_SLOW.Checked = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLAG_LOAD_TASTIERA_SLOW'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkFLAG_LOAD_TASTIERA_SLOW.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkFLAG_LOAD_TASTIERA_SLOW.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDIT_LISTINO_ACQUISTO" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_EDIT_IMPORT_ARTICOLI'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkEDIT_IMPORT_ARTICOLI.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    ' A missing row means enabled.
                    chkEDIT_IMPORT_ARTICOLI.Checked = True
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDIT_LISTINO_ACQUISTO" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_EDIT_LISTINO_VENDITA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkEDIT_LISTINO_VENDITA.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    ' A missing row means enabled.
                    chkEDIT_LISTINO_VENDITA.Checked = True
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDIT_LISTINO_VENDITA" & vbCrLf & ex.ToString)
            End Try

            Try
                ' FLG_SCARICO_VENDITE defaults to ticked, while FLG_SCARICO_IMMEDIATO,
                ' FLG_SCARICO_BLOCCANTE and FLG_SCARICO_CHECK below default to unticked. Each is
                ' read on its own, and no rule here ties their values together.
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_SCARICO_VENDITE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkSCARICO_VENDITE.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    ' A missing row means enabled.
                    chkSCARICO_VENDITE.Checked = True
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_SCARICO_VENDITE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_SCARICO_IMMEDIATO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkScaricoImmediato.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkScaricoImmediato.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_SCARICO_IMMEDIATO" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_SCARICO_BLOCCANTE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkScaricoBloccante.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkScaricoBloccante.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_SCARICO_BLOCCANTE" & vbCrLf & ex.ToString)
            End Try

            Try
                ' Here the key and the control have different names: FLG_SCARICO_CHECK sets
                ' chkSoloCheckGiacenzaInVendita.
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_SCARICO_CHECK'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkSoloCheckGiacenzaInVendita.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkSoloCheckGiacenzaInVendita.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_SCARICO_CHECK" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_GENERA_COSTI_VENDITE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkGeneraCosti.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkGeneraCosti.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_GENERA_COSTI_VENDITE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_TRANS_FISCALI'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkTransFiscali.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkTransFiscali.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_TRANS_FISCALI" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_ENTRATA_SU_ORDINE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    ' FLG_ENTRATA_SU_ORDINE and FLG_USCITA_SU_ORDINE below fill two separate
                    ' boxes, both unticked by default.
                    chkENTRATA_SU_ORDINE.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkENTRATA_SU_ORDINE.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_ENTRATA_SU_ORDINE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_USCITA_SU_ORDINE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkUSCITA_SU_ORDINE.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkUSCITA_SU_ORDINE.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_USCITA_SU_ORDINE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FIRMA_RITIRO_ORDINE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkFIRMA_RITIRO_ORDINE.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkFIRMA_RITIRO_ORDINE.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FIRMA_RITIRO_ORDINE" & vbCrLf & ex.ToString)
            End Try

            Try
                ' IS NOT NULL in the query makes a null value behave like a missing row, leaving
                ' the field empty.
                sSQL = "select * from proprieta_generali where proprieta = 'WBS_CORPORATE' AND VALORE IS NOT NULL"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    ' Because of the IS NOT NULL filter, reaching this line means valore holds a
                    ' value. It is copied as text with no further check.
                    txtWebServicesCorporate.Text = rs.Fields("valore").Value.ToString
                Else
                    txtWebServicesCorporate.Text = ""
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali WBS_CORPORATE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_SCONTO_BORSELLINO_SEMPRE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkScontoBorsellinoSempre.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkScontoBorsellinoSempre.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_SCONTO_BORSELLINO_SEMPRE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'OBIETTIVI_GIORNALIERI'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkObiettivi.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkObiettivi.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali OBIETTIVI_GIORNALIERI" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'LOGIN_EVMAIN'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkLoginEvMain.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkLoginEvMain.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali OBIETTIVI_GIORNALIERI" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'SPLIT_PAYMENT'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkSplitPayment.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkSplitPayment.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali SPLIT_PAYMENT" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'VENDITORE_OBBLIGATORIO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkVenditoreObbligatorio.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkVenditoreObbligatorio.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali VENDITORE_OBBLIGATORIO" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_READMEMFISCALE_CHIUSURA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkReadMemFiscaleInChiusura.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkReadMemFiscaleInChiusura.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_READMEMFISCALE_CHIUSURA" & vbCrLf & ex.ToString)
            End Try

            Try
                ' The control is reset first, so a missing row or a non-integer leaves 0.
                ' Assigning a value outside the control's Minimum..Maximum throws
                ' ArgumentOutOfRangeException, which the Catch reports.
                numGiorniMemoriaFiscale.Value = 0
                ' Worked case: a stored "30" shows 30, while "7.5" fails Long.TryParse and keeps
                ' the 0 set just above.
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_DAYSMEMFISCALE_CHIUSURA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    Dim val As Long = 0
                    If Long.TryParse(rs.Fields("valore").Value.ToString, val) Then
                        numGiorniMemoriaFiscale.Value = val
                    End If

                End If

            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_DAYSMEMFISCALE_CHIUSURA" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_EDIT_ANAGRAFICA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkEDIT_ANAGRAFICA.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    ' A missing row means enabled.
                    chkEDIT_ANAGRAFICA.Checked = True
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDIT_ANAGRAFICA" & vbCrLf & ex.ToString)
            End Try

            Try
                ' Here too the names differ: FLG_EDIT_CATGIACENZA sets chkMultiMagazzino.
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_EDIT_CATGIACENZA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkMultiMagazzino.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkMultiMagazzino.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDIT_CATGIACENZA" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGAZIONE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPROPAGAZIONE.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPROPAGAZIONE.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGAZIONE" & vbCrLf & ex.ToString)
            End Try

            ' The box is reset before the read, so a failed query leaves it unchecked.
            chkPropagaFUNZ_TASTIERA.Checked = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGA_FNZ_TASTIERA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPropagaFUNZ_TASTIERA.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPropagaFUNZ_TASTIERA.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGA_FNZ_TASTIERA" & vbCrLf & ex.ToString)
            End Try

            ' Like chkPropagaFUNZ_TASTIERA above, this box is reset before the read, so a failed
            ' query leaves it unticked. The same holds for chkPropagaFUNZ_EXTERN below.
            chkPropagaFUNZ_ARTICOLI.Checked = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGA_FNZ_ARTICOLI'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPropagaFUNZ_ARTICOLI.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPropagaFUNZ_ARTICOLI.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGA_FNZ_ARTICOLI" & vbCrLf & ex.ToString)
            End Try

            chkPropagaFUNZ_EXTERN.Checked = False
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGA_FNZ_EXTERN'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPropagaFUNZ_EXTERN.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPropagaFUNZ_EXTERN.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGA_FNZ_EXTERN" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FILIALI_MULTI_MAGAZZINO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkFILIALI_MULTI_MAGAZZINO.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkFILIALI_MULTI_MAGAZZINO.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FILIALI_MULTI_MAGAZZINO" & vbCrLf & ex.ToString)
            End Try

            ' If this block fails, the three combos stay empty and the reads below select nothing.
            Try
                ' Each combo is emptied and has its selection cleared before new items go in, so a
                ' reload starts from empty combos.
                cmbMAGAZZINO.Items.Clear()
                cmbMAGAZZINO.SelectedItem = Nothing
                cmbMAGAZZINO_VENDITA.Items.Clear()
                cmbMAGAZZINO_VENDITA.SelectedItem = Nothing
                cmbMAGAZZINO_RESI_CLIENTE.Items.Clear()
                cmbMAGAZZINO_RESI_CLIENTE.SelectedItem = Nothing

                ' cmbMAGAZZINO only ever holds the own company, record 1, preselected. The
                ' MAGAZZINO setting cannot select anything else.
                Dim oCliente As New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, oConnection)

                ' oItemWarehouse is reused for every item built in this step. Each Add keeps its
                ' own new object, so reassigning the variable does not affect items already added.
                Dim oItemWarehouse As clsItemComboStandard = Nothing
                oItemWarehouse = New clsItemComboStandard(oCliente.IdAnagrafica, oCliente.Descr)
                cmbMAGAZZINO.Items.Add(oItemWarehouse)
                ' SelectedItem is set to the object just added, which is the only item in
                ' cmbMAGAZZINO.
                cmbMAGAZZINO.SelectedItem = oItemWarehouse


                ' Ordering by IDCATEGORIA gives the sales and returns combos the same ascending
                ' order by id.
                Dim sSQL_CG As String = "SELECT IDCATEGORIA, DESCR FROM CATEGORIE_GIACENZA ORDER BY IDCATEGORIA"
                ' rs_CG is a separate record set, so this step does not touch the shared rs.
                Dim rs_CG As IRecordSet = oConnection.ExecuteQuery(sSQL_CG)
                While Not rs_CG.EOF
                    oItemWarehouse = New clsItemComboStandard(rs_CG.Fields("idcategoria").Value, rs_CG.Fields("descr").Value.ToString)
                    cmbMAGAZZINO_VENDITA.Items.Add(oItemWarehouse)
                    ' Category 2 is the default for the sale warehouse and the customer-return
                    ' warehouse. The stored values read below replace it when they match an item.
                    If oItemWarehouse.Id = 2 Then
                        cmbMAGAZZINO_VENDITA.SelectedItem = oItemWarehouse
                    End If

                    ' A second object with the same values is built for the returns combo. The two
                    ' combos never share an item, and their selections stay separate.
                    oItemWarehouse = New clsItemComboStandard(rs_CG.Fields("idcategoria").Value, rs_CG.Fields("descr").Value.ToString)
                    cmbMAGAZZINO_RESI_CLIENTE.Items.Add(oItemWarehouse)
                    If oItemWarehouse.Id = 2 Then
                        cmbMAGAZZINO_RESI_CLIENTE.SelectedItem = oItemWarehouse
                    End If

                    rs_CG.MoveNext()
                End While
                rs_CG.Close()


            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali CATEGORIE_GIACENZA" & vbCrLf & ex.ToString)
            End Try

            ' These reads have to follow the block above, which fills the three warehouse combos
            ' they search.
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'MAGAZZINO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    For Each oItem As clsItemComboStandard In cmbMAGAZZINO.Items
                        ' Ids are compared as text. A stored "2" matches item 2, while "02" or
                        ' "2.0" matches nothing and keeps the default set above.
                        If oItem.Id.ToString = rs.Fields("valore").Value.ToString Then
                            cmbMAGAZZINO.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali NAGAZZINO" & vbCrLf & ex.ToString)
            End Try

            Try
                ' Worked case with categories 1 to 4: a stored "3" selects category 3, while a
                ' stored "9" matches nothing and the default category 2 stays selected. With no
                ' category 2 in the table, the combo has no default, and a stored value that
                ' matches nothing leaves it unselected.
                sSQL = "select * from proprieta_generali where proprieta = 'MAGAZZINO_VENDITA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    For Each oItem As clsItemComboStandard In cmbMAGAZZINO_VENDITA.Items
                        If oItem.Id.ToString = rs.Fields("valore").Value.ToString Then
                            cmbMAGAZZINO_VENDITA.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali MAGAZZINO_VENDITA" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'MAGAZZINO_RESI_CLIENTE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    For Each oItem As clsItemComboStandard In cmbMAGAZZINO_RESI_CLIENTE.Items
                        If oItem.Id.ToString = rs.Fields("valore").Value.ToString Then
                            cmbMAGAZZINO_RESI_CLIENTE.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali MAGAZZINO_RESI_CLIENTE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGAZIONE_TASTIERE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPropagazioneTastiere.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPropagazioneTastiere.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGAZIONE_TASTIERE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGA_FNZ_TASTIERA'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPropagaFUNZ_TASTIERA.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPropagaFUNZ_TASTIERA.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGA_FNZ_TASTIERA" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGA_FNZ_ARTICOLI'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPropagaFUNZ_ARTICOLI.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPropagaFUNZ_ARTICOLI.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGA_FNZ_ARTICOLI" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_PROPAGA_FNZ_EXTERN'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkPropagaFUNZ_EXTERN.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkPropagaFUNZ_EXTERN.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_PROPAGA_FNZ_EXTERN" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where PROPRIETA = 'MAX_CONNESSIONI_PROPAGAZIONE'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then

                    ' Worked case: a stored "4" shows 4, while an empty or non-numeric value shows
                    ' 0, the same as a missing row.
                    If IsNumeric(rs.Fields("valore").Value.ToString) Then
                        ' IsNumeric guards Val, so text such as "abc" shows 0. A number outside
                        ' the control's range throws and is reported by the Catch.
                        numPropagazioniContemporanee.Value = Val(rs.Fields("valore").Value.ToString)
                    Else
                        numPropagazioniContemporanee.Value = 0
                    End If
                Else
                    numPropagazioniContemporanee.Value = 0
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali MAX_CONNESSIONI_PROPAGAZIONE" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'FLG_EDIT_ARTICOLI'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkEDIT_ARTICOLI.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkEDIT_ARTICOLI.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali FLG_EDIT_ARTICOLI" & vbCrLf & ex.ToString)
            End Try

            Try
                ' SCARICO_VENDITE_AUTO_ABILITATO sets chkScaricoAutomatico. The two time keys
                ' after it fill the start and end pickers.
                sSQL = "select * from proprieta_generali where proprieta = 'SCARICO_VENDITE_AUTO_ABILITATO'"
                rs = Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    chkScaricoAutomatico.Checked = rs.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    chkScaricoAutomatico.Checked = False
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali SCARICO_VENDITE_AUTO_ABILITATO" & vbCrLf & ex.ToString)
            End Try

            ' Query failures in this block are not shown: the outer Catch is empty.
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'SCARICO_VENDITE_AUTO_ORA_INIZIO'"
                rs = Connection.ExecuteQuery(sSQL)
                ' When the value is missing, null or not in "dd-MM-yyyy HH.mm", the picker shows
                ' 04:00 on 1 January 2000. The format puts a dot between hours and minutes and is
                ' read with InvariantCulture. "01-01-2000 22.30" parses, but "01/01/2000 22:30"
                ' falls back to the default.
                Dim vDate As New Date(2000, 1, 1, 4, 0, 0)
                ' InvariantCulture fixes how the pattern is read, so the result does not depend on
                ' the machine's regional settings.
                Dim myCI As CultureInfo = CultureInfo.InvariantCulture
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    Try
                        vDate = Date.ParseExact(rs.Fields("valore").Value.ToString, "dd-MM-yyyy HH.mm", myCI)
                        dtpScaricoAutomaticoIni.Value = vDate
                    Catch ex As Exception
                        vDate = New Date(2000, 1, 1, 4, 0, 0)
                        ' The inner Catch turns a badly formatted value into the 04:00 default
                        ' with no message. Only failures outside it reach the silent outer Catch.
                        dtpScaricoAutomaticoIni.Value = vDate
                    End Try
                Else
                    dtpScaricoAutomaticoIni.Value = vDate
                End If
            Catch ex As Exception

            End Try

            ' As above, failures are not shown, and the same 04:00 default applies.
            Try
                sSQL = "select * from proprieta_generali where proprieta = 'SCARICO_VENDITE_AUTO_ORA_FINE'"
                rs = Connection.ExecuteQuery(sSQL)
                ' The end picker uses the same 04:00 default as the start picker. With both keys
                ' missing, the two pickers show the same time.
                Dim vDate As New Date(2000, 1, 1, 4, 0, 0)
                Dim myCI As CultureInfo = CultureInfo.InvariantCulture
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False Then
                    Try
                        vDate = Date.ParseExact(rs.Fields("valore").Value.ToString, "dd-MM-yyyy HH.mm", myCI)
                        dtpScaricoAutomaticoFin.Value = vDate
                    Catch ex As Exception
                        vDate = New Date(2000, 1, 1, 4, 0, 0)
                        dtpScaricoAutomaticoFin.Value = vDate
                    End Try
                Else
                    dtpScaricoAutomaticoFin.Value = vDate
                End If
            Catch ex As Exception

            End Try

            Try
                sSQL = "select * from proprieta_generali where proprieta = 'PERC_SCONTO_DIPENDENTI'"
                rs = Connection.ExecuteQuery(sSQL)
                ' Worked case: a stored "15" shows 15, while a missing row, a null or non-numeric
                ' text shows 0.
                If Not rs.EOF AndAlso rs.Fields("valore").IsNull = False AndAlso IsNumeric(rs.Fields("valore").Value.ToString) Then
                    ' The text is converted to Decimal on assignment. A value outside the
                    ' control's range throws and ends up in the Catch message.
                    numSCONTO_DIPENDENTI.Value = rs.Fields("valore").Value.ToString
                Else
                    numSCONTO_DIPENDENTI.Value = 0
                End If
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PERC_SCONTO_DIPENDENTI" & vbCrLf & ex.ToString)
            End Try

            ' Both lists are cleared so that a reload does not duplicate entries.
            Try
                lstTipDocAbilitati.Items.Clear()
                lstTipDocSendMail.Items.Clear()

                'Tipi-Documento
                sSQL = " select "
                ' The query returns one row per TIPO_DOCUMENTO record: the IDTIP_DOC, the
                ' description renamed TIPO_DOCUMENTO, and the computed valore described below.
                sSQL += " TIPO_DOCUMENTO.IDTIP_DOC,"
                sSQL += " TIPO_DOCUMENTO.DESCR AS TIPO_DOCUMENTO,"
                ' Each document type's enabled flag is a PROPRIETA_GENERALI row with PROPRIETA
                ' 'TIPDOC_ABILITATI' and VALORE "<id>:ABILITATO" or "<id>:DISABILITATO". One key
                ' therefore holds many rows, told apart by their value. For id 7 the lookup tries
                ' "7:ABILITATO", then "7:DISABILITATO", and with neither row falls back to
                ' "7:ABILITATO". A type with no row shows as enabled, and when both rows exist the
                ' enabled one wins.
                sSQL += " nvl(nvl((select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'TIPDOC_ABILITATI' and VALORE = trim(to_char(TIPO_DOCUMENTO.IDTIP_DOC))||':ABILITATO'),"
                sSQL += "         (select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'TIPDOC_ABILITATI' and VALORE = trim(to_char(TIPO_DOCUMENTO.IDTIP_DOC))||':DISABILITATO')),"
                sSQL += " trim(to_char(TIPO_DOCUMENTO.IDTIP_DOC))||':ABILITATO') as valore"
                sSQL += " from"
                sSQL += " TIPO_DOCUMENTO "
                sSQL += " order by"
                ' Ordering by description fixes the order of both lists. The mail list then gets
                ' its two special entries after all the document types.
                sSQL += " TIPO_DOCUMENTO.DESCR"

                rs = Connection.ExecuteQuery(sSQL)
                Dim oMail As frmImpostazioni.clsTipDocSendMail = Nothing

                While Not rs.EOF

                    ' idtip_doc is converted to Long on assignment. The same id goes into both
                    ' lists, which is what links an entry in one list to its entry in the other.
                    Dim idTipDoc As Long = rs.Fields("idtip_doc").Value
                    Dim TipoDocumento As String = rs.Fields("tipo_documento").Value.ToString
                    Dim sValore As String = rs.Fields("valore").Value.ToString

                    ' Every document type is added to lstTipDocAbilitati whatever its flag. The
                    ' flag only decides whether it is ticked.
                    lstTipDocAbilitati.Items.Add(New clsItemComboStandard(idTipDoc, TipoDocumento))
                    ' The test has to look for "DISABILITATO". "7:DISABILITATO" also ends with
                    ' "ABILITATO", so testing for the positive word would mark every type as
                    ' enabled.
                    lstTipDocAbilitati.SetItemChecked(lstTipDocAbilitati.Items.Count - 1, Not sValore.EndsWith("DISABILITATO"))

                    ' This adds one mail entry per document type, in the same order as
                    ' lstTipDocAbilitati. The two extra entries below exist only in the mail list.
                    oMail = New frmImpostazioni.clsTipDocSendMail(idTipDoc, TipoDocumento)
                    lstTipDocSendMail.Items.Add(oMail)
                    rs.MoveNext()
                End While

                ' The entries with ids -1 and -2 are not document types. They let the automatic
                ' stock-unloading alerts and the incoming-order alerts keep their own mail
                ' settings in TIPDOC_SEND_MAIL under those ids. A document type whose IDTIP_DOC
                ' were -1 or -2 would share their row.
                oMail = New frmImpostazioni.clsTipDocSendMail(-1, "Avvisi Scarico Vendite Automatico")
                lstTipDocSendMail.Items.Add(oMail)

                oMail = New frmImpostazioni.clsTipDocSendMail(-2, "Avviso Ordine in entrata")
                lstTipDocSendMail.Items.Add(oMail)

                ' The whole TIPDOC_SEND_MAIL table is read with no filter, and the rows are
                ' matched to list entries in code.
                sSQL = "select * from TIPDOC_SEND_MAIL"
                rs = Connection.ExecuteQuery(sSQL)
                While Not rs.EOF
                    ' Each stored row goes to the list entry with the same id; the first match
                    ' takes the values and the search stops. Rows whose id has no entry are
                    ' skipped. Entries without a row keep whatever clsTipDocSendMail starts with.
                    For Each oMail In lstTipDocSendMail.Items
                        ' The stored id is compared with each entry's IdTipDoc, so a row stored
                        ' under -1 or -2 lands on the special entries added above.
                        If oMail.IdTipDoc = rs.Fields("idtip_doc").Value Then
                            ' Each column is applied only when it is not null, so a partly filled
                            ' row overwrites just the fields it holds.
                            If rs.Fields("mail_mitt").IsNull = False Then oMail.Mittente = rs.Fields("mail_mitt").Value.ToString
                            If rs.Fields("mail_dest").IsNull = False Then oMail.Destinatari = rs.Fields("mail_dest").Value.ToString
                            If rs.Fields("smtp_server").IsNull = False Then oMail.Smtp = rs.Fields("smtp_server").Value.ToString
                            ' A port that is not a whole number makes Long.Parse throw. The Catch
                            ' below then ends the whole document-type block, so the rows after it
                            ' are not read.
                            If rs.Fields("smtp_port").IsNull = False Then oMail.Porta = Long.Parse(rs.Fields("smtp_port").Value.ToString)
                            If rs.Fields("mail_user").IsNull = False Then oMail.User = rs.Fields("mail_user").Value.ToString
                            If rs.Fields("mail_password").IsNull = False Then oMail.Password = rs.Fields("mail_password").Value.ToString
                            ' Only the text TRUE turns these flags on; any other stored text reads
                            ' as False. A null leaves the entry's own value.
                            If rs.Fields("use_default_credentials").IsNull = False Then oMail.UseDeafultCredentials = rs.Fields("use_default_credentials").Value.ToString = "TRUE"
                            ' A stored 1 or Y reads as False here, just as any other text besides
                            ' TRUE does.
                            If rs.Fields("ENABLE_SSL").IsNull = False Then oMail.EnableSsl = rs.Fields("ENABLE_SSL").Value.ToString = "TRUE"
                            If rs.Fields("DELIVERY_METHOD").IsNull = False Then

                                ' Stored methods are upper-case names. Anything not recognised
                                ' falls back to Network, the same result as the first branch.
                                If rs.Fields("DELIVERY_METHOD").Value.ToString = "NETWORK" Then
                                    oMail.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                                ElseIf rs.Fields("DELIVERY_METHOD").Value.ToString = "PICKUPDIRECTORYFROMIIS" Then
                                    oMail.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.PickupDirectoryFromIis
                                ElseIf rs.Fields("DELIVERY_METHOD").Value.ToString = "SPECIFIEDPICKUPDIRECTORY" Then
                                    oMail.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                                Else
                                    oMail.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
                                End If
                            End If
                            Exit For
                        End If
                    Next
                    rs.MoveNext()
                End While
                rs.Close()

            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali TIPI DOCUMENTI" & vbCrLf & ex.ToString)
            End Try

            ' The items are the SmtpDeliveryMethod member names, while TIPDOC_SEND_MAIL stores
            ' them in upper case.
            cmbTipDocSendMail_DELIVERY_METHOD.Items.Clear()
            ' These items are added outside any inner Try, after the list load. The combo is
            ' cleared first, so a reload does not duplicate them.
            cmbTipDocSendMail_DELIVERY_METHOD.Items.Add("Network")
            cmbTipDocSendMail_DELIVERY_METHOD.Items.Add("PickupDirectoryFromIis")
            cmbTipDocSendMail_DELIVERY_METHOD.Items.Add("SpecifiedPickupDirectory")

            ' The handlers are attached only after the list and the edit fields are filled, so the
            ' adds above do not run the capture handlers.
            AddHandler lstTipDocSendMail.SelectedValueChanged, AddressOf CaptureTipDocSendMailSelectionChanged
            ' All nine edit controls, whether text boxes, check boxes or the delivery-method
            ' combo, are routed to the same handler, CaptureTipDocSendMailTextChanged.
            AddHandler txtTipDocSendMail_MITT.TextChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler txtTipDocSendMail_DEST.TextChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler txtTipDocSendMail_SMTP.TextChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler txtTipDocSendMail_PORT.TextChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler txtTipDocSendMail_USER.TextChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler txtTipDocSendMail_PASSWORD.TextChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler chkTipDocSendMail_ENABLE_SSL.CheckedChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler chkTipDocSendMail_USE_DEAULT_CREDENTIALS.CheckedChanged, AddressOf CaptureTipDocSendMailTextChanged
            AddHandler cmbTipDocSendMail_DELIVERY_METHOD.SelectedValueChanged, AddressOf CaptureTipDocSendMailTextChanged
            ' The test button gets its own handler, attached in the same step as the others.
            AddHandler btnTipDocSendMail_TEST.Click, AddressOf CaptureTipDocSendMailTestClick


            ' *** AZIONI ***

            Try
                ' InitSequenzeOrdine and InitMobileTerminalProperties each have their own Try, so
                ' a failure in one is reported and the next one still runs.
                InitSequenzeOrdine()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali sequenza ordine" & vbCrLf & ex.ToString)
            End Try

            Try
                InitMobileTerminalProperties()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali Mobile Terminal" & vbCrLf & ex.ToString)
            End Try


            Try
                ' cmbTipoCodArt is cleared and refilled with each CODICE from CODART_CONTATORI, in
                ' code order. No item is selected here.
                cmbTipoCodArt.Items.Clear()
                sSQL = "select CODICE from CODART_CONTATORI order by CODICE"
                rs = oConnection.ExecuteQuery(sSQL)
                While Not rs.EOF
                    ' Each CODICE is added as plain text, not as a combo item with an id.
                    cmbTipoCodArt.Items.Add(rs.Fields("CODICE").Value.ToString)
                    rs.MoveNext()
                End While
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali CODART_CONTATORI" & vbCrLf & ex.ToString)
            End Try

            Try
                sSQL = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CHECK_LIVELLO_CATEGORIE'"
                rs = oConnection.ExecuteQuery(sSQL)
                Dim livelloCategoria As Long = 0
                ' A missing, null or non-integer value turns the level check off.
                If Not rs.EOF AndAlso rs.Fields("VALORE").IsNull = False AndAlso Long.TryParse(rs.Fields("VALORE").Value.ToString, livelloCategoria) Then
                    ' The box is ticked whenever a whole number is stored, whatever its size. Only
                    ' the spin value is limited to the control's range.
                    chkLivelloCategoria.Checked = True
                    ' Out-of-range stored levels fall back to Minimum instead of throwing. With
                    ' Minimum 1 and Maximum 5, a stored 9 shows as 1 while the check box stays
                    ' ticked.
                    If livelloCategoria >= maxLivelloCategoria.Minimum AndAlso livelloCategoria <= maxLivelloCategoria.Maximum Then
                        ' Worked case with a range of 1 to 5: a stored "3" ticks the box and shows
                        ' 3.
                        maxLivelloCategoria.Value = livelloCategoria
                    Else
                        maxLivelloCategoria.Value = maxLivelloCategoria.Minimum
                    End If
                Else
                    chkLivelloCategoria.Checked = False
                    maxLivelloCategoria.Value = 0
                End If
                rs.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali CHECK_LIVELLO_CATEGORIE" & vbCrLf & ex.ToString)
            End Try


            Try
                ' InitParametriInventario is the last step inside the outer Try, so it runs only
                ' if no unprotected step has failed before it.
                InitParametriInventario()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario" & vbCrLf & ex.ToString)
            End Try

        Catch ex As Exception

        End Try
        ' This runs after the outer Try, so the flag, wait form and cursor are restored even when
        ' a step above fails.
        lAssign = False
        ' Close and then Dispose release the wait form opened at the start. The form is not
        ' reused.
        oWaitForm.Close()
        oWaitForm.Dispose()
        Me.UseWaitCursor = False
        ' DoEvents lets the cursor change and the closed wait form repaint before control returns.
        My.Application.DoEvents()
    End Sub

End Class
