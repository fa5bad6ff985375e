' Copies every setting shown on frmImpostazioni into the database in one transaction. The
' transaction opens with BeginTransaction and closes with EndTransaction plus an explicit COMMIT;
' RollBack runs when an exception reaches the outer Catch. Most values become key/value rows in
' PROPRIETA_GENERALI. Shift slots go to turni_occupazione, company details to the anagrafica row
' with idanagrafica 1, mail setups to TIPDOC_SEND_MAIL, and category variants can be moved to
' article level in ARTICOLI_VARIANTI. Three write styles recur: compare then write, look up then
' update or insert, and delete then insert. Every block reuses the same sQuery and oResult.
#Region " App Imports "

Imports Priradex.Data

Imports ClassiGestionePosti
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica

#End Region

Partial Public Class frmImpostazioni
	Inherits frmBase

#Region "Metodi Privati"

	''' <summary>
	''' Writes every setting on the form to PROPRIETA_GENERALI and the related tables in one
	''' transaction. It returns True only after the COMMIT. Any exception not caught by the two
	''' inner Try blocks rolls everything back and returns False. Most single-value keys are
	''' read first and then updated or inserted. Multi-row and optional keys are deleted and
	''' rewritten.
	''' </summary>
	Private Function SaveProprietaGenerali() As Boolean

		' Starts False and becomes True only on the last line of the Try. The outer Catch sets it
		' False again, so any exception that escapes the inner Try blocks makes the caller see
		' False, whatever had already been written before the rollback.
		Dim bResult As Boolean = False
		' One query buffer serves every block in turn. Each block assigns it afresh or empties it.
		' The "sQuery.Trim <> """ tests that follow many blocks rely on an empty string meaning
		' there is nothing to execute for that key.
		Dim sQuery As String = ""
		' Holds only the most recent lookup. Each select-based block replaces it before reading
		' EOF, so no block may depend on rows fetched by an earlier one. A block that skips its
		' select would see the previous key's result.
		Dim oResult As IRecordSet = Nothing

		Try

			sQuery = ""
			oResult = Nothing

			' Every statement up to the COMMIT at the end runs in this transaction, and the
			' outer Catch rolls it back.
			Connection.BeginTransaction()

			'********** CLIENTE ABITUALE BOX ***********************
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CLIENTE_ABITUALE_BOX'"
			' DirectCast requires ExecuteQuery to return an IRecordSet. Any other type throws
			' InvalidCastException, which reaches the outer Catch and rolls back the save. EOF
			' right after the query means that no row yet carries this key.
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			' Only the first row returned is compared. If the key were stored twice, the update
			' below would still rewrite every such row, because its WHERE filters on PROPRIETA
			' alone.
			If Not oResult.EOF Then

				' The row is written only if it is missing, its value is NULL, or the value
				' differs. Reading Id needs a selection in cmbClienteBox. With none, the cast
				' gives Nothing, reading Id throws and the whole save is rolled back.
				If oResult.Fields("valore").IsNull OrElse oResult.Fields("valore").Value <> CType(cmbClienteBox.SelectedItem, clsItemComboStandard).Id Then
					sQuery = "update PROPRIETA_GENERALI "
					' The Id is concatenated without quotes, so VALORE receives a numeric literal
					' here. Most later keys wrap their values in quotes and store text.
					sQuery &= " set VALORE = " & CType(cmbClienteBox.SelectedItem, clsItemComboStandard).Id.ToString
					sQuery &= " where "
					sQuery &= " PROPRIETA = 'CLIENTE_ABITUALE_BOX'"
				Else
					' An empty query is the signal that the stored value already matches. The Trim
					' test below then skips execution, so an unchanged customer causes no write.
					sQuery = ""
				End If
			Else
				' No row exists yet, so the key is created. This path also reads the combo's Id,
				' so a missing selection fails here in the same way as in the update path.
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'CLIENTE_ABITUALE_BOX',"
				sQuery &= " " & CType(cmbClienteBox.SelectedItem, clsItemComboStandard).Id.ToString
				sQuery &= " )"
			End If

			' sQuery was emptied when the stored value already matched, so in that case no
			' statement runs.
			If sQuery.Trim <> "" Then
				' The trailing comma leaves the method's optional argument at its default. Most
				' calls below use this same form, while the calls with bound values pass a
				' clsParameters first.
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'********** LINGUA DEFAULT PDOC ***********************
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CODICE_LINGUA'"
			' The language code goes through the same compare-then-write steps as
			' CLIENTE_ABITUALE_BOX. An unchanged code writes nothing, and a missing row is
			' inserted.
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then

				' cmbLINGUE must hold a clsLingua selection. Its Codice is stored as quoted
				' text, not as a number.
				If oResult.Fields("valore").IsNull OrElse oResult.Fields("valore").Value <> CType(cmbLINGUE.SelectedItem, frmImpostazioni.clsLingua).Codice Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = '" & CType(cmbLINGUE.SelectedItem, frmImpostazioni.clsLingua).Codice & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = 'CODICE_LINGUA'"
				Else
					sQuery = ""
				End If
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'CODICE_LINGUA',"
				sQuery &= " '" & CType(cmbLINGUE.SelectedItem, frmImpostazioni.clsLingua).Codice & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'***********CLIENTE ABITUALE COMANDE ******************

			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CLIENTE_ABITUALE_ORD'"
			' This key also reads cmbClienteBox, the same combo as CLIENTE_ABITUALE_BOX, so after
			' a save both keys hold the same Id. Its compare step is separate, so one key can be
			' written while the other is skipped.
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then

				If oResult.Fields("valore").IsNull OrElse oResult.Fields("valore").Value <> CType(cmbClienteBox.SelectedItem, clsItemComboStandard).Id Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = " & CType(cmbClienteBox.SelectedItem, clsItemComboStandard).Id.ToString
					sQuery &= " where "
					sQuery &= " PROPRIETA = 'CLIENTE_ABITUALE_ORD'"
				Else
					sQuery = ""
				End If
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'CLIENTE_ABITUALE_ORD',"
				sQuery &= " " & CType(cmbClienteBox.SelectedItem, clsItemComboStandard).Id.ToString
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'*********FASCE TIPO LISTINO BOX ************
			sQuery = "delete from PROPRIETA_GENERALI WHERE PROPRIETA = 'FASCE_TIPO_LISTINO_BOX'"
			' Every row for the key is deleted first, so the loop below writes the complete new
			' set. With no items in lstTipoListinoBox, the key disappears from the table.
			Connection.ExecuteNonQuery(sQuery)
			' The typed loop variable casts each list item. An item of any other type throws
			' InvalidCastException, and the whole save rolls back, including the rows already
			' deleted above.
			For Each Item As clsListViewItemFasciaTipoListino In lstTipoListinoBox.Items
				' The serialized band is bound as :pVALORE, so its text needs no quote doubling
				' here. The ORDINI list below builds its literal by hand instead.
				Connection.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) VALUES ('FASCE_TIPO_LISTINO_BOX', :pVALORE)",
				                           New clsParameters(":pVALORE", CreateStringFasciaToSave(Item.Fascia)))
			Next

			'*********FASCE TIPO LISTINO ORDINI ************
			sQuery = "delete from PROPRIETA_GENERALI WHERE PROPRIETA = 'FASCE_TIPO_LISTINO_ORDINI'"
			' The orders list is saved with the same delete-and-rewrite steps, so
			' lstTipoListinoOrd alone defines the FASCE_TIPO_LISTINO_ORDINI rows after a save.
			Connection.ExecuteNonQuery(sQuery)
			For Each Item As clsListViewItemFasciaTipoListino In lstTipoListinoOrd.Items
				sQuery = "insert into PROPRIETA_GENERALI "
				sQuery &= "(PROPRIETA, VALORE)"
				sQuery &= " VALUES ("
				sQuery &= " 'FASCE_TIPO_LISTINO_ORDINI',"
				' The text from CreateStringFasciaToSave can contain quotes, so they are
				' doubled after serializing.
				sQuery &= " '" & CreateStringFasciaToSave(Item.Fascia).Replace("'", "''") & "'"
				sQuery &= ")"
				' Each list item gives one row, in list order. The table enforces nothing here, so
				' two identical bands produce two identical rows.
				Connection.ExecuteNonQuery(sQuery)
			Next


			'*********FASCE ORARIE E OCCUPAZIONI ************
			'****DELETE TUTTI I TURNI ORARI
			'QUESTE TABELLE SONO QUELLE POPOLATE DALL'IMPORT DA OCC_ORE E OCC_ANNULLO
			sQuery = "delete from turni_occupazione"
			' Every shift row is deleted and rebuilt from the list, including rows the import
			' put there. An empty list leaves the table empty.
			Connection.ExecuteNonQuery(sQuery)

			' Each row of lstFasceOrarieOrdini becomes one slot row. Because the loop runs after
			' the delete above, old and new slots are never mixed.
			For Each Item As Windows.Forms.ListViewItem In lstFasceOrarieOrdini.Items
				sQuery = "insert into turni_occupazione"
				sQuery &= " (week_day, inizio, fine, prenotabile)"
				sQuery &= " values"
				sQuery &= " ("
				' Subitem 1 holds the day name, which GetItalianDayOfWeekToOracle turns into
				' the week_day value. Subitems 2 and 3 hold start and end, and subitem 5 the
				' bookable flag, so every row needs at least six subitems.
				sQuery &= " " & GetItalianDayOfWeekToOracle(Item.SubItems.Item(1).Text) & ","
				' The fixed date 01-01-2000 means only the time of day counts. The list text
				' must match HH24.MI with a dot: "08.30" becomes 01-01-2000 08:30. Text that
				' does not parse makes to_date fail, and the whole save is rolled back.
				sQuery &= " to_date('01-01-2000 '||:pINIZIO,'DD-MM-YYYY HH24.MI'),"
				' The end time goes through the same conversion on the same fixed date. For
				' example, "08.30" and "12.00" differ only in their time of day, so comparing them
				' compares the times alone.
				sQuery &= " to_date('01-01-2000 '||:pFINE,'DD-MM-YYYY HH24.MI'),"
				' Only the exact text "SI" marks a slot as bookable. Anything else stores 0.
				sQuery &= " " & IIf(Item.SubItems.Item(5).Text = "SI", "1", "0")
				sQuery &= " )"
				' Each row gets a new parameter set, so it is bound only with its own start
				' and end.
				Dim oParamTurno As New clsParameters()
				oParamTurno.Add(":pINIZIO", Item.SubItems.Item(2).Text)
				oParamTurno.Add(":pFINE", Item.SubItems.Item(3).Text)
				' Start and end are sent as bound text. Only to_date inside the statement turns
				' them into dates, so the list text must keep the dotted HH24.MI form.
				Connection.ExecuteNonQuery(sQuery, oParamTurno, )
			Next

			'SDEFAULT PER VALUTA E RAGSOC
			sQuery = "update anagrafica set "
			' Each single quote is doubled so the text stays inside the literal: L'Aquila is
			' written as L''Aquila.
			sQuery &= " idvaluta = '" & cmbValuta.Text.Replace("'", "''") & "',"
			' rag_soc and descr are both filled from txtMiaAzienda, so after a save the two
			' columns always hold the same text.
			sQuery &= " rag_soc = '" & txtMiaAzienda.Text.Replace("'", "''") & "',"
			sQuery &= " descr = '" & txtMiaAzienda.Text.Replace("'", "''") & "',"
			sQuery &= " partita_iva = '" & txtPIazienda.Text.Replace("'", "''") & "',"
			sQuery &= " cod_fisc = '" & txtCFazienda.Text.Replace("'", "''") & "',"
			sQuery &= " indirizzo = '" & txtIndirizzo.Text.Replace("'", "''") & "',"
			sQuery &= " localita = '" & txtLocalita.Text.Replace("'", "''") & "',"
			sQuery &= " cap = '" & txtCap.Text.Replace("'", "''") & "',"
			sQuery &= " prov = '" & txtProvincia.Text.Replace("'", "''") & "',"
			' idnaz is written from a free-text box rather than a list, so whatever is typed is
			' stored, quotes doubled.
			sQuery &= " idnaz = '" & txtNazione.Text.Replace("'", "''") & "',"
			sQuery &= " civico = '" & txtCivico.Text.Replace("'", "''") & "',"
			sQuery &= " telefono = '" & txtTelefono.Text.Replace("'", "''") & "',"
			sQuery &= " fax = '" & txtFax.Text.Replace("'", "''") & "',"
			sQuery &= " email = '" & txtMail.Text.Replace("'", "''") & "',"
			' The last column has no trailing comma. Adding a column after it means adding the
			' comma on this line, or the statement fails and the save rolls back.
			sQuery &= " cellulare = '" & txtCellulare.Text.Replace("'", "''") & "'"
			sQuery &= " where "
			' Only the anagrafica row with idanagrafica 1 is changed. If that row does not exist,
			' the update matches nothing and raises no error, so the company details are silently
			' not stored.
			sQuery &= " idanagrafica = 1"
			Connection.ExecuteNonQuery(sQuery, )

			' This key is rewritten only when a currency is chosen, so clearing the combo
			' removes the setting. The combo's Text is stored, not an item id.
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'CODICE_VALUTA_CHANGE'"
			' The key is deleted first and inserted only when a currency is selected. It therefore
			' has at most one row afterwards, and none when nothing is chosen.
			Connection.ExecuteNonQuery(sQuery, )

			' The test uses SelectedItem, but the value written is the combo's Text with its
			' quotes doubled. Whatever the combo displays is what gets stored.
			If Not cmbValutaCambio.SelectedItem Is Nothing Then
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values('CODICE_VALUTA_CHANGE', '" & cmbValutaCambio.Text.Replace("'", "''") & "')"
				Connection.ExecuteNonQuery(sQuery, )
			End If

			' TAXFREE follows the same rule: at most one row, present only while
			' cmbProviderTaxFree has a selection at save time.
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'TAXFREE'"
			Connection.ExecuteNonQuery(sQuery, )

			If Not cmbProviderTaxFree.SelectedItem Is Nothing Then
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values('TAXFREE', '" & cmbProviderTaxFree.Text.Replace("'", "''") & "')"
				Connection.ExecuteNonQuery(sQuery, )
			End If

			' The URL keys are all deleted and then optionally inserted. Clearing a text box
			' therefore removes its key entirely rather than storing an empty string.
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'URL_TICKETO_CHECK'"
			Connection.ExecuteNonQuery(sQuery, )

			' Blank or whitespace-only text leaves no row. Non-blank text is stored as typed,
			' without trimming.
			If txtTicketoCheck.Text.Trim <> "" Then
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values('URL_TICKETO_CHECK', '" & txtTicketoCheck.Text.Replace("'", "''") & "')"
				Connection.ExecuteNonQuery(sQuery, )
			End If


			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'URL_TICKETO_USE'"
			Connection.ExecuteNonQuery(sQuery, )

			' The same whitespace test as URL_TICKETO_CHECK decides whether URL_TICKETO_USE gets a
			' row. Text of only spaces counts as blank.
			If txtTicketoUse.Text.Trim <> "" Then
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values('URL_TICKETO_USE', '" & txtTicketoUse.Text.Replace("'", "''") & "')"
				Connection.ExecuteNonQuery(sQuery, )
			End If


			' Unlike the URL keys, this key always gets a row, either ABILITATO or
			' DISABILITATO.
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'TICKETO_ATTIVO_ENABLED'"
			Connection.ExecuteNonQuery(sQuery, )

			If chkTicketoAttivo.Checked Then
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values('TICKETO_ATTIVO_ENABLED', 'ABILITATO')"
				Connection.ExecuteNonQuery(sQuery, )
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values('TICKETO_ATTIVO_ENABLED', 'DISABILITATO')"
				Connection.ExecuteNonQuery(sQuery, )
			End If


			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'URL_TICKETO_ATTIVO'"
			Connection.ExecuteNonQuery(sQuery, )

			' The third URL key follows the same rule. Any leading or trailing spaces in non-blank
			' text are kept in the stored value.
			If txtTicketoAttivo.Text.Trim <> "" Then
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values('URL_TICKETO_ATTIVO', '" & txtTicketoAttivo.Text.Replace("'", "''") & "')"
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'******************** GRATTA E VINCI ************************
			sQuery = ""
			' The empty assignment just above is overwritten at once. This select feeds the
			' compare step below, which skips the write when the flag already matches.
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'GRATTA_VINCI'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then

				' Same compare-then-write step as above: an unchanged value writes nothing.
				If oResult.Fields("valore").IsNull OrElse oResult.Fields("valore").Value <> IIf(chkGrattaVinci.Checked = True, "ABILITATO", "DISABILITATO") Then
					sQuery = "update PROPRIETA_GENERALI "
					' IIf returns one of the two fixed words, so VALORE for this key only ever
					' holds ABILITATO or DISABILITATO.
					sQuery &= " set VALORE = '" & IIf(chkGrattaVinci.Checked = True, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = 'GRATTA_VINCI'"
				Else
					sQuery = ""
				End If
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'GRATTA_VINCI',"
				sQuery &= " '" & IIf(chkGrattaVinci.Checked = True, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'********** PWD ************
			sQuery = ""
			' The password policy flag uses the same compare-then-write steps, driven by
			' chkPolicy. The key text is matched literally, so it must stay exactly as written in
			' all three statements.
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CECHK_AND_CAMBIO_PASSWORD'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then

				If oResult.Fields("valore").IsNull OrElse oResult.Fields("valore").Value <> IIf(chkPolicy.Checked = True, "ABILITATO", "DISABILITATO") Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = '" & IIf(chkPolicy.Checked = True, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = 'CECHK_AND_CAMBIO_PASSWORD'"
				Else
					sQuery = ""
				End If
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'CECHK_AND_CAMBIO_PASSWORD',"
				sQuery &= " '" & IIf(chkPolicy.Checked = True, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If


			' This delete runs on every save, so the article row exists only when the condition
			' below holds at that moment. An article chosen earlier is forgotten once the option
			' is off.
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'GRATTA_VINCI_ID_ARTICOLO'"
			Connection.ExecuteNonQuery(sQuery, )

			' The article is stored only while the scratch-card option is on and an article is
			' chosen. Turning the option off removes the row.
			If chkGrattaVinci.Checked AndAlso Not cmbArtPagaGrattaVinci.SelectedItem Is Nothing Then
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
				sQuery &= " values"
				sQuery &= " ("
				sQuery &= " 'GRATTA_VINCI_ID_ARTICOLO',"
				' The article Id is stored as quoted text. The DirectCast needs a
				' clsItemComboStandard item; any other type throws and rolls back the whole save.
				sQuery &= " '" & DirectCast(cmbArtPagaGrattaVinci.SelectedItem, clsItemComboStandard).Id.ToString & "'"
				sQuery &= " )"
				Connection.ExecuteNonQuery(sQuery, )
			End If


			' VARIANTI_A_PAGAMENTO is rewritten on every save. For example, with chkVariantiPAGA
			' unchecked and chkVARIANTI_GRATIS checked, the row holds 'GRATIS'. With both
			' unchecked, the row still exists, but its VALORE is NULL.
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'VARIANTI_A_PAGAMENTO'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'VARIANTI_A_PAGAMENTO',"

			' PAGAMENTO takes precedence when both boxes are checked.
			If chkVariantiPAGA.Checked Then
				sQuery &= " 'PAGAMENTO'"
			Else
				If chkVARIANTI_GRATIS.Checked Then
					sQuery &= " 'GRATIS'"
				Else
					sQuery &= " NULL"
				End If
			End If
			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'******************************************
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'VARIANTI_PAGAMENTO_OPZIONALE'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'VARIANTI_PAGAMENTO_OPZIONALE',"

			If chkVARIANTI_OPZIONALE.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'******************************************
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'VIEW_ART_COMPONENTI_MENU'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'VIEW_ART_COMPONENTI_MENU',"

			If chkVIEW_MENU_COMPONENTI.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'******************************************

			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'CREA_COMB_VARIANTI'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'CREA_COMB_VARIANTI',"

			If chkCREA_COMB_VARIANTI.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'*********************************
			If Not chkFLG_EDIT_VARIANTI_CATEGORIA.Checked Then
				' The INSERT names no columns, so the values in the SELECT list must follow
				' the column order of ARTICOLI_VARIANTI.
				sQuery = "INSERT INTO ARTICOLI_VARIANTI"
				' For each article with no variant rows of its own, every category-level variant
				' of its category is copied as an article row with IDCATEGORIA 0 and TIPO 0. For
				' example, category 5 with variants 10 and 11, and article 100 in that category,
				' gives the rows (0, 100, 10, 0, now) and (0, 100, 11, 0, now).
				sQuery &= " Select"
				sQuery &= " 0 AS IDCATEGORIA,"
				sQuery &= " ARTICOLI.IDARTICOLO,"
				sQuery &= " ARTICOLI_VARIANTI.IDVARIANTE,"
				sQuery &= " 0 As TIPO,"
				sQuery &= " SYSDATE AS DATA_INS"
				sQuery &= " FROM"
				sQuery &= " ARTICOLI, ARTICOLI_VARIANTI"
				sQuery &= " WHERE"
				' IDCATEGORIA > 0 selects only category-level rows as the source. Article rows
				' written here with 0 are therefore never copied again.
				sQuery &= " ARTICOLI_VARIANTI.IDCATEGORIA > 0"
				sQuery &= " And"
				sQuery &= " ARTICOLI_VARIANTI.IDCATEGORIA = ARTICOLI.IDCATEGORIA"
				sQuery &= " And"
				' An article is skipped when any ARTICOLI_VARIANTI row already carries its id. Its
				' own variants are then not mixed with its category's variants.
				sQuery &= " NOT EXISTS (SELECT NULL FROM ARTICOLI_VARIANTI AV WHERE AV.IDARTICOLO = ARTICOLI.IDARTICOLO)"
				' In Oracle, whose to_date, SYSDATE and MINUS syntax this code uses, the NOT
				' EXISTS sees the table as it was when the statement began. The two rows for
				' article 100 in the example therefore do not block each other.
				Connection.ExecuteNonQuery(sQuery, )

				'******************************
				sQuery = "INSERT INTO MOD_ARTICOLO_VARIANTI_EDIT SELECT IDARTICOLO FROM ARTICOLI MINUS SELECT IDARTICOLO FROM MOD_ARTICOLO_VARIANTI_EDIT"
				' MINUS adds each article id not yet listed and drops duplicates, so repeated
				' saves add only new articles. With no column list, the target table must accept a
				' single value per row.
				Connection.ExecuteNonQuery(sQuery, )

				' This must run after the copy above, which reads these category rows.
				' Deleting first would leave those articles with no variants at all.
				sQuery = "DELETE FROM ARTICOLI_VARIANTI WHERE IDCATEGORIA > 0"
				Connection.ExecuteNonQuery(sQuery, )
			End If
			'****************************************

			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'FLG_EDT_VARIANTI_CATEGORIA'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'FLG_EDT_VARIANTI_CATEGORIA',"

			If chkFLG_EDIT_VARIANTI_CATEGORIA.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'PRINT_ART_COMPONENTI_MENU'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'PRINT_ART_COMPONENTI_MENU',"

			If chkPRINT_MENU_COMPONENTI.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'*******
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'PROPONI_MENU'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'PROPONI_MENU',"

			' With no selection, '0' is stored.
			If Not cmbProponiMenu.SelectedItem Is Nothing Then
				' DirectCast needs a clsItemComboStandard selection. Its Id is written as quoted
				' text, the same form as the '0' fallback.
				sQuery &= " '" & DirectCast(cmbProponiMenu.SelectedItem, clsItemComboStandard).Id.ToString & "'"
			Else
				sQuery &= " '0'"
			End If

			sQuery &= " )"

			Connection.ExecuteNonQuery(sQuery, )

			' AGGIUNGI_PRODOTTI_PORTATE_CHIUSE always ends the save with exactly one row,
			' whichever state the box is in.
			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'AGGIUNGI_PRODOTTI_PORTATE_CHIUSE'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'AGGIUNGI_PRODOTTI_PORTATE_CHIUSE',"

			If chkAddProdottiPortataChiusa.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )


			'****ORDINE NUMERO CASUALE ****

			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'NUMERO_ORDINE_CASUALE_SU_COMANDA'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'NUMERO_ORDINE_CASUALE_SU_COMANDA',"

			If chkNumOrdineCasuale.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'****ORDINE NUMERO GIORNALIERO ****

			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'NUMERO_ORDINE_GIORNALIERO_SU_COMANDA'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'NUMERO_ORDINE_GIORNALIERO_SU_COMANDA',"

			If chkNumOrdineGiorno.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'****ORDINE NUMERO UNICO SU COMANDE PIALI****

			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'NUMERO_ORDINE_UNICO_COMANDE_SCONTRINO'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'NUMERO_ORDINE_UNICO_COMANDE_SCONTRINO',"

			If chkNumOrdineUnicoSuComande.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )


			'****NUMERO ORDINE CASUALE A 6 CIFRE E CON SIGLA PRIMA PER LE COMANDE DELLO SCONTRINO****

			sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = 'NUMERO_ORDINE_GRANDE_COMANDE_SCONTRINO'"
			Connection.ExecuteNonQuery(sQuery, )

			sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE)"
			sQuery &= " values"
			sQuery &= " ("
			sQuery &= " 'NUMERO_ORDINE_GRANDE_COMANDE_SCONTRINO',"

			If chkNumOrdineGRANDESuComande.Checked Then
				sQuery &= " 'ABILITATO'"
			Else
				sQuery &= " 'DISABILITATO'"
			End If

			sQuery &= " )"
			Connection.ExecuteNonQuery(sQuery, )

			'****************STATI ORDINE ************'

			Dim lstParametriSingoli As New SortedList

			' With none of the three radios checked, ORDINE_STATO_NUOVARIGA is not added, and its
			' stored row is left as it was.
			If radioStatoRigaOrdineIni_SOSPESO.Checked Then
				lstParametriSingoli.Add("ORDINE_STATO_NUOVARIGA", "IN_SOSPESO")
			ElseIf radioStatoRigaOrdineIni_ORDINE.Checked Then
				lstParametriSingoli.Add("ORDINE_STATO_NUOVARIGA", "IN_ORDINE")
			ElseIf radioStatoRigaOrdineIni_SOSPESO_TURNO.Checked Then
				lstParametriSingoli.Add("ORDINE_STATO_NUOVARIGA", "IN_SOSPESO_PER_TURNO")
			End If

			' ORDINE_STATO_RIGAORDINATA follows the same rule: with neither radio checked, the key
			' is not touched.
			If radioStatoRigaOrdine_PRODUZIONE.Checked Then
				lstParametriSingoli.Add("ORDINE_STATO_RIGAORDINATA", "IN_PRODUZIONE")
			ElseIf radioStatoRigaOrdine_CONSEGNATO.Checked Then
				lstParametriSingoli.Add("ORDINE_STATO_RIGAORDINATA", "CONSEGNATO")
			End If

			' This key is added on every save, so its row is always rewritten.
			lstParametriSingoli.Add("ORDINE_CONTO_IMMEDIATO", IIf(chkContoImmediato.Checked, "ABILITATO", "DISABILITATO"))

			' The deferred-billing keys hang on this box. For example, deferred on and request off
			' gives ORDINE_CONTO_RICHIESTA DISABILITATO and IDPRINT "0", while the mode key still
			' follows the two radios below.
			If chkContoDifferito.Checked Then

				If chkContoRichiesta.Checked Then
					' This branch runs only when chkContoRichiesta is checked, so the value
					' stored here is always ABILITATO.
					lstParametriSingoli.Add("ORDINE_CONTO_RICHIESTA", IIf(chkContoRichiesta.Checked, "ABILITATO", "DISABILITATO"))
					' The print id is kept only when its checkbox is ticked and a printer is
					' chosen. Otherwise "0" is stored.
					If chkContoIdPrint.Checked AndAlso Not cmbContoIdPrint.SelectedItem Is Nothing Then
						' DirectCast needs a clsItemComboStandard in cmbContoIdPrint. Its Id goes
						' into the list as text, like the "0" fallback.
						lstParametriSingoli.Add("ORDINE_CONTO_RICHIESTA_IDPRINT", DirectCast(cmbContoIdPrint.SelectedItem, clsItemComboStandard).Id.ToString)
					Else
						lstParametriSingoli.Add("ORDINE_CONTO_RICHIESTA_IDPRINT", "0")
					End If

				Else
					lstParametriSingoli.Add("ORDINE_CONTO_RICHIESTA", "DISABILITATO")
					lstParametriSingoli.Add("ORDINE_CONTO_RICHIESTA_IDPRINT", "0")
				End If

				' With neither radio checked, this key is not added and the stored mode is
				' left unchanged.
				If radioContoNoFreeWaitPay.Checked Then
					lstParametriSingoli.Add("ORDINE_CONTO_MODALITA_DIFFERITO", "NON_LIBERARE_ATTENDI_PAGAMENTO")
				ElseIf radioContoFreeWaitPay.Checked = True Then
					lstParametriSingoli.Add("ORDINE_CONTO_MODALITA_DIFFERITO", "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE")
				End If

			Else
				' With deferred billing off, all three billing keys are reset together.
				lstParametriSingoli.Add("ORDINE_CONTO_MODALITA_DIFFERITO", "DISABILITATO")
				lstParametriSingoli.Add("ORDINE_CONTO_RICHIESTA", "DISABILITATO")
				lstParametriSingoli.Add("ORDINE_CONTO_RICHIESTA_IDPRINT", "0")
			End If

			' Each key is deleted and then inserted, which leaves exactly one row per key.
			For Each de As DictionaryEntry In lstParametriSingoli

				' All keys are fixed names, so the quote doubling does not change them. It only
				' keeps the literal well-formed if a key with a quote were ever added.
				sQuery = "delete from PROPRIETA_GENERALI where PROPRIETA = '" & de.Key.ToString.Replace("'", "''") & "'"
				Connection.ExecuteNonQuery(sQuery, )

				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA,VALORE) "
				' Each value passes through ToString with its quotes doubled. IIf results and Id
				' strings are therefore stored as plain text.
				sQuery &= " values ('" & de.Key.ToString.Replace("'", "''") & "','" & de.Value.ToString.Replace("'", "''") & "')"
				Connection.ExecuteNonQuery(sQuery, )
			Next

			'********** PATH DOWNLOAD IMAGES ***********************
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MOBILE_PATH_SAVE_IMAGES'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			' This block and those after it write without comparing, so sQuery is never empty
			' and the Trim check always passes.
			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' An empty text box stores an empty string. The key is kept, unlike the URL keys
				' above, which are removed when blank.
				sQuery &= " set VALORE = '" & txtMobilePathSaveImages.Text.Replace("'", "''") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'MOBILE_PATH_SAVE_IMAGES'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'MOBILE_PATH_SAVE_IMAGES',"
				sQuery &= " '" & txtMobilePathSaveImages.Text.Replace("'", "''") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'********** PATH RECOVER IMAGES ***********************
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MOBILE_PATH_RECOVER_IMAGES'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & txtMobilePathRecoverImages.Text.Replace("'", "''") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'MOBILE_PATH_RECOVER_IMAGES'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'MOBILE_PATH_RECOVER_IMAGES',"
				sQuery &= " '" & txtMobilePathRecoverImages.Text.Replace("'", "''") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'********** MOBILE_IMAGES_SIZE ***********************
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MOBILE_IMAGES_SIZE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' Decimal.ToString follows the current culture, so any fractional part keeps
				' the local decimal separator.
				sQuery &= " set VALORE = '" & numMobileSizeImage.Value.ToString & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'MOBILE_IMAGES_SIZE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'MOBILE_IMAGES_SIZE',"
				sQuery &= " '" & numMobileSizeImage.Value.ToString & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'********** Comande Print Barcode ***********************
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'COMANDE_PRINT_BARCODE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			' Checkbox keys from here on follow one pattern: select the key, update it if found,
			' insert it otherwise, always with ABILITATO or DISABILITATO and with no compare step.
			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkBarCodeComanda.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'COMANDE_PRINT_BARCODE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'COMANDE_PRINT_BARCODE',"
				sQuery &= " '" & IIf(chkBarCodeComanda.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'********** Comande Abilita liberatavolo ***********************
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'COMANDE_ABILITA_LIBERATAVOLO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkCanLiberareTavolo.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'COMANDE_ABILITA_LIBERATAVOLO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'COMANDE_ABILITA_LIBERATAVOLO',"
				sQuery &= " '" & IIf(chkCanLiberareTavolo.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'STAMPASCONTRINO_QTA_PREZZO_UNITARIO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'STAMPASCONTRINO_QTA_PREZZO_UNITARIO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoPREZZO_UNITARIO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'STAMPASCONTRINO_QTA_PREZZO_UNITARIO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'STAMPASCONTRINO_QTA_PREZZO_UNITARIO',"
				sQuery &= " '" & IIf(chkScontrinoPREZZO_UNITARIO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'STAMPASCONTRINO_PROSPETTO_IVA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'STAMPASCONTRINO_PROSPETTO_IVA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoPROSPETTO_IVA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'STAMPASCONTRINO_PROSPETTO_IVA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'STAMPASCONTRINO_PROSPETTO_IVA',"
				sQuery &= " '" & IIf(chkScontrinoPROSPETTO_IVA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'GIORNI_SCADENZA_COUPON
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'GIORNI_SCADENZA_COUPON'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' NumericUpDown.Value is a Decimal, so the number is written as text in the
				' current culture's format. It skips the comma replacement used for
				' MAX_CONNESSIONI_PROPAGAZIONE.
				sQuery &= " set VALORE = '" & numGiorniScadCoupon.Value.ToString & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'GIORNI_SCADENZA_COUPON'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'GIORNI_SCADENZA_COUPON',"
				sQuery &= " '" & numGiorniScadCoupon.Value.ToString & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If


			'STAMPASCONTRINO_BARCODE_IDDOC
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'STAMPASCONTRINO_BARCODE_IDDOC'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoBarCodeIdDoc.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'STAMPASCONTRINO_BARCODE_IDDOC'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'STAMPASCONTRINO_BARCODE_IDDOC',"
				sQuery &= " '" & IIf(chkScontrinoBarCodeIdDoc.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'SCONTRINO_UNA_RIGA_UNA_QUANTITA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'SCONTRINO_UNA_RIGA_UNA_QUANTITA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoQtaUnitaria.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'SCONTRINO_UNA_RIGA_UNA_QUANTITA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'SCONTRINO_UNA_RIGA_UNA_QUANTITA',"
				sQuery &= " '" & IIf(chkScontrinoQtaUnitaria.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'PRINT_ART_CODICE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'PRINT_ART_CODICE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoCODART.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'PRINT_ART_CODICE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'PRINT_ART_CODICE',"
				sQuery &= " '" & IIf(chkScontrinoCODART.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'CAMBIO_IVA
			sQuery = "DELETE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CAMBIO_IVA'"
			' All CAMBIO_IVA rows are removed before the loop rewrites them, so the checked
			' entries form the whole stored set.
			Connection.ExecuteNonQuery(sQuery, )
			' Only checked VAT entries get a row. With nothing checked, no CAMBIO_IVA rows
			' remain.
			For Each Item As clsItemComboStandard In chkListCambioIVA.CheckedItems
				' Each checked entry must be a clsItemComboStandard, or the typed loop variable
				' throws. Its Id becomes one quoted row, so checking three rates gives three rows
				' under the same key.
				sQuery = "INSERT INTO PROPRIETA_GENERALI (PROPRIETA, VALORE) VALUES ('CAMBIO_IVA','" & Item.Id.ToString & "')"
				Connection.ExecuteNonQuery(sQuery, )
			Next

			'PRINT_PROG_STORNO_STESSO_TIPDOC
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'PRINT_PROG_STORNO_STESSO_TIPDOC'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkProgStornoStessoTipDoc.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'PRINT_PROG_STORNO_STESSO_TIPDOC'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'PRINT_PROG_STORNO_STESSO_TIPDOC',"
				sQuery &= " '" & IIf(chkProgStornoStessoTipDoc.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If


			'PRINT_ART_NOME
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'PRINT_ART_NOME'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoNOMEART.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'PRINT_ART_NOME'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'PRINT_ART_NOME',"
				sQuery &= " '" & IIf(chkScontrinoNOMEART.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'PRINT_ART_PROPRIETA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'PRINT_ART_PROPRIETA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoPROPART.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'PRINT_ART_PROPRIETA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'PRINT_ART_PROPRIETA',"
				sQuery &= " '" & IIf(chkScontrinoPROPART.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'STAMPASCONTRINO_DESC_SCONTO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'STAMPASCONTRINO_DESC_SCONTO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontrinoDESC_SCONTO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'STAMPASCONTRINO_DESC_SCONTO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'STAMPASCONTRINO_DESC_SCONTO',"
				sQuery &= " '" & IIf(chkScontrinoDESC_SCONTO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'ARTICOLO_PAGAMENTO_PER_PERSONA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'ARTICOLO_PAGAMENTO_PER_PERSONA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' This combo holds clsSingleStandardItem items, read through ID, not
				' clsItemComboStandard. With no selection, '0' is stored.
				sQuery &= " set VALORE = '" & If(cmbArticoloPagamentoPerPersona.SelectedItem Is Nothing, "0", CType(cmbArticoloPagamentoPerPersona.SelectedItem, ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID.ToString) & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'ARTICOLO_PAGAMENTO_PER_PERSONA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'ARTICOLO_PAGAMENTO_PER_PERSONA',"
				sQuery &= " '" & If(cmbArticoloPagamentoPerPersona.SelectedItem Is Nothing, "0", CType(cmbArticoloPagamentoPerPersona.SelectedItem, ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID.ToString) & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'WEB_IDARTICOLO_SPESE_SPEDIZIONE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'WEB_IDARTICOLO_SPESE_SPEDIZIONE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' The shipping article uses the same item type and the same '0' fallback as
				' ARTICOLO_PAGAMENTO_PER_PERSONA.
				sQuery &= " set VALORE = '" & If(cmbArticoloSpedizioneWeb.SelectedItem Is Nothing, "0", CType(cmbArticoloSpedizioneWeb.SelectedItem, ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID.ToString) & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'WEB_IDARTICOLO_SPESE_SPEDIZIONE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'WEB_IDARTICOLO_SPESE_SPEDIZIONE',"
				sQuery &= " '" & If(cmbArticoloSpedizioneWeb.SelectedItem Is Nothing, "0", CType(cmbArticoloSpedizioneWeb.SelectedItem, ClassiArticolo.ClassiArticoli.clsSingleStandardItem).ID.ToString) & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If


			'PATH_MODULI_A4
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'PATH_MODULI_A4'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' An empty path is stored as an empty string rather than deleted, so the key keeps
				' its row.
				sQuery &= " set VALORE = '" & txtPathA4.Text.Replace("'", "''") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'PATH_MODULI_A4'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'PATH_MODULI_A4',"
				sQuery &= " '" & txtPathA4.Text.Replace("'", "''") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If


			'OFFLINE_MODE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'OFFLINE_MODE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkOfflineAbilitato.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'OFFLINE_MODE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'OFFLINE_MODE',"
				sQuery &= " '" & IIf(chkOfflineAbilitato.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_EDIT_LISTINO_ACQUISTO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_ACQUISTO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkEDIT_LISTINO_ACQUISTO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_EDIT_LISTINO_ACQUISTO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_EDIT_LISTINO_ACQUISTO',"
				sQuery &= " '" & IIf(chkEDIT_LISTINO_ACQUISTO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLAG_LOAD_TASTIERA_SLOW
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLAG_LOAD_TASTIERA_SLOW'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkFLAG_LOAD_TASTIERA_SLOW.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLAG_LOAD_TASTIERA_SLOW'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLAG_LOAD_TASTIERA_SLOW',"
				sQuery &= " '" & IIf(chkFLAG_LOAD_TASTIERA_SLOW.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_EDIT_IMPORT_ARTICOLI
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_IMPORT_ARTICOLI'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkEDIT_IMPORT_ARTICOLI.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_EDIT_IMPORT_ARTICOLI'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_EDIT_IMPORT_ARTICOLI',"
				sQuery &= " '" & IIf(chkEDIT_IMPORT_ARTICOLI.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_EDIT_LISTINO_VENDITA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_VENDITA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkEDIT_LISTINO_VENDITA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_EDIT_LISTINO_VENDITA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_EDIT_LISTINO_VENDITA',"
				sQuery &= " '" & IIf(chkEDIT_LISTINO_VENDITA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_SCARICO_VENDITE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_SCARICO_VENDITE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkSCARICO_VENDITE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_SCARICO_VENDITE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_SCARICO_VENDITE',"
				sQuery &= " '" & IIf(chkSCARICO_VENDITE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_SCARICO_CHECK
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_SCARICO_CHECK'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' FLG_SCARICO_CHECK is driven by chkSoloCheckGiacenzaInVendita, a control whose
				' name does not match the key.
				sQuery &= " set VALORE = '" & IIf(chkSoloCheckGiacenzaInVendita.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_SCARICO_CHECK'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_SCARICO_CHECK',"
				sQuery &= " '" & IIf(chkSoloCheckGiacenzaInVendita.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_SCARICO_IMMEDIATO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_SCARICO_IMMEDIATO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScaricoImmediato.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_SCARICO_IMMEDIATO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_SCARICO_IMMEDIATO',"
				sQuery &= " '" & IIf(chkScaricoImmediato.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_SCARICO_BLOCCANTE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_SCARICO_BLOCCANTE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScaricoBloccante.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_SCARICO_BLOCCANTE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_SCARICO_BLOCCANTE',"
				sQuery &= " '" & IIf(chkScaricoBloccante.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_GENERA_COSTI_VENDITE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_GENERA_COSTI_VENDITE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkGeneraCosti.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_GENERA_COSTI_VENDITE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_GENERA_COSTI_VENDITE',"
				sQuery &= " '" & IIf(chkGeneraCosti.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_TRANS_FISCALI
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_TRANS_FISCALI'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkTransFiscali.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_TRANS_FISCALI'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_TRANS_FISCALI',"
				sQuery &= " '" & IIf(chkTransFiscali.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_ENTRATA_SU_ORDINE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_ENTRATA_SU_ORDINE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkENTRATA_SU_ORDINE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_ENTRATA_SU_ORDINE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_ENTRATA_SU_ORDINE',"
				sQuery &= " '" & IIf(chkENTRATA_SU_ORDINE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_USCITA_SU_ORDINE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_USCITA_SU_ORDINE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkUSCITA_SU_ORDINE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_USCITA_SU_ORDINE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_USCITA_SU_ORDINE',"
				sQuery &= " '" & IIf(chkUSCITA_SU_ORDINE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FIRMA_RITIRO_ORDINE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FIRMA_RITIRO_ORDINE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkFIRMA_RITIRO_ORDINE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FIRMA_RITIRO_ORDINE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FIRMA_RITIRO_ORDINE',"
				sQuery &= " '" & IIf(chkFIRMA_RITIRO_ORDINE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'WBS_CORPORATE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'WBS_CORPORATE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' The value is bound as a parameter, so the text is stored exactly as typed,
				' with no quote doubling.
				sQuery &= " set VALORE = :pVALORE"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'WBS_CORPORATE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'WBS_CORPORATE',"
				sQuery &= " :pVALORE"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				' One parameter set serves whichever statement was built, since the update and the
				' insert both name the value :pVALORE.
				Connection.ExecuteNonQuery(sQuery, New clsParameters(":pVALORE", txtWebServicesCorporate.Text), )
			End If

			'FLG_SCONTO_BORSELLINO_SEMPRE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_SCONTO_BORSELLINO_SEMPRE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScontoBorsellinoSempre.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_SCONTO_BORSELLINO_SEMPRE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_SCONTO_BORSELLINO_SEMPRE',"
				sQuery &= " '" & IIf(chkScontoBorsellinoSempre.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'OBIETTIVI_GIORNALIERI
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'OBIETTIVI_GIORNALIERI'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkObiettivi.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'OBIETTIVI_GIORNALIERI'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'OBIETTIVI_GIORNALIERI',"
				sQuery &= " '" & IIf(chkObiettivi.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'LOGIN_EVMAIN
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'LOGIN_EVMAIN'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkLoginEvMain.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'LOGIN_EVMAIN'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'LOGIN_EVMAIN',"
				sQuery &= " '" & IIf(chkLoginEvMain.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'SPLIT_PAYMENT
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'SPLIT_PAYMENT'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkSplitPayment.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'SPLIT_PAYMENT'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'SPLIT_PAYMENT',"
				sQuery &= " '" & IIf(chkSplitPayment.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'VENDITORE_OBBLIGATORIO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'VENDITORE_OBBLIGATORIO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkVenditoreObbligatorio.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'VENDITORE_OBBLIGATORIO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'VENDITORE_OBBLIGATORIO',"
				sQuery &= " '" & IIf(chkVenditoreObbligatorio.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_READMEMFISCALE_CHIUSURA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_READMEMFISCALE_CHIUSURA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkReadMemFiscaleInChiusura.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_READMEMFISCALE_CHIUSURA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_READMEMFISCALE_CHIUSURA',"
				sQuery &= " '" & IIf(chkReadMemFiscaleInChiusura.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_DAYSMEMFISCALE_CHIUSURA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_DAYSMEMFISCALE_CHIUSURA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' The day count is stored as the spinner's Decimal text in the current culture,
				' with no separator replacement.
				sQuery &= " set VALORE = '" & numGiorniMemoriaFiscale.Value.ToString & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_DAYSMEMFISCALE_CHIUSURA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_DAYSMEMFISCALE_CHIUSURA',"
				sQuery &= " '" & numGiorniMemoriaFiscale.Value.ToString & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_EDIT_ANAGRAFICA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkEDIT_ANAGRAFICA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_EDIT_ANAGRAFICA',"
				sQuery &= " '" & IIf(chkEDIT_ANAGRAFICA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_EDIT_CATGIACENZA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_CATGIACENZA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				' This key is driven by chkMultiMagazzino.
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkMultiMagazzino.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_EDIT_CATGIACENZA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_EDIT_CATGIACENZA',"
				sQuery &= " '" & IIf(chkMultiMagazzino.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_PROPAGAZIONE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_PROPAGAZIONE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkPROPAGAZIONE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_PROPAGAZIONE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_PROPAGAZIONE',"
				sQuery &= " '" & IIf(chkPROPAGAZIONE.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_PROPAGA_FNZ_TASTIERA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_PROPAGA_FNZ_TASTIERA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkPropagaFUNZ_TASTIERA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_PROPAGA_FNZ_TASTIERA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_PROPAGA_FNZ_TASTIERA',"
				sQuery &= " '" & IIf(chkPropagaFUNZ_TASTIERA.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_PROPAGA_FNZ_ARTICOLI
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_PROPAGA_FNZ_ARTICOLI'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkPropagaFUNZ_ARTICOLI.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_PROPAGA_FNZ_ARTICOLI'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_PROPAGA_FNZ_ARTICOLI',"
				sQuery &= " '" & IIf(chkPropagaFUNZ_ARTICOLI.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_PROPAGA_FNZ_EXTERN
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_PROPAGA_FNZ_EXTERN'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkPropagaFUNZ_EXTERN.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_PROPAGA_FNZ_EXTERN'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_PROPAGA_FNZ_EXTERN',"
				sQuery &= " '" & IIf(chkPropagaFUNZ_EXTERN.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FILIALI_MULTI_MAGAZZINO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FILIALI_MULTI_MAGAZZINO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' This key comes from chkFILIALI_MULTI_MAGAZZINO. chkMultiMagazzino feeds
				' FLG_EDIT_CATGIACENZA instead, so the two keys can differ.
				sQuery &= " set VALORE = '" & IIf(chkFILIALI_MULTI_MAGAZZINO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FILIALI_MULTI_MAGAZZINO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FILIALI_MULTI_MAGAZZINO',"
				sQuery &= " '" & IIf(chkFILIALI_MULTI_MAGAZZINO.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_PROPAGAZIONE_TASTIERE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_PROPAGAZIONE_TASTIERE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkPropagazioneTastiere.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_PROPAGAZIONE_TASTIERE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_PROPAGAZIONE_TASTIERE',"
				sQuery &= " '" & IIf(chkPropagazioneTastiere.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'MAGAZZINO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MAGAZZINO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' With no warehouse selected, an empty value is still written; the key is not
				' skipped.
				sQuery &= " set VALORE = '" & If(Not cmbMAGAZZINO.SelectedItem Is Nothing, CType(cmbMAGAZZINO.SelectedItem, clsItemComboStandard).Id.ToString, "") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'MAGAZZINO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'MAGAZZINO',"
				sQuery &= " '" & If(Not cmbMAGAZZINO.SelectedItem Is Nothing, CType(cmbMAGAZZINO.SelectedItem, clsItemComboStandard).Id.ToString, "") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'MAGAZZINO_VENDITA
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MAGAZZINO_VENDITA'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & If(Not cmbMAGAZZINO_VENDITA.SelectedItem Is Nothing, CType(cmbMAGAZZINO_VENDITA.SelectedItem, clsItemComboStandard).Id.ToString, "") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'MAGAZZINO_VENDITA'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'MAGAZZINO_VENDITA',"
				sQuery &= " '" & If(Not cmbMAGAZZINO_VENDITA.SelectedItem Is Nothing, CType(cmbMAGAZZINO_VENDITA.SelectedItem, clsItemComboStandard).Id.ToString, "") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'MAGAZZINO_RESI_CLIENTE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MAGAZZINO_RESI_CLIENTE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' As with MAGAZZINO, an empty value is written when nothing is selected, and the
				' key keeps its row.
				sQuery &= " set VALORE = '" & If(Not cmbMAGAZZINO_RESI_CLIENTE.SelectedItem Is Nothing, CType(cmbMAGAZZINO_RESI_CLIENTE.SelectedItem, clsItemComboStandard).Id.ToString, "") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'MAGAZZINO_RESI_CLIENTE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'MAGAZZINO_RESI_CLIENTE',"
				sQuery &= " '" & If(Not cmbMAGAZZINO_RESI_CLIENTE.SelectedItem Is Nothing, CType(cmbMAGAZZINO_RESI_CLIENTE.SelectedItem, clsItemComboStandard).Id.ToString, "") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'MAX_CONNESSIONI_PROPAGAZIONE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MAX_CONNESSIONI_PROPAGAZIONE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' The comma becomes a dot, so the value reads the same on any culture: "3,5"
				' is stored as "3.5".
				sQuery &= " set VALORE = '" & numPropagazioniContemporanee.Value.ToString.Replace(",", ".") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'MAX_CONNESSIONI_PROPAGAZIONE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'MAX_CONNESSIONI_PROPAGAZIONE',"
				sQuery &= " '" & numPropagazioniContemporanee.Value.ToString.Replace(",", ".") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'FLG_EDIT_ARTICOLI
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ARTICOLI'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkEDIT_ARTICOLI.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'FLG_EDIT_ARTICOLI'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'FLG_EDIT_ARTICOLI',"
				sQuery &= " '" & IIf(chkEDIT_ARTICOLI.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'SCARICO_VENDITE_AUTO_ABILITATO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'SCARICO_VENDITE_AUTO_ABILITATO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & IIf(chkScaricoAutomatico.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'SCARICO_VENDITE_AUTO_ABILITATO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'SCARICO_VENDITE_AUTO_ABILITATO',"
				sQuery &= " '" & IIf(chkScaricoAutomatico.Checked, "ABILITATO", "DISABILITATO") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'SCARICO_VENDITE_AUTO_ORA_INIZIO
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'SCARICO_VENDITE_AUTO_ORA_INIZIO'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' Stored in the same text shape as the shift times. The date part of the
				' picker is ignored and seconds are dropped, so 6:05 is stored as '01-01-2000
				' 06.05'.
				sQuery &= " set VALORE = '01-01-2000 " & dtpScaricoAutomaticoIni.Value.Hour.ToString("00") & "." & dtpScaricoAutomaticoIni.Value.Minute.ToString("00") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'SCARICO_VENDITE_AUTO_ORA_INIZIO'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'SCARICO_VENDITE_AUTO_ORA_INIZIO',"
				sQuery &= " '01-01-2000 " & dtpScaricoAutomaticoIni.Value.Hour.ToString("00") & "." & dtpScaricoAutomaticoIni.Value.Minute.ToString("00") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'SCARICO_VENDITE_AUTO_ORA_FINE
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'SCARICO_VENDITE_AUTO_ORA_FINE'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' The end time uses the same 'DD-MM-YYYY HH24.MI' text as the start. For example,
				' 22:30 is stored as '01-01-2000 22.30'.
				sQuery &= " set VALORE = '01-01-2000 " & dtpScaricoAutomaticoFin.Value.Hour.ToString("00") & "." & dtpScaricoAutomaticoFin.Value.Minute.ToString("00") & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'SCARICO_VENDITE_AUTO_ORA_FINE'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'SCARICO_VENDITE_AUTO_ORA_FINE',"
				sQuery &= " '01-01-2000 " & dtpScaricoAutomaticoFin.Value.Hour.ToString("00") & "." & dtpScaricoAutomaticoFin.Value.Minute.ToString("00") & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			'PERC_SCONTO_DIPENDENTI
			sQuery = ""
			sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'PERC_SCONTO_DIPENDENTI'"
			oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

			If Not oResult.EOF Then
				sQuery = "update PROPRIETA_GENERALI "
				' The percentage is written as Decimal text in the current culture, with no
				' separator replacement. A fractional discount therefore keeps the local
				' separator, unlike MAX_CONNESSIONI_PROPAGAZIONE.
				sQuery &= " set VALORE = '" & numSCONTO_DIPENDENTI.Value.ToString & "'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'PERC_SCONTO_DIPENDENTI'"
			Else
				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'PERC_SCONTO_DIPENDENTI',"
				sQuery &= " '" & numSCONTO_DIPENDENTI.Value.ToString & "'"
				sQuery &= " )"
			End If

			If sQuery.Trim <> "" Then
				Connection.ExecuteNonQuery(sQuery, )
			End If

			' TIPI DOCUMENTO ABILITATI
			sQuery = ""
			' Two passes give one row per listed document type. First every type is written as
			' "id:DISABILITATO", then the checked types are switched. For example, type 7
			' listed and checked is inserted as '7:DISABILITATO' and then updated to
			' '7:ABILITATO'.
			sQuery = "delete from PROPRIETA_GENERALI WHERE PROPRIETA = 'TIPDOC_ABILITATI'"
			Connection.ExecuteNonQuery(sQuery, )

			' The typed loop variable casts each list item, so every entry in lstTipDocAbilitati
			' must be a clsItemComboStandard.
			For Each ItemTipDoc As clsItemComboStandard In lstTipDocAbilitati.Items

				sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
				sQuery &= " values "
				sQuery &= " ("
				sQuery &= " 'TIPDOC_ABILITATI',"
				sQuery &= " '" & ItemTipDoc.Id.ToString & ":DISABILITATO'"
				sQuery &= " )"
				Connection.ExecuteNonQuery(sQuery, )
			Next

			For Each ItemTipDoc As clsItemComboStandard In lstTipDocAbilitati.CheckedItems
				' The update finds its row by the exact value written in the first pass, so
				' this loop must come after that one. Two entries with the same id give two
				' rows, and both are switched.
				sQuery = "update PROPRIETA_GENERALI "
				sQuery &= " set VALORE = '" & ItemTipDoc.Id.ToString & ":ABILITATO'"
				sQuery &= " where "
				sQuery &= " PROPRIETA = 'TIPDOC_ABILITATI'"
				sQuery &= " and "
				sQuery &= " VALORE = '" & ItemTipDoc.Id.ToString & ":DISABILITATO'"
				' Unchecked types keep the DISABILITATO row from the first pass, so every listed
				' type ends with a row in one state or the other.
				Connection.ExecuteNonQuery(sQuery, )
			Next

			' TIPI DOCUMENTO INVIO MAIL
			sQuery = ""
			' Every mail configuration is deleted and rebuilt from lstTipDocSendMail.
			sQuery = "delete from TIPDOC_SEND_MAIL"
			Connection.ExecuteNonQuery(sQuery, )

			' Each list item must be a clsTipDocSendMail, or the typed loop variable throws and
			' the save rolls back. The mail table would then be left as it was.
			For Each ItemTipDoc As clsTipDocSendMail In lstTipDocSendMail.Items
				' An entry with a blank sender, recipient list or SMTP server is not written.
				' Since the table was just emptied, blanking any of those fields removes that
				' document type's mail setup on save.
				If ItemTipDoc.Mittente.Trim <> "" AndAlso ItemTipDoc.Destinatari.Trim <> "" AndAlso ItemTipDoc.Smtp.Trim <> "" Then


					sQuery = "insert into TIPDOC_SEND_MAIL"
					sQuery &= " (IDTIP_DOC, MAIL_MITT, MAIL_DEST, SMTP_SERVER, SMTP_PORT, MAIL_USER, MAIL_PASSWORD, USE_DEFAULT_CREDENTIALS, ENABLE_SSL, DELIVERY_METHOD)"
					sQuery &= " VALUES"
					sQuery &= " (:pIDTIP_DOC, :pMAIL_MITT, :pMAIL_DEST, :pSMTP_SERVER, :pSMTP_PORT, :pMAIL_USER, :pMAIL_PASSWORD, :pUSE_DEFAULT_CREDENTIALS, :pENABLE_SSL, :pDELIVERY_METHOD)"

					' A new parameter set is made for each entry, so no value from one entry is
					' bound into the next insert.
					Dim oParam As New clsParameters()
					oParam.Add(":pIDTIP_DOC", ItemTipDoc.IdTipDoc)
					oParam.Add(":pMAIL_MITT", ItemTipDoc.Mittente)
					oParam.Add(":pMAIL_DEST", ItemTipDoc.Destinatari)
					oParam.Add(":pSMTP_SERVER", ItemTipDoc.Smtp)
					' The port, user and password are bound exactly as the item holds them. Their
					' format is not checked here.
					oParam.Add(":pSMTP_PORT", ItemTipDoc.Porta)
					oParam.Add(":pMAIL_USER", ItemTipDoc.User)
					oParam.Add(":pMAIL_PASSWORD", ItemTipDoc.Password)
					' Boolean flags are stored as the text TRUE or FALSE.
					oParam.Add(":pUSE_DEFAULT_CREDENTIALS", IIf(ItemTipDoc.UseDeafultCredentials, "TRUE", "FALSE"))
					oParam.Add(":pENABLE_SSL", IIf(ItemTipDoc.EnableSsl, "TRUE", "FALSE"))
					' Network, and any value not listed here, is stored as NETWORK. The two
					' pickup modes are stored under their own names.
					If ItemTipDoc.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network Then
						oParam.Add(":pDELIVERY_METHOD", "NETWORK")
					ElseIf ItemTipDoc.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.PickupDirectoryFromIis Then
						oParam.Add(":pDELIVERY_METHOD", "PICKUPDIRECTORYFROMIIS")
					ElseIf ItemTipDoc.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory Then
						oParam.Add(":pDELIVERY_METHOD", "SPECIFIEDPICKUPDIRECTORY")
					Else
						oParam.Add(":pDELIVERY_METHOD", "NETWORK")
					End If

					' All values travel as parameters, so addresses and passwords need no quote
					' doubling.
					Connection.ExecuteNonQuery(sQuery, oParam, )

				End If
			Next


			'TIPOLOGIA CODICE ARTICOLO DEFAULT
			If Not cmbTipoCodArt.SelectedItem Is Nothing Then

				' Runs only with a selection. Otherwise the existing CODART_TIPO_DEFAULT row
				' is left as it was. The item's ToString is what gets stored.
				sQuery = ""
				sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CODART_TIPO_DEFAULT'"
				' The same select-then-update-or-insert steps run here, but only inside the If, so
				' a missing selection issues no statement at all.
				oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

				If Not oResult.EOF Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = '" & cmbTipoCodArt.SelectedItem.ToString.Replace("'", "''") & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = 'CODART_TIPO_DEFAULT'"
				Else
					sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
					sQuery &= " values "
					sQuery &= " ("
					sQuery &= " 'CODART_TIPO_DEFAULT',"
					sQuery &= " '" & cmbTipoCodArt.SelectedItem.ToString.Replace("'", "''") & "'"
					sQuery &= " )"
				End If

				If sQuery.Trim <> "" Then
					Connection.ExecuteNonQuery(sQuery, )
				End If

			End If

			'LIVELLO CATEGORIE
			Try
				' Convert.ToInt64 rounds a Decimal to the nearest whole number, halves to
				' even, so 2.5 becomes 2. When the box is unchecked, -1 is stored whatever the
				' spinner shows. An exception in this block is caught and ignored, and the
				' save goes on to commit.
				Dim livello As Long = System.Convert.ToInt64(maxLivelloCategoria.Value)
				If chkLivelloCategoria.Checked = False Then
					livello = -1
				End If
				sQuery = ""
				sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CHECK_LIVELLO_CATEGORIE'"
				' This lookup and its write run inside the inner Try. A failure here leaves
				' CHECK_LIVELLO_CATEGORIE unchanged, while the rest of the save still commits.
				oResult = DirectCast(Connection.ExecuteQuery(sQuery), IRecordSet)

				If Not oResult.EOF Then

					sQuery = "update PROPRIETA_GENERALI "
					' Long.ToString adds no separators. For example, -1 and 3 are stored as '-1'
					' and '3'.
					sQuery &= " set VALORE = '" & livello.ToString & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = 'CHECK_LIVELLO_CATEGORIE'"
				Else

					sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
					sQuery &= " values "
					sQuery &= " ("
					sQuery &= " 'CHECK_LIVELLO_CATEGORIE',"
					sQuery &= " '" & livello.ToString & "'"
					sQuery &= " )"
				End If

				If sQuery.Trim <> "" Then
					Connection.ExecuteNonQuery(sQuery, )
				End If
			Catch ex As Exception
			End Try

			'FOGLIO INVENTARIO ARTICOLI
			Try

				' Every control in grpInventarioRighe must be a CheckBox whose Tag holds the
				' property name. Any other control, or a missing Tag, throws. The inner Catch
				' then skips all the remaining inventory settings, while everything else still
				' commits.
				For Each chk As CheckBox In grpInventarioRighe.Controls
					sQuery = ""
					sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = :pPARAMETRO"
					' The Tag text is bound as a parameter, so the key is matched exactly,
					' whatever characters it contains.
					oResult = DirectCast(Connection.ExecuteQuery(sQuery, New clsParameters(":pPARAMETRO", chk.Tag.ToString)), IRecordSet)

					If Not oResult.EOF Then
						sQuery = "update PROPRIETA_GENERALI "
						sQuery &= " set VALORE = '" & IIf(chk.Checked, "ABILITATO", "DISABILITATO") & "'"
						sQuery &= " where "
						sQuery &= " PROPRIETA = :pPARAMETRO"
					Else
						sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
						sQuery &= " values "
						sQuery &= " ("
						sQuery &= " :pPARAMETRO,"
						sQuery &= " '" & IIf(chk.Checked, "ABILITATO", "DISABILITATO") & "'"
						sQuery &= " )"
					End If

					' The same :pPARAMETRO binding gives the key to the WHERE of the update
					' and the value of the insert.
					Connection.ExecuteNonQuery(sQuery, New clsParameters(":pPARAMETRO", chk.Tag.ToString), )
				Next

				'INVENTARIO_TOT
				sQuery = ""
				sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = :pPARAMETRO"
				' chkINVENTARIO_TOT is saved here with the same Tag-keyed lookup and write as the
				' loop above.
				oResult = DirectCast(Connection.ExecuteQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT.Tag.ToString)), IRecordSet)

				If Not oResult.EOF Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = '" & IIf(chkINVENTARIO_TOT.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = :pPARAMETRO"
				Else
					sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
					sQuery &= " values "
					sQuery &= " ("
					sQuery &= " :pPARAMETRO,"
					sQuery &= " '" & IIf(chkINVENTARIO_TOT.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " )"
				End If

				Connection.ExecuteNonQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT.Tag.ToString), )

				'INVENTARIO_TOT_LORDI
				sQuery = ""
				sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = :pPARAMETRO"
				oResult = DirectCast(Connection.ExecuteQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT_LORDI.Tag.ToString)), IRecordSet)

				If Not oResult.EOF Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = '" & IIf(chkINVENTARIO_TOT_LORDI.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = :pPARAMETRO"
				Else
					sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
					sQuery &= " values "
					sQuery &= " ("
					sQuery &= " :pPARAMETRO,"
					sQuery &= " '" & IIf(chkINVENTARIO_TOT_LORDI.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " )"
				End If

				Connection.ExecuteNonQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT_LORDI.Tag.ToString), )

				'INVENTARIO_TOT_NETTI
				sQuery = ""
				sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = :pPARAMETRO"
				oResult = DirectCast(Connection.ExecuteQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT_NETTI.Tag.ToString)), IRecordSet)

				If Not oResult.EOF Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = '" & IIf(chkINVENTARIO_TOT_NETTI.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = :pPARAMETRO"
				Else
					sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
					sQuery &= " values "
					sQuery &= " ("
					sQuery &= " :pPARAMETRO,"
					sQuery &= " '" & IIf(chkINVENTARIO_TOT_NETTI.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " )"
				End If

				Connection.ExecuteNonQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT_NETTI.Tag.ToString), )

				'INVENTARIO_MACRO_CAT
				sQuery = ""
				sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = :pPARAMETRO"
				' This is the last of the named inventory boxes. Like the others, its row is kept
				' and switched, never deleted.
				oResult = DirectCast(Connection.ExecuteQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_MACRO_CAT.Tag.ToString)), IRecordSet)

				If Not oResult.EOF Then
					sQuery = "update PROPRIETA_GENERALI "
					sQuery &= " set VALORE = '" & IIf(chkINVENTARIO_MACRO_CAT.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " where "
					sQuery &= " PROPRIETA = :pPARAMETRO"
				Else
					sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
					sQuery &= " values "
					sQuery &= " ("
					sQuery &= " :pPARAMETRO,"
					sQuery &= " '" & IIf(chkINVENTARIO_MACRO_CAT.Checked, "ABILITATO", "DISABILITATO") & "'"
					sQuery &= " )"
				End If

				Connection.ExecuteNonQuery(sQuery, New clsParameters(":pPARAMETRO", chkINVENTARIO_MACRO_CAT.Tag.ToString), )


				'GRUPPI_MERCE
				For Each sItem As String In lstTotaliInventario.Items

					sQuery = ""
					' lstTotaliInventario must hold strings, because the typed loop variable casts
					' each item. A non-string item throws, and the inner Catch skips the rest.
					sQuery = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = :pPARAMETRO"
					' Fixed totals are keyed as "INVENTARIO_VIEW_TOTFIX_" plus the item text.
					' They are updated or inserted, never deleted, so the rows of items no
					' longer listed stay.
					oResult = DirectCast(Connection.ExecuteQuery(sQuery, New clsParameters(":pPARAMETRO", "INVENTARIO_VIEW_TOTFIX_" & sItem)), IRecordSet)


					If Not oResult.EOF Then
						sQuery = "update PROPRIETA_GENERALI "
						' The checked state is looked up by item text, so two identical
						' entries share one key and one state.
						sQuery &= " set VALORE = '" & IIf(lstTotaliInventario.CheckedItems.Contains(sItem), "ABILITATO", "DISABILITATO") & "'"
						sQuery &= " where "
						sQuery &= " PROPRIETA = :pPARAMETRO"
					Else
						sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
						sQuery &= " values "
						sQuery &= " ("
						sQuery &= " :pPARAMETRO,"
						sQuery &= " '" & IIf(lstTotaliInventario.CheckedItems.Contains(sItem), "ABILITATO", "DISABILITATO") & "'"
						sQuery &= " )"
					End If

					' For example, a checked item "A" gives the row INVENTARIO_VIEW_TOTFIX_A with
					' VALORE ABILITATO. Unchecking it later rewrites that same row as
					' DISABILITATO.
					Connection.ExecuteNonQuery(sQuery, New clsParameters(":pPARAMETRO", "INVENTARIO_VIEW_TOTFIX_" & sItem), )

				Next

				' All TOTVAR rows are removed first, so the rows written below are the
				' complete set. An empty list leaves none.
				sQuery = "delete from PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_VIEW_TOTVAR'"
				Connection.ExecuteNonQuery(sQuery, )

				' The counter starts at 0 and is raised before use, so the first item gets the
				' prefix [01].
				Dim nComp As Integer = 0
				For Each sItem As String In lstTotaliInventarioVariabili.Items
					sQuery = ""
					' nComp counts every item, including those that write no row, so the
					' stored prefixes can have gaps such as [01], [03].
					nComp += 1

					' This working copy is cut from the front by the parsing steps below. sItem
					' stays intact for the CheckedItems lookup.
					Dim sParam As String = sItem
					Dim dato As String = ""
					Dim vDato As String = ""
					Dim op As String = ""
					Dim val As String = ""
					Dim tempoC As String = ""
					Dim tipoC As String = ""

					' Each item is parsed from the form "dato=[vDato]op[val#tipo]". For
					' example, "GRUPPO=[X]>[10#QTA]" gives dato "GRUPPO", vDato "X", op ">",
					' val "10" and tipoC "QTA". As the first item, and checked, it is stored
					' as "[01]GRUPPO=X|>|10|QTA|TRUE". An item with no "=", or with no "]"
					' after it, writes no row.
					If sParam.Contains("=") Then
						' Only the text between the first and second "=" goes on to sParam.
						' Anything after a second "=" is dropped.
						dato = sParam.Split("="c)(0)
						' For example, "A=[B]<=[5]" splits at both "=" signs. dato is "A", sParam
						' becomes "[B]<", op is "<" and val is empty.
						sParam = sParam.Split("="c)(1)

						' Passing this test does not ensure an operator. For "A=[B]", nothing
						' follows "]", so the Substring(0, 1) below throws and the inner Catch
						' ends the loop. Later items write no rows, while rows already inserted
						' stay.
						If sParam.Contains("]") Then
							' vDato ends at the first "]". The Substring skips that bracket,
							' so sParam then starts at the operator.
							vDato = sParam.Split("]"c)(0)
							' For example, "[X]>[10#QTA]" gives vDato "[X", whose length is 2, so
							' Substring(3) leaves ">[10#QTA]".
							sParam = sParam.Substring(vDato.Length + 1)
							vDato = vDato.Replace("[", "")
							' The operator is taken as exactly one character. A longer
							' operator would leave its other characters at the front of val.
							op = sParam.Substring(0, 1)
							' Once the operator is cut off, sParam holds only the bracketed value,
							' for example "[10#QTA]".
							sParam = sParam.Substring(1)
							' Every bracket in the remaining text is removed, not only the
							' outer pair.
							val = sParam.Replace("[", "").Replace("]", "")


							' With no "#" the type falls back to "VALORE". With more than one
							' "#", only the first two segments are kept.
							If val.Contains("#") Then
								' tipoC is read before val is overwritten, since both come from
								' the same text. "10#QTA" gives tipoC "QTA" and val "10".
								tipoC = val.Split("#"c)(1)
								val = val.Split("#"c)(0)
							Else
								tipoC = "VALORE"
							End If

							' Boolean.ToString gives "True" or "False", so this flag is stored
							' as "TRUE" or "FALSE", not as ABILITATO/DISABILITATO.
							tempoC = lstTotaliInventarioVariabili.CheckedItems.Contains(sItem).ToString.Trim.ToUpper

							' Each parsed item gives one row under the single key
							' INVENTARIO_VIEW_TOTVAR. The [nn] prefix is what tells these rows
							' apart.
							sQuery = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
							sQuery &= " values "
							sQuery &= " ("
							sQuery &= " 'INVENTARIO_VIEW_TOTVAR',"
							sQuery &= " :pPARAMETRO"
							sQuery &= " )"

							' ToString("00") pads the counter to two digits, so 1 becomes
							' "01". From 100 on, the prefix has three digits.
							Connection.ExecuteNonQuery(sQuery, New clsParameters(":pPARAMETRO", "[" & nComp.ToString("00") & "]" & dato & "=" & vDato & "|" & op & "|" & val & "|" & tipoC & "|" & tempoC), )

						End If
					End If

				Next


			Catch ex As Exception

			End Try


			' EndTransaction is followed by an explicit COMMIT, and True is set only once both
			' have run.
			Connection.EndTransaction()
			' If the COMMIT itself throws, bResult stays False and the outer Catch calls RollBack.
			Connection.ExecuteNonQuery("COMMIT", )
			bResult = True

		Catch ex As Exception
			' Any exception escaping the two inner Try blocks lands here. That includes failures
			' from DirectCast, the typed loops, SortedList.Add and every statement outside those
			' blocks.
			bResult = False
			' Reached for any failure outside the two inner Try blocks, including a failure in
			' BeginTransaction itself.
			Connection.RollBack()
		End Try

		' False means the outer Catch ran and called RollBack. True means EndTransaction and
		' COMMIT both completed.
		Return bResult

	End Function

#End Region

End Class
