' Confirms delivery of selected order sale lines and loads the favourite-articles list for the
' till form. The delivery flow runs in one database transaction. It first updates each sale's
' progress state and adds one line per sale to an outgoing delivery note (one note per
' currency/recipient/goods-recipient key in mapDocOrd). It then saves the notes, writes component
' stock movements, releases reserved stock, and prints each note as a PDF. lContinue is the single
' success flag: any failed step clears it, later steps are skipped, and the Finally block either
' commits and stores the signature or rolls everything back. Favourites are filled on a background
' thread and added to oPreferiti under a lock.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.clsDocumento.clsTipoDocumentoBase.DefTipoDocumentoPredefiniti
Imports libPrintDocuments
Imports Borsellino.clsBorsellino
Imports ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento
Imports System.IO
Imports System.Threading
Imports System.Text
Imports Priradex.Data
Imports ClassiInterfaccia.ClassiInterfaccia
Imports ClassiInterfaccia

Namespace EvBox
Partial Public Class frmBoxBar
	Inherits ClassiInterfaccia.frmBase

	''' <summary>
	''' oListIdVendSelected maps IDVEND keys to the DefStatiAvanzamentoRigaOrdine value to store; a
	''' Nothing or empty list does nothing beyond the optional signature prompt.
	''' </summary>
	Private Sub AggiornaStatoAvanzamentoVendite(ByVal oListIdVendSelected As SortedList)
		Dim lContinue As Boolean = True
		Dim mapDocOrd As New Dictionary(Of String, clsDocumento)
		Dim img As Image = Nothing
		' When pickup signatures are enabled, cancelling the signature panel leaves lContinue
		' False, so no sale is touched; the captured image is only attached to the notes later.
		If ClientPC.ProprietaGenerali.GetProprieta("FIRMA_RITIRO_ORDINE", "DISABILITATO") = "ABILITATO" Then
			Dim frm As New EvDigitalSignLib.frmDigitalSignPanel
			lContinue = frm.ShowDialog() = Windows.Forms.DialogResult.OK
			If lContinue Then img = frm.GetImage()
			frm.Close()
			frm.Dispose()
		End If
		If lContinue AndAlso oListIdVendSelected IsNot Nothing AndAlso oListIdVendSelected.Count > 0 Then
			Dim oProgressBar As New ClassiInterfaccia.frmProgressBar
			oProgressBar.InfoText = "Conferma consegna Ordini..."
			oProgressBar.MaxValue = oListIdVendSelected.Count
			oProgressBar.Value = 0
			oProgressBar.TopMost = True
			oProgressBar.ApplyHourglassImage()
			oProgressBar.Show()
			Application.DoEvents()
			Try
				' Every update, insert, delete and the note printing below share this transaction,
				' so a refused or failed print also undoes the state updates and stock movements.
				Connection.BeginTransaction()
				Dim bStatoOK As Boolean = True
				' Caches articles by id so each distinct article is read from the database only
				' once per confirmation.
				Dim DctaArticoli As New Dictionary(Of Long, clsArticolo)
				Dim oEnumD As IDictionaryEnumerator = oListIdVendSelected.GetEnumerator
				While oEnumD.MoveNext
					Dim oEntry As DictionaryEntry = oEnumD.Current
					oProgressBar.Value += 1
					Application.DoEvents()
					Dim lIdVend As Long = CLng(oEntry.Key)
					Dim nStatoAvanzamento As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = oEntry.Value
					Dim sb As New Text.StringBuilder
					Dim params As New clsParameters
					sb.Append("UPDATE VENDITE SET IDSTATO_AVANZAMENTO = :pIDSTATO_AVANZAMENTO WHERE IDVEND = :pIDVEND")
					params.Add(":pIDSTATO_AVANZAMENTO", CLng(nStatoAvanzamento))
					params.Add(":pIDVEND", lIdVend)
					' The progress state is written before the parent document is checked; if a
					' later sale fails, the rollback in Finally undoes it.
					Connection.ExecuteNonQuery(sb.ToString, params)

					'cerco il documento padre dell'ordine per accodarci le vendite
					If bStatoOK Then
						' Reads the parent order's currency, recipients, article and quantity; no
						' row for the IDVEND aborts the whole confirmation.
						Dim oRsOrd As IRecordSet = Connection.ExecuteQuery("SELECT DOCUMENTI.IDVALUTA, DOCUMENTI.IDDEST, DOCUMENTI.IDDEST_MERCE, VENDITE.IDARTICOLO, VENDITE.QTA FROM DOCUMENTI, VENDITE WHERE DOCUMENTI.IDDOC = VENDITE.IDDOC AND VENDITE.IDVEND = :pIDVEND", New clsParameters(":pIDVEND", lIdVend))
						lContinue = Not oRsOrd.EOF
						If lContinue Then
							Dim IdValPadre As String = oRsOrd.Fields("IDVALUTA").Value.ToString
							Dim IdDestPadre As Long = oRsOrd.Fields("IDDEST").Value
							Dim IdDestMerceOrd As Long = oRsOrd.Fields("IDDEST_MERCE").Value
							' Sales are grouped into one delivery note per parent currency and
							' recipients, e.g. currency id V with IDDEST 15 and IDDEST_MERCE 20
							' gives key "V_15_20". Two orders for the same recipients therefore
							' end up on one note.
							Dim skeyMap As String = IdValPadre & "_" & IdDestPadre.ToString & "_" & IdDestMerceOrd.ToString
							Dim lIdArticolo As Long = oRsOrd.Fields("IDARTICOLO").Value
							Dim nQtaVend As Decimal = oRsOrd.Fields("QTA").Value
							Dim oDocOrd As clsDocumento
							Dim oArt As clsArticolo

							If Not DctaArticoli.ContainsKey(lIdArticolo) Then
								oArt = New clsArticolo(lIdArticolo, Connection, True)
								DctaArticoli.Add(lIdArticolo, oArt)
							Else
								' Repeat occurrences build the article from the cached instance
								' instead of reloading it by id.
								oArt = New clsArticolo(DctaArticoli(lIdArticolo), True)
							End If

							If Not mapDocOrd.ContainsKey(skeyMap) Then
								' A new outgoing delivery note is created the first time a key is
								' seen, sent from registry record 1. Its currency comes from that
								' sender's currency, while each line uses the parent order's
								' currency.
								oDocOrd = New clsDocumento(Connection)
								oDocOrd.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoBollaDiUscita, Connection)
								oDocOrd.Mittente = New clsAnagrafica(1, Connection)
								oDocOrd.Destinatario = New clsAnagrafica(IdDestPadre, Connection)
								oDocOrd.DestinatarioMerce = New clsAnagrafica(IdDestMerceOrd, Connection)
								oDocOrd.Valuta = New clsValuta(oDocOrd.Mittente.Valuta.IdValuta, Connection)
								If Operatore Is Nothing Then
									oDocOrd.IdOperatore = 0
								Else
									oDocOrd.IdOperatore = Operatore.IdOperatore
								End If
								oDocOrd.IdPostazione = ClientPC.ClientID
								mapDocOrd.Add(skeyMap, oDocOrd)
							Else
								oDocOrd = mapDocOrd.Item(skeyMap)
							End If

							' IdVendPrec links the new line back to the order sale it fulfils; the
							' GIACENZE_IMPEGNATE step later uses it to find the order's
							' reservations.
							Dim oRiga As New clsRigaDocumento(oArt, New clsValuta(IdValPadre, Connection), New clsTipoListino(1, Connection), nQtaVend, Connection, 0)
							oRiga.IdVendPrec = lIdVend
							' The sender stock category is nCatGiacenza_VENDITA only when category
							' stock is enabled, otherwise 2; both recipient categories are always
							' 2.
							If lCatGiacenza_ABILITATO Then
								oRiga.IdCategoriaMittente = nCatGiacenza_VENDITA
							Else
								oRiga.IdCategoriaMittente = 2
							End If
							oRiga.IdCategoriaDestinatario = 2
							oRiga.IdCategoriaDestinatarioMerce = 2
							oRiga.Mittente = oDocOrd.Mittente
							oRiga.Destinatario = oDocOrd.Destinatario
							oRiga.DestinatarioMerce = oDocOrd.DestinatarioMerce

							If oRiga.Articolo IsNot Nothing AndAlso oRiga.ScalaUdm IsNot Nothing AndAlso oRiga.Listino IsNot Nothing Then
								If oRiga.Articolo.TipoCausaleUsc Is Nothing OrElse oRiga.Articolo.TipoCausaleUsc.Scarico Is Nothing OrElse oRiga.Articolo.TipoCausaleUsc.Scarico.Tipo <> "C" Then
									' Only articles whose outgoing causale discharges with type
									' "A" are checked against stock. Articles with type "C", or
									' with no causale or discharge, pass without a check. For
									' example, stock 3 against quantity 5 shows the warning and
									' stops the loop with lContinue False.
									If Not oRiga.Articolo.TipoCausaleUsc Is Nothing AndAlso Not oRiga.Articolo.TipoCausaleUsc.Scarico Is Nothing AndAlso oRiga.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" Then
										Dim nGiacenza As Decimal = oRiga.Articolo.GetGiacenza(oDocOrd.Mittente.IdAnagrafica, oRiga.IdCategoriaMittente)
										If nGiacenza < oRiga.Qta Then
											lContinue = False
											BoxMsgBox.Message("Attenzione !!! L'articolo " & vbNewLine & oRiga.Articolo.Descr & vbNewLine & " ha una giacenza di " & nGiacenza.ToString & " " & oArt.ScalaUdm.Sigla & vbNewLine & " Quantità in uscita di " & oRiga.Qta.ToString, MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
											Exit While
										End If
									End If
								End If
							End If

							If Not lContinue Then
								Exit While
							End If

							oDocOrd.AddRiga(oRiga)
						Else
							ClassiInterfaccia.BoxMsgBox.MessageExclamation("Errore !!! Impossibile finalizzare l'ordine.", MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)
							Exit While
						End If
						oRsOrd.Close()
					End If
				End While


				' The notes are saved only after every selected sale has been processed without
				' error.
				If lContinue Then
					If bStatoOK Then
						If lContinue Then
							For Each oDocordPair As KeyValuePair(Of String, clsDocumento) In mapDocOrd
								Dim oDocOrd As clsDocumento = oDocordPair.Value
								' If no signature was requested, img is Nothing and ImageFirma
								' stays unset, so nothing is saved for it after commit.
								lContinue = oDocOrd.SaveDocumento(True, True)
								If lContinue AndAlso Not img Is Nothing Then oDocOrd.ImageFirma = img
								If Not lContinue Then
									ClassiInterfaccia.BoxMsgBox.MessageExclamation("Errore !!! Impossibile finalizzare l'ordine.", MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)
									Exit For
								End If

								'setto gli scarichi relativi all'ordine.
								Try
									' After saving, this sets every line of the new note that
									' still has IDTIPO_GIACENZA 0 to the order-fulfilled causale,
									' sender 1 and the sale stock category.
									Dim sb As StringBuilder = Nothing
									Dim params As New clsParameters
									sb = New StringBuilder
									sb.Append("UPDATE VENDITE SET ")
									sb.Append(" IDCAUSALE_MAG = 6,")		 'causale Da Ordine Evaso.
									sb.Append(" IDMITT = 1, ")				 'Da MADIA a CANTINA
									sb.Append(" IDCAT_MITT = :pIDCAT_GIACENZA")
									sb.Append(" WHERE ")
									sb.Append(" IDDOC = :pIDDOC")
									sb.Append(" AND")
									sb.Append(" IDTIPO_GIACENZA = 0")
									params.Add(":pIDCAT_GIACENZA", nCatGiacenza_VENDITA)
									params.Add(":pIDDOC", oDocOrd.IdDoc)
									Connection.ExecuteNonQuery(sb.ToString, params)

									' Selects the note's active sale lines whose active article
									' has stock type 1 and an outgoing causale that discharges
									' (SCARICO not 'N'), in IDVEND order.
									sb = New StringBuilder
									sb.Append("SELECT")
									sb.Append(" VENDITE.IDVEND")
									sb.Append(" FROM")
									sb.Append(" VENDITE, ARTICOLI, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE")
									sb.Append(" WHERE")
									sb.Append(" VENDITE.IDDOC = :pIDDOC")
									sb.Append(" AND")
									sb.Append(" VENDITE.IDSTATO = 0 ")
									sb.Append(" AND")
									sb.Append(" ARTICOLI.IDSTATO = 0")

									sb.Append(" AND")
									sb.Append(" ARTICOLI.IDTIPO_GIACENZA = 1")
									sb.Append(" AND")
									sb.Append(" ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'U'")
									sb.Append(" AND")
									sb.Append(" TIPO_CAUSALE.TIPO_MOVIMENTO = 'U'")
									sb.Append(" AND")
									sb.Append(" TIPO_CAUSALE.SCARICO <> 'N'")

									sb.Append(" AND")
									sb.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
									sb.Append(" AND")
									sb.Append(" VENDITE.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO")
									sb.Append(" AND")
									sb.Append(" ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE")

									sb.Append(" ORDER BY")
									sb.Append(" VENDITE.IDVEND")
									Dim oRsArtMaptipoCaus As IRecordSet = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pIDDOC", oDocOrd.IdDoc))
									While Not oRsArtMaptipoCaus.EOF
										Dim lIdVend As Long = oRsArtMaptipoCaus.Fields("idvend").Value
										Try
											sb = New StringBuilder
											sb.Append("UPDATE VENDITE SET ")
											sb.Append(" IDTIPO_GIACENZA = 1")					'infine la vendita originale per tenerla per le statistiche dove verrà usata direttamente la giacenza immessa in fase di popolamento
											sb.Append(" WHERE ")
											sb.Append(" IDVEND = :pIDVEND")
											sb.Append(" AND")
											' The IDTIPO_GIACENZA = 0 guard makes this update a
											' no-op for a sale already switched to type 1.
											sb.Append(" IDTIPO_GIACENZA = 0")
											Connection.ExecuteNonQuery(sb.ToString, New clsParameters(":pIDVEND", lIdVend))

											'insert movimenti tipo giacenza normale
											Dim sbSelectGiacenza As New System.Text.StringBuilder
											sbSelectGiacenza.Append(" SELECT ")
											sbSelectGiacenza.Append(" COMPONENTI.IDVEND,")
											sbSelectGiacenza.Append(" COMPONENTI.IDCAUSALE_VEN AS IDCAUSALE,")
											sbSelectGiacenza.Append(" VENDITE.IDMITT AS IDANAGRAFICA,")
											sbSelectGiacenza.Append(" VENDITE.IDCAT_MITT AS IDCAT_GIACENZA,")
											sbSelectGiacenza.Append(" COMPONENTI.IDCOMPONENTE AS IDARTICOLO,")
											sbSelectGiacenza.Append(" COMPONENTI.IDSERIALE,")
											sbSelectGiacenza.Append(" COMPONENTI.QTA_COMPONENTE AS QTA,")
											sbSelectGiacenza.Append(" COMPONENTI.IDUDM,")
											sbSelectGiacenza.Append(" COMPONENTI.SCALA_UDM,")
											sbSelectGiacenza.Append(" VENDITE.DATA_INS AS INIZIO_GIACENZA,")
											sbSelectGiacenza.Append(" COMPONENTI.IDDISTINTA,")
											sbSelectGiacenza.Append(" COMPONENTI.RIGA_DISTINTA,")
											sbSelectGiacenza.Append(" 0 AS QTA_PREC_TOT")
											' Expands the sale into its components through the
											' F_COMP_VENDITA table function, keeping only
											' components whose discharge is 'A'. Sender and
											' category come from the sale row just updated above.
											sbSelectGiacenza.Append(" FROM VENDITE, (SELECT * FROM TABLE(F_COMP_VENDITA(:pIDVEND,'FALSE'))) COMPONENTI")
											sbSelectGiacenza.Append(" WHERE")
											sbSelectGiacenza.Append(" VENDITE.IDVEND = :pIDVEND")
											sbSelectGiacenza.Append(" AND")
											sbSelectGiacenza.Append(" VENDITE.IDVEND = COMPONENTI.IDVEND")
											sbSelectGiacenza.Append(" AND")
											sbSelectGiacenza.Append(" COMPONENTI.SCARICO = 'A'")
											Dim rsMovimentiGiacenza As IRecordSet = Connection.ExecuteQuery(sbSelectGiacenza.ToString, New clsParameters(":pIDVEND", lIdVend))

											While Not rsMovimentiGiacenza.EOF
												Dim sb2 As New StringBuilder
												sb2.Append("INSERT INTO MOVIMENTI")
												sb2.Append(" (")
												sb2.Append(" IDVEND, TIPO, IDSTATO, IDCAUSALE, IDANAGRAFICA, IDCAT_GIACENZA, ")
												sb2.Append(" IDARTICOLO, IDSERIALE, QTA, IDUDM, SCALA_UDM, INIZIO_GIACENZA, ")
												sb2.Append(" FINE_GIACENZA, IDMOV_PREC, DATA_INS, IDDISTINTA, RIGA_DISTINTA, QTA_PREC_TOT")
												sb2.Append(" )")
												sb2.Append(" VALUES")
												sb2.Append(" (")
												sb2.Append(" :pIDVEND, 'U', 1, :pIDCAUSALE, :pIDANAGRAFICA, :pIDCAT_GIACENZA, ")
												sb2.Append(" :pIDARTICOLO, :pIDSERIALE, :pQTA, :pIDUDM, :pSCALA_UDM, :pINIZIO_GIACENZA, ")
												' Each component becomes one outgoing movement with
												' state 1, an open end date, no previous movement
												' and zero previous total. DATA_INS is set to the
												' sale's insertion date, not the current time.
												sb2.Append(" NULL, 0, :pDATA_INS, :pIDDISTINTA, :pRIGA_DISTINTA, 0")
												sb2.Append(" )")
												Dim params2 As New clsParameters
												params2.Add(":pIDVEND", lIdVend)
												params2.Add(":pIDCAUSALE", rsMovimentiGiacenza.Fields("idcausale").Value)
												params2.Add(":pIDANAGRAFICA", rsMovimentiGiacenza.Fields("idanagrafica").Value)
												params2.Add(":pIDCAT_GIACENZA", rsMovimentiGiacenza.Fields("idcat_giacenza").Value)
												params2.Add(":pIDARTICOLO", rsMovimentiGiacenza.Fields("idarticolo").Value)
												params2.Add(":pIDSERIALE", rsMovimentiGiacenza.Fields("idseriale").Value)
												params2.Add(":pQTA", rsMovimentiGiacenza.Fields("qta").Value)
												params2.Add(":pIDUDM", rsMovimentiGiacenza.Fields("idudm").Value)
												params2.Add(":pSCALA_UDM", rsMovimentiGiacenza.Fields("scala_udm").Value)
												params2.Add(":pINIZIO_GIACENZA", rsMovimentiGiacenza.Fields("inizio_giacenza").Value)
												params2.Add(":pDATA_INS", rsMovimentiGiacenza.Fields("inizio_giacenza").Value)
												params2.Add(":pIDDISTINTA", rsMovimentiGiacenza.Fields("iddistinta").Value)
												params2.Add(":pRIGA_DISTINTA", rsMovimentiGiacenza.Fields("riga_distinta").Value)
												Connection.ExecuteNonQuery(sb2.ToString, params2)
												rsMovimentiGiacenza.MoveNext()
											End While
											rsMovimentiGiacenza.Close()
										Catch ex As Exception
											lContinue = False
											ClassiInterfaccia.BoxMsgBox.MessageExclamation("Errore !!! Impossibile finalizzare l'ordine." + vbNewLine + ex.ToString, MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)
											Exit While
										End Try
										oRsArtMaptipoCaus.MoveNext()
									End While
									oRsArtMaptipoCaus.Close()
								Catch ex As Exception
									lContinue = False
									ClassiInterfaccia.BoxMsgBox.MessageExclamation("Errore !!! Impossibile finalizzare l'ordine." + vbNewLine + ex.ToString, MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)
									Exit Try
								End Try
								If Not lContinue Then
									Exit For
								End If
							Next
						End If
						If lContinue Then
							For Each oDocordPair As KeyValuePair(Of String, clsDocumento) In mapDocOrd
								Dim oDoc As clsDocumento = oDocordPair.Value
								For Each oRigadoc As clsRigaDocumento In oDoc.Righe
									Dim oParam As New clsParameters
										oParam.Add(":pIDARTICOLO", oRigadoc.Articolo.IdArticolo)
										oParam.Add(":pIDVEND_PREC", oRigadoc.IdVendPrec)
										' Reservations are matched by article and by the document
										' of the order sale the line came from (IdVendPrec).
										Dim oRsGiac As IRecordSet = Connection.ExecuteQuery("SELECT IDSESSIONE, IDARTICOLO, IDDOC, QTA FROM GIACENZE_IMPEGNATE WHERE IDARTICOLO = :pIDARTICOLO AND IDDOC = (SELECT IDDOC FROM VENDITE WHERE IDVEND = :pIDVEND_PREC)", oParam)
										Dim nQtaRiga As Decimal = oRigadoc.Qta
										' The line quantity is consumed across reservation rows in
										' read order. For example, a line of 5 against
										' reservations of 3 and 4 deletes the 3 and reduces the 4
										' to 2, then stops with nothing left.
										While Not oRsGiac.EOF AndAlso nQtaRiga > 0
											Dim nQtaGiac As Decimal = oRsGiac.Fields("QTA").Value
											Dim nQtaEvadibile As Decimal = Math.Min(nQtaGiac, nQtaRiga)
											nQtaRiga -= nQtaEvadibile
											oParam = New clsParameters
											' A reservation used completely is deleted; otherwise
											' only the remainder is kept. The old QTA is part of
											' the WHERE so only the row with the quantity just
											' read is changed.
											If nQtaGiac = nQtaEvadibile Then
												oParam.Add(":pIDSESSIONE", oRsGiac.Fields("IDSESSIONE").Value)
												oParam.Add(":pIDDOC", oRsGiac.Fields("IDDOC").Value)
												oParam.Add(":pIDARTICOLO", oRigadoc.Articolo.IdArticolo)
												oParam.Add(":pQTA", nQtaGiac)
												Connection.ExecuteNonQuery("DELETE FROM GIACENZE_IMPEGNATE WHERE IDSESSIONE = :pIDSESSIONE AND IDDOC = :pIDDOC AND IDARTICOLO = :pIDARTICOLO AND QTA = :pQTA", oParam)
											Else
												oParam.Add(":pIDSESSIONE", oRsGiac.Fields("IDSESSIONE").Value)
												oParam.Add(":pIDDOC", oRsGiac.Fields("IDDOC").Value)
												oParam.Add(":pIDARTICOLO", oRigadoc.Articolo.IdArticolo)
												oParam.Add(":pQTA", nQtaGiac)
												oParam.Add(":pQTA_NEW", nQtaGiac - nQtaEvadibile)
												Connection.ExecuteNonQuery("UPDATE GIACENZE_IMPEGNATE SET QTA = :pQTA_NEW WHERE IDSESSIONE = :pIDSESSIONE AND IDDOC = :pIDDOC AND IDARTICOLO = :pIDARTICOLO AND QTA = :pQTA", oParam)
											End If
											oRsGiac.MoveNext()
										End While
										oRsGiac.Close()

								Next
							Next
						End If
						If lContinue Then
							For Each oDocordPair As KeyValuePair(Of String, clsDocumento) In mapDocOrd
								Dim oDocOrd As clsDocumento = oDocordPair.Value
								'Stampo le bolle rendendole presenti nella cartella predefinita sotto al nome precedentemente indicato e richiamo programma di stampa predefinito da sistema per i pdf
								Dim sNomeFile As String = "BOLLA_DI_USCITA_" & oDocOrd.IdDoc.ToString
								Do
									Try
										IO.File.Delete(sNomeFile)
									Catch ex As Exception
									End Try
									Dim frm As New clsPrintDocBase(oDocOrd, True)
									' Renders the note with the two copy captions; success is
									' judged only by whether the file then exists.
									frm.PrintToFile(sNomeFile, "COPIA DESTINATARIO", "COPIA EMITTENTE")
									If IO.File.Exists(sNomeFile) Then
										clsPdfDocument.PrintPreviewPdf(sNomeFile)
										Try
											Dim sPathModuliA4 As String = ""
											If Not ClientPC Is Nothing Then
												sPathModuliA4 = ClientPC.ProprietaGenerali.GetProprieta("PATH_MODULI_A4", "")
											End If
											' The extra copy to PATH_MODULI_A4 is best effort.
											' File.Copy does not overwrite, so an existing file of
											' that name raises an error that is ignored here.
											If sPathModuliA4.Trim <> "" AndAlso IO.Directory.Exists(sPathModuliA4) Then
												Dim fInfoSource As New IO.FileInfo(sNomeFile)
												IO.File.Copy(sNomeFile, sPathModuliA4 & "\" & fInfoSource.Name)
											End If
										Catch ex As Exception
										End Try
										' Answering Yes accepts the print. Answering No leads to
										' the retry question, where refusing clears lContinue and
										' rolls back the whole confirmation.
										If ClassiInterfaccia.BoxMsgBox.Message(oDocOrd.TipoDocumento.Descr & vbNewLine & "Stampata correttamente ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
											Exit Do
										End If
									Else
										lContinue = False
										ClassiInterfaccia.BoxMsgBox.Message("Errore di stampa.", MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)
										Exit Do
									End If
									If ClassiInterfaccia.BoxMsgBox.Message("Riprovare ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Drawing.ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then
										lContinue = False
										Exit Do
									End If
								Loop
								Try
									' The temporary PDF is removed whether printing was accepted
									' or refused.
									IO.File.Delete(sNomeFile)
								Catch ex As Exception
								End Try
								If Not lContinue Then
									Exit For
								End If
							Next
						End If
					End If
				End If
			Catch ex As Exception
				' Any unhandled error in the steps above clears lContinue so Finally rolls back;
				' the only feedback is the generic failure message below.
				lContinue = False
			Finally
				If lContinue Then
					' Signatures are stored only after commit, once each note has its saved IdDoc,
					' so they are not part of the transaction.
					Connection.EndTransaction()
					For Each oDocordPair As KeyValuePair(Of String, clsDocumento) In mapDocOrd
						Dim oDocOrd As clsDocumento = oDocordPair.Value
						If oDocOrd.ImageFirma IsNot Nothing Then
							oDocOrd.SaveFirmaDocumento()
						End If
					Next
				Else
					Connection.RollBack()
				End If
			End Try
			' The progress window is closed on both the success and failure paths, after the
			' transaction has ended.
			oProgressBar.Close()
			oProgressBar.Dispose()
			If lContinue Then
				BoxMsgBox.Message("Aggiornamento terminato con successo.", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
			Else
				BoxMsgBox.Message("Errore durante l'aggiornamento delle vendite.", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
			End If
		End If
	End Sub

#Region " INIT PREFERITI "

	''' <summary>
	''' Exposes the same SortedList that AddNewArticoloPreferito locks and fills; keys are the
	''' 1-based insertion position.
	''' </summary>
	Public Property Preferiti() As SortedList
		Get
			Return oPreferiti
		End Get
		Set(ByVal Value As SortedList)
			oPreferiti = Value
		End Set
	End Property

	''' <summary>
	''' Loading runs on oThreadLoadPreferiti so the form does not wait for the article query;
	''' favourites appear as they are added.
	''' </summary>
	Private Sub InitPreferiti()
		oThreadLoadPreferiti = New Thread(AddressOf InitPreferitiInternal)
		oThreadLoadPreferiti.Start()
	End Sub

	Private Sub InitPreferitiInternal()
		Try
			Dim sSQl As String = ""
			sSQl = "select "
			sSQl += " IDARTICOLO"
			sSQl += " from "
			sSQl += " ARTICOLI"
			sSQl += " where"
			' SYSDATE-1 limits the list to active articles inserted in the last 24 hours; ordering
			' by DESCR, together with the ascending Count+1 keys, makes the list enumerate
			' alphabetically.
			sSQl += " DATA_INS >= SYSDATE-1"
			sSQl += " and"
			sSQl += " IDSTATO = 0"
			sSQl += " order by"
			sSQl += " DESCR"

			Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQl)
			While Not oRs.EOF
				Dim lIdArticolo As Long = oRs.Fields("idarticolo").Value
				AddNewArticoloPreferito(lIdArticolo)
				oRs.MoveNext()
			End While
			oRs.Close()
		Catch ex As Exception

		End Try
	End Sub

	Public Sub AddNewArticoloPreferito(ByVal IdArticolo As Long)
		' Adds are locked on the list object because this method runs both on the loader thread
		' and from other callers.
		SyncLock oPreferiti
			Dim oArticolo As clsArticolo = GetArticoloPreferiti(IdArticolo)
			If Not oArticolo Is Nothing Then
				' The key is Count+1, so each new favourite sorts after all existing ones; an
				' article for which GetArticoloPreferiti returns Nothing is skipped.
				Preferiti.Add(Preferiti.Count + 1, oArticolo)
			End If
		End SyncLock
	End Sub

#End Region


End Class

End Namespace
