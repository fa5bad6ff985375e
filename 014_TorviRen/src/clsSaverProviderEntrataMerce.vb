' Builds the Oracle SQL text that reads one warehouse document for output: its header with three
' parties, its sale lines interleaved with notes, an inventory sheet of articles, VAT totals and
' due dates with their payments. Each function only assembles a string; every query expects the
' bind parameter :pIDDOC, which whoever runs it must supply with the document id. The functions
' share no state and can be called in any order. The nested class implements
' frmDocMagazzino.ISaverProvider for goods-in documents, and its constructor here does no setup of
' its own.
Imports TorviRen.frmDocMagazzino
Imports System.Text

Partial Public Module MdlDocEntrataUscita

  ''' <summary>
  ''' Returns the header query, one row per document. The three ANAGRAFICA aliases are plain inner
  ''' joins, so a document lacking a sender, recipient or goods recipient yields no row at all,
  ''' while the reference table is outer-joined and may be missing.
  ''' </summary>
  Private Function GetQueryDocumenti()
    Dim sSQL As New StringBuilder

    sSQL.Append("SELECT")
    sSQL.Append(" DOCUMENTI.IDDOC AS IDDOC,")
    sSQL.Append(" DOCUMENTI.IDTIP_DOC,")
    sSQL.Append(" RIF_DOCUMENTI.RIFERIMENTO,")
    ' When the outer join finds no reference row, or its date is null, the insertion date stands
    ' in, so DATA_DOCUMENTO is not null whenever DATA_INS is set.
    sSQL.Append(" NVL(RIF_DOCUMENTI.DATA_DOCUMENTO, DOCUMENTI.DATA_INS) AS DATA_DOCUMENTO,")
    ' Label made of the type description, a space and the id: description D with IDDOC 42 gives "D
    ' 42".
    sSQL.Append(" TIPO_DOCUMENTO.DESCR||' '||TRIM(TO_CHAR(DOCUMENTI.IDDOC)) AS TIPO_DOCUMENTO,")
    sSQL.Append(" DOCUMENTI.DATA_INS,")
    sSQL.Append(" MITTENTI.DESCR AS MITTENTE,")
    sSQL.Append(" MITTENTI.PARTITA_IVA AS MIT_PARTITA_IVA,")
    sSQL.Append(" MITTENTI.COD_FISC AS MIT_COD_FISC,")
    sSQL.Append(" MITTENTI.INDIRIZZO AS MIT_INDIRIZZO,")
    sSQL.Append(" MITTENTI.CIVICO AS MIT_CIVICO,")
    sSQL.Append(" MITTENTI.LOCALITA AS MIT_LOCALITA,")
    sSQL.Append(" MITTENTI.CAP AS MIT_CAP,")
    sSQL.Append(" MITTENTI.PROV AS MIT_PROV,")
    sSQL.Append(" MITTENTI.IDNAZ AS MIT_IDNAZ,")
    sSQL.Append(" DESTINATARI.DESCR AS DESTINATARIO,")
    sSQL.Append(" DESTINATARI.PARTITA_IVA AS DES_PARTITA_IVA,")
    sSQL.Append(" DESTINATARI.COD_FISC AS DES_COD_FISC,")
    sSQL.Append(" DESTINATARI.INDIRIZZO AS DES_INDIRIZZO,")
    sSQL.Append(" DESTINATARI.CIVICO AS DES_CIVICO,")
    sSQL.Append(" DESTINATARI.LOCALITA AS DES_LOCALITA,")
    sSQL.Append(" DESTINATARI.CAP AS DES_CAP,")
    sSQL.Append(" DESTINATARI.PROV AS DES_PROV,")
    sSQL.Append(" DESTINATARI.IDNAZ AS DES_IDNAZ,")
    sSQL.Append(" DESTINATARI_MERCE.DESCR AS DESTINATARIO_MERCE,")
    sSQL.Append(" DESTINATARI_MERCE.PARTITA_IVA AS DESMERCE_PARTITA_IVA,")
    sSQL.Append(" DESTINATARI_MERCE.COD_FISC AS DESMERCE_COD_FISC,")
    sSQL.Append(" DESTINATARI_MERCE.INDIRIZZO AS DESMERCE_INDIRIZZO,")
    sSQL.Append(" DESTINATARI_MERCE.CIVICO AS DESMERCE_CIVICO,")
    sSQL.Append(" DESTINATARI_MERCE.LOCALITA AS DESMERCE_LOCALITA,")
    sSQL.Append(" DESTINATARI_MERCE.CAP AS DESMERCE_CAP,")
    sSQL.Append(" DESTINATARI_MERCE.PROV AS DESMERCE_PROV,")
    sSQL.Append(" DESTINATARI_MERCE.IDNAZ AS DESMERCE_IDNAZ,")
    sSQL.Append(" DOCUMENTI.IMPORTO,")
    sSQL.Append(" DOCUMENTI.PERC_SCONTO,")
    sSQL.Append(" DOCUMENTI.VAL_SCONTO,")
    sSQL.Append(" DOCUMENTI.IMPORTO_SCONTATO,")
    ' Turns the number into text with a comma decimal mark and dot grouping. 1234.5 becomes "
    ' 1,234.50", then "1#234.50" is wrong order, so trace it in the code's order: '.'->'#' gives
    ' "1,234#50", ','->'.' gives "1.234#50", '#'->',' gives "1.234,50", and TRIM removes the
    ' padding. The '#' placeholder keeps the two swaps from undoing each other.
    sSQL.Append(" TRIM(REPLACE(REPLACE(REPLACE(TO_CHAR(DOCUMENTI.IMPORTO_SCONTATO,'999,999,999.99'),'.','#'),',','.'),'#',',')) AS TOTALE_DOCUMENTO")
    sSQL.Append(" FROM")
    sSQL.Append(" V_DOCUMENTI DOCUMENTI,")
    sSQL.Append(" TIPO_DOCUMENTO,")
    sSQL.Append(" ANAGRAFICA MITTENTI,")
    sSQL.Append(" ANAGRAFICA DESTINATARI,")
    sSQL.Append(" ANAGRAFICA DESTINATARI_MERCE,")
    sSQL.Append(" V_RIF_DOCUMENTI RIF_DOCUMENTI")
    sSQL.Append(" WHERE")
    sSQL.Append(" DOCUMENTI.IDDOC = :pIDDOC")
    sSQL.Append(" AND")
    sSQL.Append(" DOCUMENTI.IDTIP_DOC = TIPO_DOCUMENTO.IDTIP_DOC")
    sSQL.Append(" AND")
    sSQL.Append(" DOCUMENTI.IDMITT = MITTENTI.IDANAGRAFICA")
    sSQL.Append(" AND")
    sSQL.Append(" DOCUMENTI.IDDEST = DESTINATARI.IDANAGRAFICA")
    sSQL.Append(" AND")
    sSQL.Append(" DOCUMENTI.IDDEST_MERCE = DESTINATARI_MERCE.IDANAGRAFICA")
    sSQL.Append(" AND")
    ' Oracle (+) makes this the outer-join side, so documents without a reference row still
    ' appear.
    sSQL.Append(" DOCUMENTI.IDDOC = RIF_DOCUMENTI.IDDOC(+)")

    Return sSQL.ToString
  End Function

  ''' <summary>
  ''' Returns the line query: a UNION ALL of article lines (TIPO_RIGA 0) and note lines (TIPO_RIGA
  ''' 1), both restricted to the document and to sale rows with IDSTATO 0. Article lines inner-join
  ''' unit, article and price list, so a sale without a matching price or unit drops out.
  ''' </summary>
  Private Function GetQueryVendite()
    Dim sSQL As New StringBuilder

    sSQL.Append(" SELECT")
    sSQL.Append(" IDDOC,")
    sSQL.Append(" IDVEND,")
    sSQL.Append(" IDGRUPPO,")
    sSQL.Append(" NUM_RIGA,")
    sSQL.Append(" SUB_RIGA,")
    sSQL.Append(" IDARTICOLO,")
    sSQL.Append(" VENDITA_ARTICOLO,")
    sSQL.Append(" VENDITA_SIGLA,")
    sSQL.Append(" VENDITA_QTA,")
    sSQL.Append(" VENDITA_PREZZO,")
    sSQL.Append(" VENDITA_IMPORTO,")
    sSQL.Append(" VENDITA_VAL_SCONTO,")
    sSQL.Append(" VENDITA_IMPORTO_SCONTATO")
    sSQL.Append(" FROM")
    sSQL.Append(" (")
    sSQL.Append(" SELECT")
    sSQL.Append(" VENDITE.IDDOC AS IDDOC,")
    sSQL.Append(" VENDITE.IDVEND,")
    sSQL.Append(" 0 AS TIPO_RIGA,")
    sSQL.Append(" VENDITE.IDGRUPPO,")
    sSQL.Append(" VENDITE.NUM_RIGA,")
    sSQL.Append(" VENDITE.SUB_RIGA,")
    sSQL.Append(" VENDITE.IDARTICOLO,")
    sSQL.Append(" ARTICOLI.DESCR AS VENDITA_ARTICOLO,")
    sSQL.Append(" SCALA_UDM.SIGLA AS VENDITA_SIGLA,")
    sSQL.Append(" VENDITE.QTA AS VENDITA_QTA,")
    sSQL.Append(" LISTINO.IMPORTO AS VENDITA_PREZZO,")
    sSQL.Append(" VENDITE.IMPORTO AS VENDITA_IMPORTO,")
    sSQL.Append(" VENDITE.VAL_SCONTO AS VENDITA_VAL_SCONTO,")
    sSQL.Append(" VENDITE.IMPORTO_SCONTATO AS VENDITA_IMPORTO_SCONTATO")
    sSQL.Append(" FROM")
    sSQL.Append(" V_VENDITE VENDITE, SCALA_UDM, ARTICOLI, LISTINO")
    sSQL.Append(" WHERE")
    sSQL.Append(" VENDITE.IDDOC = :pIDDOC")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDSTATO = 0")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDUDM = SCALA_UDM.IDUDM")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.SCALA_UDM = SCALA_UDM.SCALA_UDM")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")

    ' Note rows carry zero quantity, price and amounts, so any sum over these columns counts only
    ' article lines.
    sSQL.Append(" UNION ALL")

    sSQL.Append(" SELECT")
    sSQL.Append(" VENDITE.IDDOC AS IDDOC,")
    sSQL.Append(" VENDITE.IDVEND,")
    sSQL.Append(" 1 AS TIPO_RIGA,")
    sSQL.Append(" VENDITE.IDGRUPPO,")
    sSQL.Append(" VENDITE.NUM_RIGA,")
    sSQL.Append(" VENDITE.SUB_RIGA,")
    sSQL.Append(" VENDITE.IDARTICOLO,")
    ' A null note becomes a single space, so the description column is not null on note rows.
    sSQL.Append(" NVL(NOTE_VENDITE.NOTE,' ') AS VENDITA_ARTICOLO,")
    sSQL.Append(" '  ' AS VENDITA_SIGLA,")
    sSQL.Append(" 0 AS VENDITA_QTA,")
    sSQL.Append(" 0 AS VENDITA_PREZZO,")
    sSQL.Append(" 0 AS VENDITA_IMPORTO,")
    sSQL.Append(" 0 AS VENDITA_VAL_SCONTO,")
    sSQL.Append(" 0 AS VENDITA_IMPORTO_SCONTATO")
    sSQL.Append(" FROM")
    sSQL.Append(" V_VENDITE VENDITE, NOTE_VENDITE")
    sSQL.Append(" WHERE")
    sSQL.Append(" VENDITE.IDDOC = :pIDDOC")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDSTATO = 0")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDVEND = NOTE_VENDITE.IDVEND")

    sSQL.Append(" )")
    ' TIPO_RIGA is the last key, so for the same IDVEND the article row (0) sorts just before its
    ' note (1); e.g. IDVEND 7 gives its article line, then its note, then the next sale.
    sSQL.Append(" ORDER BY")
    sSQL.Append(" IDDOC,")
    sSQL.Append(" IDGRUPPO,")
    sSQL.Append(" NUM_RIGA,")
    sSQL.Append(" SUB_RIGA,")
    sSQL.Append(" IDVEND,")
    sSQL.Append(" TIPO_RIGA")

    Return sSQL.ToString
  End Function

  ''' <summary>
  ''' Returns the inventory sheet: every active article linked to a TIPO_CAUSALE with CARICO 'A',
  ''' plus one heading row per category, left-joined to this document's movements and to summed
  ''' stock, so articles with no movement still appear with fallback quantities.
  ''' </summary>
  Private Function GetQueryVenditeInventario(ByVal InventarioProvvisorio As Boolean)
    Dim sSQL As New StringBuilder

    sSQL.Append(" SELECT")
    sSQL.Append(" ARTICOLI_INVENTARIO.IDARTICOLO AS VENDITA_IDARTICOLO,")
    sSQL.Append(" ARTICOLI_INVENTARIO.ARTICOLO AS VENDITA_ARTICOLO,")
    sSQL.Append(" ARTICOLI_INVENTARIO.SIGLA AS VENDITA_SIGLA,")
    sSQL.Append(" :pIDDOC AS IDDOC,")
    sSQL.Append(" NVL(VENDITE_INVENTARIO.IDVEND,0) AS IDVEND,")
    ' Expected quantity takes the movement's prior total, else the summed stock with IDSTATO 1,
    ' else 0; the counted quantity below uses the same fallback chain.
    sSQL.Append(" NVL(NVL(VENDITE_INVENTARIO.QTA_ATTESA, GIACENZE.QTA),0) AS VENDITA_QTA_ATTESA,")
    sSQL.Append(" NVL(VENDITE_INVENTARIO.QTA_MOVIMENTATA, 0) AS VENDITA_QTA_MOVIMENTATA,")
    sSQL.Append(" NVL(NVL(VENDITE_INVENTARIO.QTA_CONTATA, GIACENZE.QTA),0) AS VENDITA_QTA_CONTATA,")
    sSQL.Append(" NVL(VENDITE_INVENTARIO.VENDITA_PREZZO, 0) AS VENDITA_PREZZO,")
    sSQL.Append(" NVL(VENDITE_INVENTARIO.VENDITA_IMPORTO, 0) AS VENDITA_IMPORTO")
    sSQL.Append(" FROM")
    sSQL.Append(" (")
    sSQL.Append(" SELECT")
    sSQL.Append(" IDARTICOLO,")
    sSQL.Append(" ARTICOLO,")
    sSQL.Append(" SIGLA")
    sSQL.Append(" FROM")
    sSQL.Append(" (")
    sSQL.Append(" SELECT")
    ' TIPO 1 marks article rows; the GROUP BY collapses an article linked to several matching
    ' causal types into one row.
    sSQL.Append(" 1 AS TIPO,")
    sSQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,")
    sSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
    sSQL.Append(" ARTICOLI.IDARTICOLO,")
    sSQL.Append(" ARTICOLI.DESCR AS ARTICOLO,")
    sSQL.Append(" SCALA_UDM.SIGLA")
    sSQL.Append(" FROM")
    sSQL.Append(" ARTICOLI")
    sSQL.Append(" INNER JOIN CATEGORIA_ARTICOLI ON ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
    sSQL.Append(" INNER JOIN SCALA_UDM ON ARTICOLI.IDUDM = SCALA_UDM.IDUDM AND ARTICOLI.SCALA_UDM = SCALA_UDM.SCALA_UDM  ")
    sSQL.Append(" INNER JOIN ARTICOLI_TIPO_CAUSALE ON ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO")
    sSQL.Append(" INNER JOIN TIPO_CAUSALE ON ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE")
    sSQL.Append(" WHERE")
    sSQL.Append(" TIPO_CAUSALE.CARICO = 'A'")
    sSQL.Append(" AND")
    sSQL.Append(" ARTICOLI.IDSTATO = 0")
    sSQL.Append(" GROUP BY")
    sSQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,")
    sSQL.Append(" CATEGORIA_ARTICOLI.DESCR,")
    sSQL.Append(" ARTICOLI.IDARTICOLO,")
    sSQL.Append(" ARTICOLI.DESCR,")
    sSQL.Append(" SCALA_UDM.SIGLA,")
    sSQL.Append(" ARTICOLI.IDUDM,")
    sSQL.Append(" ARTICOLI.SCALA_UDM")

    sSQL.Append(" UNION ALL")

    sSQL.Append(" SELECT")
    ' TIPO 0 marks a category heading row: IDARTICOLO 0, the category name as ARTICOLO and an
    ' empty unit, grouped so each category yields one heading.
    sSQL.Append(" 0 AS TIPO,")
    sSQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,")
    sSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
    sSQL.Append(" 0 AS IDARTICOLO,")
    sSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS ARTICOLO,")
    sSQL.Append(" '' AS SIGLA")
    sSQL.Append(" FROM")
    sSQL.Append(" ARTICOLI")
    sSQL.Append(" INNER JOIN CATEGORIA_ARTICOLI ON ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
    sSQL.Append(" INNER JOIN SCALA_UDM ON ARTICOLI.IDUDM = SCALA_UDM.IDUDM AND ARTICOLI.SCALA_UDM = SCALA_UDM.SCALA_UDM  ")
    sSQL.Append(" INNER JOIN ARTICOLI_TIPO_CAUSALE ON ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO")
    sSQL.Append(" INNER JOIN TIPO_CAUSALE ON ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE")
    sSQL.Append(" WHERE")
    sSQL.Append(" TIPO_CAUSALE.CARICO = 'A'")
    sSQL.Append(" AND")
    sSQL.Append(" ARTICOLI.IDSTATO = 0")
    sSQL.Append(" GROUP BY")
    sSQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,")
    sSQL.Append(" CATEGORIA_ARTICOLI.DESCR")
    sSQL.Append(" )")
    sSQL.Append(" ORDER BY")
    ' Within each category, TIPO 0 sorts first, so the heading precedes its articles, which then
    ' follow by name.
    sSQL.Append(" CATEGORIA,TIPO,ARTICOLO")
    sSQL.Append(" ) ARTICOLI_INVENTARIO")
    sSQL.Append(" LEFT JOIN ")
    sSQL.Append(" (SELECT")
    sSQL.Append(" VENDITE.IDDOC,")
    sSQL.Append(" VENDITE.IDARTICOLO,")
    sSQL.Append(" VENDITE.IDVEND,")
    sSQL.Append(" LISTINO.IMPORTO AS VENDITA_PREZZO,")
    ' DECODE gives -1 for type 'U' and 1 for any other type, so outgoing movements count negative
    ' in amount and quantity.
    sSQL.Append(" (DECODE(MOVIMENTI.TIPO, 'U', -1, 1)) * VENDITE.IMPORTO_SCONTATO AS VENDITA_IMPORTO,")
    sSQL.Append(" MOVIMENTI.QTA_PREC_TOT AS QTA_ATTESA,")
    sSQL.Append(" MOVIMENTI.TIPO,")
    sSQL.Append(" (MOVIMENTI.QTA * DECODE(MOVIMENTI.TIPO, 'U', -1, 1)) AS QTA_MOVIMENTATA,")
    ' Counted quantity is the prior total plus the signed movement: prior 10 with a 'U' movement
    ' of 3 gives QTA_MOVIMENTATA -3 and QTA_CONTATA 7; any other type with 3 gives +3 and 13.
    sSQL.Append(" MOVIMENTI.QTA_PREC_TOT + (MOVIMENTI.QTA * DECODE(MOVIMENTI.TIPO, 'U', -1, 1)) AS QTA_CONTATA")
    sSQL.Append(" FROM")
    sSQL.Append(" V_DOCUMENTI DOCUMENTI")
    sSQL.Append(" INNER JOIN V_VENDITE VENDITE ON DOCUMENTI.IDDOC = VENDITE.IDDOC")

    ' The flag picks the movement source: MOVIMENTI_PROV when true, V_MOVIMENTI otherwise; the
    ' rest of the query is identical.
    If InventarioProvvisorio = True Then
      sSQL.Append(" INNER JOIN MOVIMENTI_PROV MOVIMENTI ON VENDITE.IDVEND = MOVIMENTI.IDVEND")
    Else
      sSQL.Append(" INNER JOIN V_MOVIMENTI MOVIMENTI ON VENDITE.IDVEND = MOVIMENTI.IDVEND")
    End If

    sSQL.Append(" INNER JOIN LISTINO ON VENDITE.IDPREZZO = LISTINO.IDPREZZO ")
    sSQL.Append(" WHERE")
    sSQL.Append(" DOCUMENTI.IDDOC = :pIDDOC")
    sSQL.Append(" AND")
    sSQL.Append(" DOCUMENTI.IDSTATO = 0")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDSTATO = 0")
    sSQL.Append(" ) VENDITE_INVENTARIO ON VENDITE_INVENTARIO.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO")
    ' Stock is pre-aggregated per article so the join adds at most one row per article and cannot
    ' multiply the sheet rows.
    sSQL.Append(" LEFT JOIN (SELECT IDARTICOLO, SUM(QTA) AS QTA FROM GIACENZE WHERE IDSTATO = 1 GROUP BY IDARTICOLO) GIACENZE ON ARTICOLI_INVENTARIO.IDARTICOLO = GIACENZE.IDARTICOLO")

    Return sSQL.ToString
  End Function

  ''' <summary>
  ''' Returns VAT totals grouped by rate. Each line's discounted amount is first reduced by the
  ''' document percentage discount, rounded to the rate's ARROTONDAMENTO digits; LORDO sums these
  ''' reduced amounts and NETTO sums F_CALC_IMPONIBILE applied to each with the rate and rounding.
  ''' </summary>
  Private Function GetQueryTotaliIVA()
    Dim sSQL As New StringBuilder

    sSQL.Append(" SELECT")
    sSQL.Append(" DOCUMENTI.IDDOC AS IDDOC,")
    sSQL.Append(" DOCUMENTI.PERC_SCONTO,")
    sSQL.Append(" IVA.DESCR AS ALIQUOTA,")
    sSQL.Append(" IVA.PERC AS PERC_IVA,")
    ' Worked case: line amount 100, PERC_SCONTO 10, rounding 2 gives 100 - 10.00 = 90 passed on;
    ' with PERC_SCONTO 0 the DECODE subtracts 0 without dividing.
    sSQL.Append(" SUM(F_CALC_IMPONIBILE(VENDITE.IMPORTO_SCONTATO - DECODE(DOCUMENTI.PERC_SCONTO,0,0,ROUND(VENDITE.IMPORTO_SCONTATO/100*DOCUMENTI.PERC_SCONTO,IVA.ARROTONDAMENTO)),IVA.PERC, IVA.ARROTONDAMENTO)) AS NETTO,")
    sSQL.Append(" SUM(VENDITE.IMPORTO_SCONTATO - DECODE(DOCUMENTI.PERC_SCONTO,0,0,ROUND(VENDITE.IMPORTO_SCONTATO/100*DOCUMENTI.PERC_SCONTO,IVA.ARROTONDAMENTO))) AS LORDO")
    sSQL.Append(" FROM")
    sSQL.Append(" V_DOCUMENTI DOCUMENTI, V_VENDITE VENDITE, LISTINO, IVA")
    sSQL.Append(" WHERE")
    sSQL.Append(" DOCUMENTI.IDDOC = :pIDDOC")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDDOC = DOCUMENTI.IDDOC")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDSTATO = 0")
    sSQL.Append(" AND")
    sSQL.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")
    sSQL.Append(" AND")
    sSQL.Append(" LISTINO.IDIVA = IVA.IDIVA")
    sSQL.Append(" GROUP BY")
    sSQL.Append(" DOCUMENTI.IDDOC,")
    sSQL.Append(" DOCUMENTI.PERC_SCONTO,")
    sSQL.Append(" IVA.DESCR,")
    sSQL.Append(" IVA.PERC")
    sSQL.Append(" ORDER BY")
    sSQL.Append(" DOCUMENTI.IDDOC,")
    sSQL.Append(" DOCUMENTI.PERC_SCONTO,")
    sSQL.Append(" IVA.DESCR,")
    sSQL.Append(" IVA.PERC")

    Return sSQL.ToString
  End Function

  ''' <summary>
  ''' Returns due dates with their payments, one row per payment; the inner joins to payments and
  ''' payment methods leave out due dates that have no payment yet.
  ''' </summary>
  Private Function GetQueryScadenze()
    Dim sSQL As New StringBuilder

    sSQL.Append("SELECT")
    sSQL.Append(" SCADENZE.SCADENZE_IDDOC AS IDDOC,")
    sSQL.Append(" SCADENZE.SCADENZE_TOTALE,")
    sSQL.Append(" SCADENZE.IDSCAD,")
    sSQL.Append(" SCADENZE.NUMERO_SCADENZA,")
    ' Type, date and amount of the due date are kept only on its first payment row and nulled on
    ' later ones, so each due date shows once in a grouped listing.
    sSQL.Append(" DECODE(SCADENZE.NUMERO_PAGAMENTO, 1, SCADENZE.SCADENZE_TIPO_SCADENZA, NULL) AS SCADENZE_TIPO_SCADENZA,")
    sSQL.Append(" DECODE(SCADENZE.NUMERO_PAGAMENTO, 1, SCADENZE.SCADENZE_DATA_SCADENZA, NULL) AS SCADENZE_DATA_SCADENZA,")
    sSQL.Append(" DECODE(SCADENZE.NUMERO_PAGAMENTO, 1, SCADENZE.SCADENZE_IMPORTO, NULL) AS SCADENZE_IMPORTO,")
    sSQL.Append(" SCADENZE.IDPAG,")
    sSQL.Append(" SCADENZE.NUMERO_PAGAMENTO,")
    sSQL.Append(" SCADENZE.PAGAMENTI_TIPO_PAGAMENTO,")
    sSQL.Append(" SCADENZE.PAGAMENTI_DATA_PAGAMENTO,")
    sSQL.Append(" SCADENZE.MOD_PAG_DESCR,")
    sSQL.Append(" SCADENZE.PAGAMENTI_IMPORTO,")
    ' Remaining balance after this payment: due 300 with payments 100 then 150 gives 200 on the
    ' first row and 300 - 100 - 150 = 50 on the second.
    sSQL.Append(" SCADENZE.SCADENZE_IMPORTO - SCADENZE.TOTALE_PAGATO_PREC - SCADENZE.PAGAMENTI_IMPORTO AS SCADENZE_SALDO ")
    sSQL.Append(" FROM")
    sSQL.Append(" (")
    sSQL.Append(" SELECT")
    sSQL.Append(" DOCUMENTI.IDDOC AS SCADENZE_IDDOC,")
    sSQL.Append(" DOCUMENTI.IMPORTO_SCONTATO AS SCADENZE_TOTALE,")
    sSQL.Append(" SCADENZE.IDSCAD,")
    ' Position of the due date among the document's due dates by date, starting at 1; two due
    ' dates on the same date count none of each other and so share a number.
    sSQL.Append(" NVL((SELECT COUNT(*) FROM V_SCADENZE WHERE IDDOC = SCADENZE.IDDOC AND DATA_SCADENZA < SCADENZE.DATA_SCADENZA),0) + 1 AS NUMERO_SCADENZA,")
    ' 'S' is shown as Saldo and any other value as Acconto.
    sSQL.Append(" DECODE(SCADENZE.TIPO_SCADENZA,'S','Saldo','Acconto') as SCADENZE_TIPO_SCADENZA,")
    sSQL.Append(" SCADENZE.DATA_SCADENZA AS SCADENZE_DATA_SCADENZA,")
    sSQL.Append(" SCADENZE.IMPORTO AS SCADENZE_IMPORTO,")
    sSQL.Append(" PAGAMENTI.IDPAG,")
    ' Payment position within its due date, counted like NUMERO_SCADENZA; payments on the same
    ' date get the same number, so more than one can be 1 and keep the due-date columns.
    sSQL.Append(" NVL((SELECT COUNT(*) FROM V_PAGAMENTI WHERE IDSCAD = PAGAMENTI.IDSCAD AND DATA_PAGAMENTO < PAGAMENTI.DATA_PAGAMENTO),0) + 1 AS NUMERO_PAGAMENTO,")
    ' Sum of payments strictly earlier than this one for the same due date, 0 when none, feeding
    ' the balance above.
    sSQL.Append(" NVL((SELECT SUM(IMPORTO) FROM V_PAGAMENTI WHERE IDSCAD = PAGAMENTI.IDSCAD AND DATA_PAGAMENTO < PAGAMENTI.DATA_PAGAMENTO),0) AS TOTALE_PAGATO_PREC,")
    ' 'E' is shown as Incasso and any other value as Uscita.
    sSQL.Append(" DECODE(PAGAMENTI.TIPO_PAGAMENTO,'E','Incasso','Uscita') as PAGAMENTI_TIPO_PAGAMENTO,")
    sSQL.Append(" PAGAMENTI.DATA_PAGAMENTO AS PAGAMENTI_DATA_PAGAMENTO,")
    sSQL.Append(" MOD_PAG.DESCR AS MOD_PAG_DESCR,")
    sSQL.Append(" PAGAMENTI.IMPORTO AS PAGAMENTI_IMPORTO")
    sSQL.Append(" FROM")
    sSQL.Append(" V_DOCUMENTI DOCUMENTI, V_SCADENZE SCADENZE, V_PAGAMENTI PAGAMENTI, MOD_PAG")
    sSQL.Append(" WHERE")
    sSQL.Append(" DOCUMENTI.IDDOC = :pIDDOC")
    sSQL.Append(" AND ")
    sSQL.Append(" SCADENZE.IDDOC = DOCUMENTI.IDDOC")
    sSQL.Append(" AND")
    sSQL.Append(" PAGAMENTI.IDSCAD = SCADENZE.IDSCAD")
    sSQL.Append(" AND")
    sSQL.Append(" PAGAMENTI.IDMOD_PAG = MOD_PAG.IDMOD_PAG")
    sSQL.Append(" ORDER BY")
    sSQL.Append(" DOCUMENTI.IDDOC,")
    sSQL.Append(" SCADENZE.DATA_SCADENZA,")
    sSQL.Append(" SCADENZE.IDSCAD,")
    sSQL.Append(" PAGAMENTI.DATA_PAGAMENTO,")
    sSQL.Append(" PAGAMENTI.IDPAG")
    sSQL.Append(" ) SCADENZE")

    Return sSQL.ToString
  End Function

  ''' <summary>
  ''' Strumento per il salvataggio di documenti con relativi articoli
  ''' ed operazioni di movimentazione di magazzino.
  ''' Classe che specializza i comportamenti per l'entrata merce
  ''' </summary>
  Partial Public Class clsSaverProviderEntrataMerce
    Implements frmDocMagazzino.ISaverProvider

    ''' <summary>
    ''' Only runs the base constructor; no fields are set here.
    ''' </summary>
    Public Sub New()
      MyBase.New()

    End Sub

  End Class

End Module
