' Builds a new document of the storno receipt type from an existing document IdDoc. It copies the
' header and either all open sale rows or the selected ones, then saves the document and adds
' payments to each of its scadenze. It then saves the document counter, links the new document to
' the source through IDDOC_PREC and, when enabled, writes fiscal transaction rows and subtracts
' the reversed amounts from the transaction tables reached through oConCinema. Every step runs
' only while OK stays True, so the first failure skips all later steps. The function returns the
' new document, or Nothing on any failure or exception.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Imports ClassiInterfaccia
Imports System.Text
Imports ClassiGestionePosti.ClassiPosti
Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' IdDoc is the source document; oDocStornoModPagProvider, when not Nothing, supplies the
    ''' returned payments whose methods and amounts are copied onto the new document's scadenze. The
    ''' form fields oListIdVendSelected, nIdClientePerStorno, nContoResi, oClientPc, oOperatore and
    ''' oTaxFreeProvider also steer the result.
    ''' </summary>
    Private Function GenerazioneNotaDiCredito(ByVal IdDoc As Long, ByVal oDocStornoModPagProvider As clsDocumento) As clsDocumento

        Dim OK As Boolean = False
        Dim Cmd As String = ""
        Dim RS As IRecordSet = Nothing
        Dim oNewDoc As clsDocumento = Nothing
        Dim lIdStato As Long = 0
        Dim sIdValuta As String = ""
        Dim lIdMittente As Long = 0
        Dim lIdOrigine As Long = 0
        Dim lIdDestinazione As Long = 0
        Dim lIdTipoDoc As Long = 0
        Dim dblPercSconto As Decimal = 0
        Dim dblValSconto As Decimal = 0

        Dim lIdIvaApplicata As Long = 0

        Dim oTipoDocProvider As clsTipoDocumento = Nothing

        Dim bSplitPayment As Boolean

        ' An exception in the split payment check is swallowed, so a failed check leaves the flag
        ' False and the storno is built without split payment.
        bSplitPayment = False
        Try
            bSplitPayment = CheckDocumentoEmessoSplitPayment(IdDoc)

        Catch ex As Exception

        End Try

        Try

            '** COPIA DELLA TESTATA:

            Cmd = "select IDSTATO, IDTIP_DOC, IDVALUTA, IDMITT, IDDEST, IDDEST_MERCE, VAL_SCONTO, PERC_SCONTO, IDIVA_APPLICATA from V_DOCUMENTI where IDDOC = " & IdDoc.ToString
            RS = Connection.ExecuteQuery(Cmd)
            OK = Not RS.EOF
            If OK Then

                lIdStato = RS.Fields("idstato").Value
                sIdValuta = RS.Fields("idvaluta").Value.ToString
                lIdMittente = RS.Fields("idmitt").Value
                lIdDestinazione = RS.Fields("iddest").Value
                lIdOrigine = RS.Fields("iddest_merce").Value
                lIdTipoDoc = RS.Fields("idtip_doc").Value

                ' The applied VAT id stays 0 when the column is null. The AliquotaIvaApplicata
                ' assignment further down only runs for a positive id.
                If Not RS.Fields("idiva_applicata").IsNull Then lIdIvaApplicata = RS.Fields("idiva_applicata").Value

                oNewDoc = New clsDocumento(0, Connection)
                ' The new document always gets the storno receipt type, whatever the source type
                ' is. The source type survives in lIdTipoDoc and is passed later to
                ' SaveContatoreDocumento.
                oNewDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO, Connection)

                ' Null or zero header discounts leave the locals at 0. They are applied to oNewDoc
                ' only after all rows have been added.
                If Not RS.Fields("perc_sconto").IsNull AndAlso RS.Fields("perc_sconto").Value <> 0 Then dblPercSconto = RS.Fields("perc_sconto").Value
                If Not RS.Fields("val_sconto").IsNull AndAlso RS.Fields("val_sconto").Value <> 0 Then dblValSconto = RS.Fields("val_sconto").Value

                oTipoDocProvider = New clsTipoDocumento(RS.Fields("IDTIP_DOC").Value, Connection)

                oNewDoc.Valuta = New clsValuta(sIdValuta, Connection)
                oNewDoc.Mittente = New clsAnagrafica(lIdMittente, Connection)

                ' A positive nIdClientePerStorno replaces the source recipient. Otherwise the
                ' source recipient is kept.
                If nIdClientePerStorno > 0 Then
                    oNewDoc.Destinatario = New clsAnagrafica(nIdClientePerStorno, Connection)
                Else
                    oNewDoc.Destinatario = New clsAnagrafica(lIdDestinazione, Connection)
                End If

                ' The goods recipient is set to the source sender, so goods flow back to the party
                ' that issued the source document.
                oNewDoc.DestinatarioMerce = New clsAnagrafica(lIdMittente, Connection)

                ' Both recipient categories use the same nContoResi value.
                oNewDoc.IdCategoriaDestinatario = nContoResi
                oNewDoc.IdCategoriaDestinatarioMerce = nContoResi

                oNewDoc.AddNota(0, cNotaStornoDocumento, Connection)

                ' With no operator logged on, the document is saved with operator id 0.
                If (oOperatore Is Nothing) Then
                    oNewDoc.IdOperatore = 0
                Else
                    oNewDoc.IdOperatore = oOperatore.IdOperatore
                End If

                oNewDoc.IdPostazione = oClientPc.ClientID
                ' The session id is set only when the client has a session. The later transaction
                ' adjustment block also requires a session.
                If Not oClientPc.Sessione Is Nothing Then oNewDoc.IdSessione = oClientPc.Sessione.IdSessione

                If bSplitPayment Then
                    oNewDoc.SplitPayment = True
                End If


            End If
            ' The recordset is closed whether or not a row was found.
            RS.Close()

            '** COPIA DELLE VENDITE:
            If OK Then

                ' Joins each sale with its price (LISTINO) and the article/price-list link
                ' (LISTINI_ARTICOLI) to read the price list type. The NVL calls turn null discount
                ' and promo columns into 0, so the reads below never meet a null in them.
                Cmd = "select "
                Cmd = Cmd & " V.IDVEND,"
                Cmd = Cmd & " V.IDPREZZO,"
                Cmd = Cmd & " V.IDSTATO,"
                Cmd = Cmd & " V.IDARTICOLO,"
                Cmd = Cmd & " V.QTA,"
                Cmd = Cmd & " V.NUM_RIGA,"
                Cmd = Cmd & " V.IDGRUPPO,"
                Cmd = Cmd & " V.SUB_RIGA,"
                Cmd = Cmd & " LA.IDTIPO_LISTINO,"
                Cmd = Cmd & " NVL(V.VAL_SCONTO,0) AS VAL_SCONTO,"
                Cmd = Cmd & " NVL(V.IDSCONTO, 0) AS IDSCONTO,"
                Cmd = Cmd & " NVL(V.PERC_IDSCONTO, 0) AS PERC_IDSCONTO,"
                Cmd = Cmd & " NVL(V.QTA_SCONTATA,0) AS QTA_SCONTATA,"
                Cmd = Cmd & " NVL(V.IDPROMO,0) AS IDPROMO,"
                Cmd = Cmd & " NVL(V.CONTATORE_PROMO,0) AS CONTATORE_PROMO,"
                Cmd = Cmd & " NVL(V.GRUPPO_PROMO,0) AS GRUPPO_PROMO"
                Cmd = Cmd & " from "
                Cmd = Cmd & " V_VENDITE V, LISTINO L, LISTINI_ARTICOLI LA"
                Cmd = Cmd & " where "
                Cmd = Cmd & " V.IDDOC = " & IdDoc.ToString
                Cmd = Cmd & " and"
                Cmd = Cmd & " LA.IDARTICOLO = V.IDARTICOLO"
                Cmd = Cmd & " and"
                Cmd = Cmd & " V.IDPREZZO = L.IDPREZZO"
                Cmd = Cmd & " and"
                Cmd = Cmd & " LA.IDLISTINO = L.IDLISTINO"

                ' Source header state 1 allows only a whole-document storno. It needs an empty
                ' selection and takes the rows with IDSTATO = 0. Any other state needs a selection
                ' and takes only the selected rows with IDSTATO = 1. A mismatch sets OK False and
                ' the function returns Nothing without saving anything.
                If lIdStato = 1 Then

                    If oListIdVendSelected.Count = 0 Then

                        Cmd = Cmd & " and"
                        Cmd = Cmd & " V.IDSTATO = 0"

                    Else
                        OK = False
                    End If

                Else

                    If oListIdVendSelected.Count > 0 Then

                        Cmd = Cmd & " and"
                        Cmd = Cmd & " V.IDVEND IN ("

                        Dim sIdVend As String = ""
                        ' Joins the selection keys into a comma list. For example, keys 101 and
                        ' 105 give "V.IDVEND IN (101,105) and V.IDSTATO = 1".
                        Dim de As System.Collections.IDictionaryEnumerator = oListIdVendSelected.GetEnumerator
                        Dim DictEntry As DictionaryEntry
                        While de.MoveNext
                            DictEntry = CType(CType(de.Current, DictionaryEntry), DictionaryEntry)
                            If sIdVend.Trim = "" Then
                                sIdVend = DictEntry.Key.ToString
                            Else
                                sIdVend = sIdVend & "," & DictEntry.Key.ToString
                            End If
                        End While

                        Cmd = Cmd & sIdVend & ") and"
                        Cmd = Cmd & " V.IDSTATO = 1"

                    Else
                        OK = False
                    End If
                End If

                If OK Then
                    RS = Connection.ExecuteQuery(Cmd)
                    ' A query with no rows makes OK False, so a selection that matches nothing
                    ' yields Nothing.
                    OK = Not RS.EOF

                    ' First pass: finds the highest NUM_RIGA so that rows without a number are
                    ' numbered after all existing ones.
                    Dim lNumRigaCliente As Long = 0
                    While Not RS.EOF

                        If Not RS.Fields("NUM_RIGA").IsNull AndAlso RS.Fields("NUM_RIGA").Value > lNumRigaCliente Then
                            lNumRigaCliente = RS.Fields("NUM_RIGA").Value
                        End If
                        RS.MoveNext()
                    End While
                    ' Rewinds the recordset, because the first pass left it at EOF.
                    RS.MoveFirst()

                    While Not RS.EOF

                        ' The counter advances for every row, including rows that keep their own
                        ' NUM_RIGA. For rows numbered 3, null and 5, the maximum is 5, the counter
                        ' reaches 6, 7 and 8, and the null row gets 7.
                        lNumRigaCliente += 1

                        Dim lIdArticolo As Long = RS.Fields("idarticolo").Value
                        Dim lIdTipoListino As Long = RS.Fields("idtipo_listino").Value
                        Dim dblQta As Decimal = RS.Fields("qta").Value
                        Dim lIdSconto As Long = RS.Fields("idsconto").Value
                        Dim dblPercIdSconto As Decimal = RS.Fields("perc_idsconto").Value
                        Dim dblQtaScontata As Decimal = RS.Fields("qta_scontata").Value
                        Dim lIdPrezzo As Long = RS.Fields("idprezzo").Value

                        Dim oArticolo As New clsArticolo(lIdArticolo, Connection)
                        Dim oTL As New clsTipoListino(lIdTipoListino, Connection)
                        Dim oPrezzo As New clsListino(lIdPrezzo, Connection)

                        Dim oRigaDoc As New clsRigaDocumento(oArticolo, oNewDoc.Valuta, oTL, dblQta, oPrezzo, Connection)
                        ' IdVendPrec keeps the link from each new row back to the source sale row.
                        oRigaDoc.IdVendPrec = RS.Fields("idvend").Value

                        If Not RS.Fields("IDGRUPPO").IsNull Then oRigaDoc.IdGruppo = RS.Fields("IDGRUPPO").Value

                        If RS.Fields("NUM_RIGA").IsNull Then
                            oRigaDoc.NumRiga = lNumRigaCliente
                        Else
                            oRigaDoc.NumRiga = RS.Fields("NUM_RIGA").Value
                        End If

                        If Not RS.Fields("SUB_RIGA").IsNull Then oRigaDoc.SubRiga = RS.Fields("SUB_RIGA").Value

                        ' Thanks to the NVL in the query, the row discount value is 0 rather than
                        ' null.
                        oRigaDoc.ValSconto = RS.Fields("val_sconto").Value

                        oRigaDoc.QtaScontata = dblQtaScontata

                        ' Discount id and percentage are copied only for a positive IDSCONTO. An
                        ' NVL-converted 0 means the row has no such discount.
                        If lIdSconto > 0 Then
                            oRigaDoc.IdSconto = lIdSconto
                            oRigaDoc.PercIdSconto = dblPercIdSconto

                            If dblPercIdSconto = 0 Then
                                oRigaDoc.ValSconto = RS.Fields("val_sconto").Value
                            End If
                        End If

                        oNewDoc.AddRiga(oRigaDoc)
                        RS.MoveNext()
                    End While
                    RS.Close()

                End If

                ' OK is False here when the header or the rows were missing or the selection rule
                ' failed. The unsaved document is dropped.
                If Not OK Then
                    oNewDoc = Nothing
                Else

                    oNewDoc.PercSconto = dblPercSconto
                    oNewDoc.ValSconto = dblValSconto

                    If lIdIvaApplicata > 0 Then oNewDoc.AliquotaIvaApplicata = New clsIVA(lIdIvaApplicata, Connection, False)

                    ' Save happens before payments are attached, because the scadenze that receive
                    ' payments are read from the saved document.
                    OK = oNewDoc.SaveDocumento(True, False)

                    If OK Then

                        ' A saved document with no scadenze counts as a failure, so nothing below
                        ' runs and Nothing is returned.
                        OK = oNewDoc.Scadenze.Count > 0

                        If OK Then

                            Dim oModPagProviderPerNotaDiCredito As clsModPag

                            ' The cash mode helper supplies the default method. It is replaced by
                            ' the coupon mode only where the STORNO_EMETTI_BUONO property is
                            ' ABILITATO.
                            oModPagProviderPerNotaDiCredito = GetModPagContantiPerNotaDiCredito()


                            ' With a provider document, only its payments whose method Tipo is "V"
                            ' are gathered. Their sum and a per-method total keyed by IdModPag are
                            ' built. For example, payments of 10 and 5 with method 3 give a total
                            ' of 15 and the dictionary {3: 15}.
                            If oDocStornoModPagProvider IsNot Nothing Then

                                Dim dblImportoPagRestituiti As Decimal = 0

                                Dim oDictModPag As New Dictionary(Of Long, Decimal)

                                If oDocStornoModPagProvider.Scadenze IsNot Nothing Then

                                    For Each oScad As clsScadenza In oDocStornoModPagProvider.Scadenze

                                        If oScad.Pagamenti IsNot Nothing Then

                                            For Each oPag As clsPagamento In oScad.Pagamenti

                                                If oPag.ModPag IsNot Nothing Then
                                                    If oPag.ModPag.Tipo = "V" Then

                                                        dblImportoPagRestituiti += oPag.ImportoPagamento

                                                        If oDictModPag.ContainsKey(oPag.ModPag.IdModPag) = False Then
                                                            oDictModPag.Add(oPag.ModPag.IdModPag, oPag.ImportoPagamento)
                                                        Else
                                                            oDictModPag(oPag.ModPag.IdModPag) += oPag.ImportoPagamento
                                                        End If

                                                    End If
                                                End If

                                            Next

                                        End If

                                    Next

                                End If

                                ' Both a positive total and at least one method are needed to use
                                ' the returned methods. Otherwise the Else branch pays every
                                ' scadenza in full with the default or coupon method.
                                If dblImportoPagRestituiti > 0 And oDictModPag.Count > 0 Then

                                    ' Each gathered method adds one payment of its summed amount
                                    ' to every scadenza of the new document. With two scadenze,
                                    ' each receives the full per-method amount.
                                    For Each oModPagFromDict In oDictModPag

                                        Dim oModPagRestituito As New clsModPag(oModPagFromDict.Key, Connection, False)

                                        For Each oScad As clsScadenza In oNewDoc.Scadenze
                                            Dim oPagamento As clsPagamento = New clsPagamento(oScad.IdScad, oModPagRestituito, "U", oNewDoc.DataIns, oModPagFromDict.Value, Connection, oModPagFromDict.Value, True)
                                            oScad.Pagamenti.Add(oPagamento)
                                        Next
                                    Next

                                    ' After the returned methods, any amount left on a scadenza is
                                    ' covered by one more payment with the default or coupon
                                    ' method.
                                    For Each oScad As clsScadenza In oNewDoc.Scadenze

                                        ' #############################################
                                        '- Se la scadenza non è saldata con tutti i pagamenti restituiti, mette un buono.
                                        '- Altrimenti la saldo con il buono.
                                        ' #############################################

                                        If oScad.Importo > dblImportoPagRestituiti Then


                                            If Not oClientPc Is Nothing Then
                                                If oClientPc.GetProprieta("STORNO_EMETTI_BUONO", "DISABILITATO") = "ABILITATO" Then
                                                    oModPagProviderPerNotaDiCredito = GetModPagCouponPerNotaDiCredito()
                                                End If
                                            End If

                                            ' With no method available from either helper, OK
                                            ' becomes False and the function returns Nothing.
                                            OK = Not (oModPagProviderPerNotaDiCredito Is Nothing)

                                            If OK Then
                                                Dim oPagCoupon As New clsPagamento(oScad.IdScad, oModPagProviderPerNotaDiCredito, "U", oNewDoc.DataIns, (oScad.Importo - dblImportoPagRestituiti), Connection, oScad.Importo - dblImportoPagRestituiti, True)
                                                oScad.Pagamenti.Add(oPagCoupon)
                                            End If


                                        End If

                                    Next

                                Else

                                    ' Returned payments exist but none have Tipo "V" or a positive
                                    ' sum, so every scadenza is paid in full with the default or
                                    ' coupon method.
                                    If Not oClientPc Is Nothing Then
                                        If oClientPc.GetProprieta("STORNO_EMETTI_BUONO", "DISABILITATO") = "ABILITATO" Then
                                            oModPagProviderPerNotaDiCredito = GetModPagCouponPerNotaDiCredito()
                                        End If
                                    End If

                                    OK = Not (oModPagProviderPerNotaDiCredito Is Nothing)

                                    If OK Then
                                        For Each oScad As clsScadenza In oNewDoc.Scadenze
                                            Dim oPagCoupon As New clsPagamento(oScad.IdScad, oModPagProviderPerNotaDiCredito, "U", oNewDoc.DataIns, oScad.Importo, Connection, oScad.Importo, True)
                                            oScad.Pagamenti.Add(oPagCoupon)
                                        Next
                                    End If

                                End If

                            Else


                                ' No provider document was given: same full-amount payment per
                                ' scadenza as the branch above.
                                If Not oClientPc Is Nothing Then
                                    If oClientPc.GetProprieta("STORNO_EMETTI_BUONO", "DISABILITATO") = "ABILITATO" Then
                                        oModPagProviderPerNotaDiCredito = GetModPagCouponPerNotaDiCredito()
                                    End If
                                End If

                                OK = Not (oModPagProviderPerNotaDiCredito Is Nothing)

                                If OK Then
                                    For Each oScad As clsScadenza In oNewDoc.Scadenze
                                        Dim oPagCoupon As New clsPagamento(oScad.IdScad, oModPagProviderPerNotaDiCredito, "U", oNewDoc.DataIns, oScad.Importo, Connection, oScad.Importo, True)
                                        oScad.Pagamenti.Add(oPagCoupon)
                                    Next
                                End If

                            End If

                        End If

                        If OK Then

                            '+++ METTE LA NOTA SULL'ORIGINALE:
                            Dim lIdTrans As Long = 0
                            Dim lIdTipDocStornata As Long = 0

                            ' The tax-free check uses the form's nIdDocCorrente rather than IdDoc.
                            ' A void record with NUM_NCC makes the counter be saved manually with
                            ' that number and with the type of nIdDocCorrente.
                            If Not oTaxFreeProvider Is Nothing AndAlso CheckDocumentoEmessoConTaxFreeAnnullato(nIdDocCorrente) Then

                                ' The same :pIDDOC parameter filters both tables, so the query
                                ' returns rows only when nIdDocCorrente has a void record.
                                Dim oTaxfreeVoidDS As IRecordSet = Connection.ExecuteQuery("SELECT TAXFREE_VOID.NUM_NCC, DOCUMENTI.IDTIP_DOC FROM TAXFREE_VOID, V_DOCUMENTI DOCUMENTI WHERE DOCUMENTI.IDDOC = :pIDDOC AND TAXFREE_VOID.IDDOC = :pIDDOC", New clsParameters(":pIDDOC", nIdDocCorrente))

                                If Not oTaxfreeVoidDS.EOF Then
                                    If Not oTaxfreeVoidDS.Fields("NUM_NCC").IsNull Then
                                        lIdTrans = oTaxfreeVoidDS.Fields("NUM_NCC").Value
                                        lIdTipDocStornata = oTaxfreeVoidDS.Fields("IDTIP_DOC").Value

                                    End If
                                End If

                                oTaxfreeVoidDS.Close()

                            End If


                            ' Without a manual number, the counter is saved using the source
                            ' document type read from the header.
                            If lIdTrans > 0 Then
                                OK = oNewDoc.SaveContatoreDocumentoManuale(lIdTrans, True, lIdTipDocStornata)
                            Else
                                OK = oNewDoc.SaveContatoreDocumento(True, lIdTipoDoc)
                            End If

                        End If

                        If OK Then
                            ' Links the new document to its source. OK stays True only if at least
                            ' one DOCUMENTI row was updated.
                            Cmd = "update DOCUMENTI set IDDOC_PREC = " & IdDoc.ToString & " where IDDOC = " & oNewDoc.IdDoc.ToString
                            OK = Connection.ExecuteNonQuery(Cmd, False) > 0
                        End If


                        '*INSERISCO DOCUMENTO NELLE TABELLE PER TRANSAZIONI FISCALE
                        If OK Then

                            ' Fiscal transaction rows are written only when FLG_TRANS_FISCALI is
                            ' ABILITATO. Any exception inside is swallowed and leaves OK
                            ' unchanged, so these writes never make the storno fail.
                            If oClientPc.ProprietaGenerali.GetProprieta("FLG_TRANS_FISCALI", "DISABILITATO") = "ABILITATO" Then

                                Try

                                    Dim OKTABLE_NAME As Boolean

                                    ' USER_TABLES lists the tables of the current schema. Each
                                    ' target table is written only if this lookup finds it, so a
                                    ' schema without it is skipped quietly.
                                    Dim Rs_TAB As IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI'")

                                    OKTABLE_NAME = Not Rs_TAB.EOF

                                    Rs_TAB.Close()

                                    If OKTABLE_NAME Then
                                        ' The table function f_trans_fiscale produces the rows for
                                        ' the new document. They are inserted as they are.
                                        Dim Cmds As String = "insert into trans_fiscali select * from table(f_trans_fiscale(:pIDDOC))"

                                        Connection.ExecuteNonQuery(Cmds, New clsParameters(":pIDDOC", oNewDoc.IdDoc), False)
                                    End If

                                    Dim RsDB As IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI_IVA'")

                                    Dim OKTABLE_NAME_IVA As Boolean = Not RsDB.EOF

                                    RsDB.Close()

                                    If OKTABLE_NAME_IVA Then

                                        ' Old rows for this IDDOC are deleted before inserting, so
                                        ' repeating the step does not duplicate them.
                                        Connection.ExecuteNonQuery("DELETE FROM TRANS_FISCALI_IVA WHERE IDDOC = :pIDDOC", New clsParameters(":pIDDOC", oNewDoc.IdDoc), False)

                                        For Each DictEntry As DictionaryEntry In oNewDoc.GetTotaliIVA(Nothing)

                                            Dim oReepIva As clsRigaRiepilogoIvaDocumento

                                            oReepIva = CType(DictEntry.Value, clsRigaRiepilogoIvaDocumento)

                                            Dim oClsParams = New clsParameters()

                                            oClsParams.Add(":pIDDOC", oNewDoc.IdDoc)
                                            oClsParams.Add(":pPERC_IVA", oReepIva.Iva.Perc)
                                            oClsParams.Add(":pIMPONIBILE", oReepIva.TotaleImponibilePerAliquota)
                                            oClsParams.Add(":pIMPONIBILE_SCONTATO", oReepIva.TotaleImponibileScontatoPerAliquota)
                                            ' Each VAT value is derived as total minus taxable.
                                            ' For example, an amount of 122 on a taxable of 100
                                            ' gives 22. The discounted pair is derived the same
                                            ' way.
                                            oClsParams.Add(":pVAL_IVA", oReepIva.TotaleImportoPerAliquota - oReepIva.TotaleImponibilePerAliquota)
                                            oClsParams.Add(":pVAL_IVA_SCONTATA", oReepIva.TotaleImportoScontatoPerAliquota - oReepIva.TotaleImponibileScontatoPerAliquota)
                                            oClsParams.Add(":pIMPORTO", oReepIva.TotaleImportoPerAliquota)
                                            oClsParams.Add(":pIMPORTO_SCONTATO", oReepIva.TotaleImportoScontatoPerAliquota)

                                            Dim strCommand As New System.Text.StringBuilder
                                            strCommand.Append("INSERT INTO TRANS_FISCALI_IVA")
                                            strCommand.Append("(IDDOC, PERC_IVA, IMPONIBILE, IMPONIBILE_SCONTATO, VAL_IVA, VAL_IVA_SCONTATA, IMPORTO, IMPORTO_SCONTATO)")
                                            strCommand.Append(" VALUES")
                                            strCommand.Append("(:pIDDOC, :pPERC_IVA, :pIMPONIBILE, :pIMPONIBILE_SCONTATO, :pVAL_IVA, :pVAL_IVA_SCONTATA, :pIMPORTO, :pIMPORTO_SCONTATO)")

                                            Connection.ExecuteNonQuery(strCommand.ToString, oClsParams, False)

                                        Next

                                    End If

                                    Dim RsDB_PAG As IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI_PAG'")

                                    Dim OKTABLE_NAME_PAG As Boolean = Not RsDB_PAG.EOF

                                    RsDB_PAG.Close()

                                    If OKTABLE_NAME_PAG Then

                                        ' Deleted first for the same reason as the VAT rows. One
                                        ' row is then inserted per payment method total of the new
                                        ' document.
                                        Connection.ExecuteNonQuery("DELETE FROM TRANS_FISCALI_PAG WHERE IDDOC = :pIDDOC", New clsParameters(":pIDDOC", oNewDoc.IdDoc), False)

                                        For Each DictEntry As DictionaryEntry In oNewDoc.GetTotaliMODPAG

                                            Dim oclsParams = New clsParameters()

                                            oclsParams.Add(":pIDDOC", oNewDoc.IdDoc)
                                            ' Keys and values of GetTotaliMODPAG are converted to
                                            ' Long and Decimal to match the IDMOD_PAG and IMPORTO
                                            ' parameters.
                                            oclsParams.Add(":pIDMOD_PAG", CLng(DictEntry.Key))
                                            oclsParams.Add(":pIMPORTO", CDec(DictEntry.Value))

                                            Dim strCommand As New System.Text.StringBuilder
                                            strCommand.Append("INSERT INTO TRANS_FISCALI_PAG")
                                            strCommand.Append(" (IDDOC, IDMOD_PAG, IMPORTO)")
                                            strCommand.Append(" VALUES")
                                            strCommand.Append(" (:pIDDOC, :pIDMOD_PAG, :pIMPORTO)")

                                            Connection.ExecuteNonQuery(strCommand.ToString, oclsParams, False)

                                        Next

                                    End If

                                Catch ex As Exception

                                End Try


                            End If

                        End If


                        ' Transaction adjustments on the oConCinema connection run only with
                        ' lWriteDetailsOnCinema set and a session present. Here, unlike the fiscal
                        ' block, a failure sets OK False and the function returns Nothing.
                        If OK AndAlso lWriteDetailsOnCinema AndAlso Not oClientPc.Sessione Is Nothing Then

                            Try

                                Try

                                    Dim lIdTransazione As Long = 0
                                    Dim lIdOperazione As Long = 0

                                    ' The transaction id is found through the source IdDoc. A
                                    ' missing or non-positive id shows a message and ends the
                                    ' adjustment with OK False.
                                    Cmd = "select IDTRANSACTION from MM_SESSIONI_DOCUMENTI where IDDOC = " & IdDoc.ToString
                                    RS = Connection.ExecuteQuery(Cmd)
                                    OK = Not RS.EOF AndAlso Not RS.Fields("idtransaction").IsNull
                                    If OK Then
                                        lIdTransazione = RS.Fields("idtransaction").Value
                                        OK = lIdTransazione > 0
                                    End If
                                    RS.Close()

                                    If Not OK Then
                                        BoxMsgBox.Message("Impossibile determinare la transazione Cinema.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                    End If

                                    If OK Then
                                        ' The operation id is read through oConCinema, not
                                        ' Connection. All updates below are matched by this
                                        ' IDOPERAZ.
                                        Cmd = "select IDOPERAZ from EVO_TRANSACTION where IDTRANSACTION = " & lIdTransazione.ToString
                                        RS = oConCinema.ExecuteQuery(Cmd)
                                        OK = Not RS.EOF AndAlso Not RS.Fields("IDOPERAZ").IsNull
                                        If OK Then
                                            lIdOperazione = RS.Fields("idoperaz").Value
                                            OK = lIdOperazione > 0
                                        End If
                                        RS.Close()

                                        If Not OK Then
                                            BoxMsgBox.Message("Impossibile determinare la transazione Cinema.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        End If
                                    End If

                                    If OK Then

                                        ' A partial storno subtracts each row's amounts from the
                                        ' transaction tables. A whole-document storno instead
                                        ' zeroes them.
                                        If oListIdVendSelected.Count > 0 Then

                                            For Each oRiga As clsRigaDocumento In oNewDoc.Righe

                                                ' Rows without an article or a category are skipped,
                                                ' because the update is matched by the category's
                                                ' CodStatistico.
                                                If oRiga.Articolo IsNot Nothing AndAlso oRiga.Articolo.Categoria IsNot Nothing Then

                                                    Dim dblImporto As Decimal = oRiga.ImportoScontato
                                                    Dim dblImponibile As Decimal = oRiga.ImponibileScontato

                                                    ' A header percentage discount is taken off each row
                                                    ' as well. For example, ImportoScontato 20 with
                                                    ' PercSconto 10 gives 20 - Round(2.00, 2) = 18.
                                                    If oNewDoc.PercSconto <> 0 Then
                                                        dblImporto = dblImporto - Math.Round(oRiga.ImportoScontato / 100 * oNewDoc.PercSconto, 2)
                                                        dblImponibile = dblImponibile - Math.Round(oRiga.ImponibileScontato / 100 * oNewDoc.PercSconto, 2)
                                                    End If

                                                    Cmd = "update EVO_TRANSACTION set "
                                                    ' Replace swaps a comma decimal separator for a dot
                                                    ' so the number is valid SQL under any culture. For
                                                    ' example, "18,5" becomes "18.5".
                                                    Cmd = Cmd & " VALORE = VALORE - " & dblImporto.ToString.Replace(",", ".")
                                                    Cmd = Cmd & " where"
                                                    Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                                    oConCinema.ExecuteNonQuery(Cmd, False)

                                                    Cmd = "update EVO_TRANS_REPARTI set "
                                                    Cmd = Cmd & " VALORE = VALORE - " & dblImporto.ToString.Replace(",", ".") & ","
                                                    Cmd = Cmd & " IVA = IVA - " & oRiga.Iva.CalcIva(dblImponibile, -1).ToString.Replace(",", ".")
                                                    Cmd = Cmd & " where"
                                                    Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                                    Cmd = Cmd & " and"
                                                    ' Single quotes in CodStatistico are doubled so the
                                                    ' value stays a valid SQL string literal.
                                                    Cmd = Cmd & " REPARTO = '" & oRiga.Articolo.Categoria.CodStatistico.Replace("'", "''") & "'"
                                                    oConCinema.ExecuteNonQuery(Cmd, False)

                                                    Cmd = "update RPT_EVO_TRANS_REPARTI set "
                                                    Cmd = Cmd & " VALORE = VALORE - " & dblImporto.ToString.Replace(",", ".") & ","
                                                    Cmd = Cmd & " IVA = IVA - " & oRiga.Iva.CalcIva(dblImponibile, -1).ToString.Replace(",", ".")
                                                    Cmd = Cmd & " where"
                                                    Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                                    Cmd = Cmd & " and"
                                                    Cmd = Cmd & " REPARTO = '" & oRiga.Articolo.Categoria.CodStatistico.Replace("'", "''") & "'"
                                                    oConCinema.ExecuteNonQuery(Cmd, False)

                                                    ' Unlike the other two REPARTI tables, the archive
                                                    ' table subtracts the taxable amount from VALORE,
                                                    ' not the total.
                                                    Cmd = "update EVO_TRANS_REPARTI_ARCHIVE set "
                                                    Cmd = Cmd & " VALORE = VALORE - " & dblImponibile.ToString.Replace(",", ".") & ","
                                                    Cmd = Cmd & " IVA = IVA - " & oRiga.Iva.CalcIva(dblImponibile, -1).ToString.Replace(",", ".")
                                                    Cmd = Cmd & " where"
                                                    Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                                    Cmd = Cmd & " and"
                                                    Cmd = Cmd & " REPARTO = '" & oRiga.Articolo.Categoria.CodStatistico.Replace("'", "''") & "'"
                                                    oConCinema.ExecuteNonQuery(Cmd, False)

                                                End If

                                            Next

                                        Else

                                            ' Whole-document storno: VALORE, and IVA where the
                                            ' table has it, are set to 0 for the operation in all
                                            ' four tables.
                                            Cmd = "update EVO_TRANSACTION set "
                                            Cmd = Cmd & " VALORE = 0"
                                            Cmd = Cmd & " where"
                                            Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                            oConCinema.ExecuteNonQuery(Cmd, False)

                                            Cmd = "update EVO_TRANS_REPARTI set "
                                            Cmd = Cmd & " VALORE = 0,"
                                            Cmd = Cmd & " IVA = 0"
                                            Cmd = Cmd & " where"
                                            Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                            oConCinema.ExecuteNonQuery(Cmd, False)

                                            Cmd = "update RPT_EVO_TRANS_REPARTI set "
                                            Cmd = Cmd & " VALORE = 0,"
                                            Cmd = Cmd & " IVA = 0"
                                            Cmd = Cmd & " where"
                                            Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                            oConCinema.ExecuteNonQuery(Cmd, False)

                                            Cmd = "update EVO_TRANS_REPARTI_ARCHIVE set "
                                            Cmd = Cmd & " VALORE = 0,"
                                            Cmd = Cmd & " IVA = 0"
                                            Cmd = Cmd & " where"
                                            Cmd = Cmd & " IDOPERAZ = " & lIdOperazione.ToString
                                            oConCinema.ExecuteNonQuery(Cmd, False)

                                        End If

                                    End If

                                Catch ex As Exception
                                    ' Any error while reading or updating the transaction makes
                                    ' the whole function return Nothing after the message.
                                    OK = False
                                    BoxMsgBox.TopMostMessage("Errore imprevisto durante l'annullo della transazione Cinema.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                End Try

                            Catch ex As Exception
                                OK = False
                                BoxMsgBox.TopMostMessage("Errore imprevisto durante l'annullo della transazione Cinema.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            End Try

                        End If


                    End If
                End If

            End If

        Catch ex As Exception
            ' Any exception not caught earlier ends the function with Nothing, whatever was
            ' already saved.
            OK = False
        End Try

        ' A False OK from any step discards the document, so callers receive either a fully
        ' processed storno or Nothing.
        If Not OK Then
            oNewDoc = Nothing
        End If

        Return oNewDoc

    End Function


End Class
End Namespace
