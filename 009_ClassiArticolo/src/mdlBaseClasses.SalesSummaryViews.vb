' Creates the Oracle objects that sales reporting reads from. CreateViewV_TRANS_FISCALI checks the
' schema catalogue and creates the TRANS_FISCALI table and two object types only when they are
' missing. It then recreates f_trans_fiscale on every call; for one document, that function
' returns a collection with one row per sale line and payment mode, and each row carries the share
' of the line's amounts that has been paid. CreateViewV_RIGHE_DOCUMENTI reads the current column
' list of VENDITE and recreates V_RIGHE_DOCUMENTI as a union of VENDITE and STORICO_VENDITE,
' joined to article, unit and price data. Both subs swallow every exception, so a failed statement
' leaves the database as it was and nothing is reported to the caller.
Imports Priradex.Data
Imports Priradex.Data.oracle
Imports System.Data.OleDb
Imports System.Text
Imports ClassiInterfaccia.Library_Interfaccia
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Partial Public Module mdlBaseClasses

#Region "SALES_SUMMARY_DETAILED"

    ''' <summary>
    ''' The row type must exist before the collection type, and both must exist before the function,
    ''' because each statement here depends on the one before it. A catalogue check only looks for
    ''' the name: an existing table or type whose columns differ from the list below is left
    ''' unchanged.
    ''' </summary>
    Sub CreateViewV_TRANS_FISCALI(ByVal oConnection As IConnection)
        Try
            Dim sSQL As String

            ' user_tables lists only tables owned by the connected schema, and it stores names in
            ' upper case, so the literal must stay upper case to match.
            sSQL = "select "
            sSQL &= " table_name "
            sSQL &= " from "
            sSQL &= " user_tables "
            sSQL &= " where "
            sSQL &= " table_name = 'TRANS_FISCALI'"
            Dim oldrTrans_Fiscali As IRecordSet = oConnection.ExecuteQuery(sSQL)
            ' EOF on the first read means no row matched, so the table is absent and gets created.
            If oldrTrans_Fiscali.EOF Then
                sSQL = "CREATE TABLE TRANS_FISCALI"
                sSQL &= " ("
                sSQL &= " IDDOC				NUMBER,"
                sSQL &= " IDTIP_DOC			NUMBER,"
                sSQL &= " DATA_INS			DATE,"
                sSQL &= " ANNO				NUMBER,"
                sSQL &= " CONTATORE			NUMBER,"
                sSQL &= " IDANAGRAFICA			NUMBER,"
                sSQL &= " IDMOD_PAG			NUMBER,"
                sSQL &= " PERC_PAG			NUMBER,"
                sSQL &= " IDVEND				NUMBER,"
                sSQL &= " IDARTICOLO			NUMBER,"
                sSQL &= " QTA				NUMBER,"
                sSQL &= " PERC_IVA			NUMBER,"
                sSQL &= " REPARTO				VARCHAR2(2),"
                sSQL &= " LISTINO_LORDO			NUMBER,"
                sSQL &= " LISTINO_NETTO			NUMBER,"
                sSQL &= " LISTINO_IVA			NUMBER,"
                sSQL &= " IMPORTO				NUMBER,"
                sSQL &= " IMPORTO_SCONTATO		NUMBER,"
                sSQL &= " IMPONIBILE			NUMBER,"
                sSQL &= " IMPONIBILE_SCONTATO		NUMBER,"
                sSQL &= " VAL_IVA				NUMBER,"
                sSQL &= " VAL_IVA_SCONTATA		NUMBER,"
                sSQL &= " IMPORTO_DOCUMENTO		NUMBER,"
                sSQL &= " IMPORTO_DOCUMENTO_SCONTATO	NUMBER,"
                sSQL &= " IMPORTO_PAGAMENTO		NUMBER,"
                sSQL &= " IMPORTO_PAG			NUMBER,"
                sSQL &= " IMPORTO_SCONTATO_PAG		NUMBER,"
                sSQL &= " IMPONIBILE_PAG			NUMBER,"
                sSQL &= " IMPONIBILE_SCONTATO_PAG		NUMBER,"
                sSQL &= " VAL_IVA_PAG			NUMBER,"
                sSQL &= " VAL_IVA_SCONTATA_PAG		NUMBER,"
                sSQL &= " IDTIP_DOC_PREC		NUMBER,"
                sSQL &= " IDDOC_PREC		    NUMBER"
                sSQL &= " )"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            ' Each catalogue recordset is closed before the next query reuses sSQL.
            oldrTrans_Fiscali.Close()

            sSQL = "select "
            sSQL &= " type_name "
            sSQL &= " from "
            sSQL &= " user_types "
            sSQL &= " where "
            sSQL &= " type_name = 'OBJ_ROW_TRANS_FISCALI'"
            Dim oldrRow_Trans_Fiscali As IRecordSet = oConnection.ExecuteQuery(sSQL)
            ' Same existence check against user_types for the row object type.
            If oldrRow_Trans_Fiscali.EOF Then
                ' The attribute order here must match the positional constructor call in
                ' f_trans_fiscale. If an attribute is added, an argument has to be added at the
                ' same position there, and the table above should be kept in step.
                sSQL = "CREATE TYPE OBJ_ROW_TRANS_FISCALI AS OBJECT"
                sSQL &= " ("
                sSQL &= " IDDOC				NUMBER,"
                sSQL &= " IDTIP_DOC			NUMBER,"
                sSQL &= " DATA_INS			DATE,"
                sSQL &= " ANNO				NUMBER,"
                sSQL &= " CONTATORE			NUMBER,"
                sSQL &= " IDANAGRAFICA			NUMBER,"
                sSQL &= " IDMOD_PAG			NUMBER,"
                sSQL &= " PERC_PAG			NUMBER,"
                sSQL &= " IDVEND				NUMBER,"
                sSQL &= " IDARTICOLO			NUMBER,"
                sSQL &= " QTA				NUMBER,"
                sSQL &= " PERC_IVA			NUMBER,"
                sSQL &= " REPARTO				VARCHAR2(2),"
                sSQL &= " LISTINO_LORDO			NUMBER,"
                sSQL &= " LISTINO_NETTO			NUMBER,"
                sSQL &= " LISTINO_IVA			NUMBER,"
                sSQL &= " IMPORTO				NUMBER,"
                sSQL &= " IMPORTO_SCONTATO		NUMBER,"
                sSQL &= " IMPONIBILE			NUMBER,"
                sSQL &= " IMPONIBILE_SCONTATO		NUMBER,"
                sSQL &= " VAL_IVA				NUMBER,"
                sSQL &= " VAL_IVA_SCONTATA		NUMBER,"
                sSQL &= " IMPORTO_DOCUMENTO		NUMBER,"
                sSQL &= " IMPORTO_DOCUMENTO_SCONTATO	NUMBER,"
                sSQL &= " IMPORTO_PAGAMENTO		NUMBER,"
                sSQL &= " IMPORTO_PAG			NUMBER,"
                sSQL &= " IMPORTO_SCONTATO_PAG		NUMBER,"
                sSQL &= " IMPONIBILE_PAG			NUMBER,"
                sSQL &= " IMPONIBILE_SCONTATO_PAG		NUMBER,"
                sSQL &= " VAL_IVA_PAG			NUMBER,"
                sSQL &= " VAL_IVA_SCONTATA_PAG		NUMBER,"
                sSQL &= " IDTIP_DOC_PREC		NUMBER,"
                sSQL &= " IDDOC_PREC		    NUMBER"
                sSQL &= " )"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oldrRow_Trans_Fiscali.Close()

            sSQL = "select "
            sSQL &= " type_name "
            sSQL &= " from "
            sSQL &= " user_types "
            sSQL &= " where "
            sSQL &= " type_name = 'OBJ_TAB_TRANS_FISCALI'"
            Dim oldrTab_Trans_Fiscali As IRecordSet = oConnection.ExecuteQuery(sSQL)
            ' The collection type is checked and created only after the row type, since it is
            ' declared as a table of that type.
            If oldrTab_Trans_Fiscali.EOF Then
                sSQL = "CREATE TYPE OBJ_TAB_TRANS_FISCALI AS TABLE OF OBJ_ROW_TRANS_FISCALI"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oldrTab_Trans_Fiscali.Close()

            ' CREATE OR REPLACE runs unconditionally, so the function body is refreshed on every
            ' call even when the table and types already exist.
            sSQL = "CREATE OR REPLACE FUNCTION f_trans_fiscale (niddoc IN NUMBER)"
            sSQL &= vbCrLf & "    RETURN obj_tab_trans_fiscali"
            sSQL &= vbCrLf & " IS"
            sSQL &= vbCrLf & "    v_tab           obj_tab_trans_fiscali;"
            sSQL &= vbCrLf & "    orow            obj_row_trans_fiscali;"
            sSQL &= vbCrLf & "    nidtipdocprec   NUMBER;"
            sSQL &= vbCrLf & "    niddocprec      NUMBER;"
            sSQL &= vbCrLf & " BEGIN"
            ' The collection is initialised empty; calling EXTEND on an uninitialised (null)
            ' nested table would raise an error.
            sSQL &= vbCrLf & "    v_tab := obj_tab_trans_fiscali ();"
            sSQL &= vbCrLf & "    FOR currows IN"
            sSQL &= vbCrLf & "       (SELECT doc.iddoc, doc.idtip_doc, doc.iddoc_prec, doc.data_ins,"
            sSQL &= vbCrLf & "               doc.anno, doc.contatore, doc.idmod_pag, doc.idanagrafica,"
            sSQL &= vbCrLf & "               doc.perc_pag, ven.idvend, ven.idarticolo, ven.qta,"
            sSQL &= vbCrLf & "               ven.perc_iva, ven.reparto, ven.listino_lordo,"
            sSQL &= vbCrLf & "               ven.listino_netto, ven.listino_iva, ven.importo,"
            sSQL &= vbCrLf & "               ven.importo_scontato, ven.imponibile,"
            sSQL &= vbCrLf & "               ven.imponibile_scontato, ven.val_iva, ven.val_iva_scontata,"
            sSQL &= vbCrLf & "               doc.importo_documento, doc.importo_documento_scontato,"
            sSQL &= vbCrLf & "               doc.importo_pagamento,"
            ' Scales the line amount by the document's paid percentage and rounds to 2 decimals;
            ' DECODE passes the value unscaled when perc_pag is exactly 100. Example: importo 50
            ' with perc_pag 40 gives ROUND(50*40/100,2) = 20.00.
            sSQL &= vbCrLf & "               ROUND(DECODE(doc.perc_pag, 100, ven.importo,ven.importo * doc.perc_pag / 100),2) AS importo_pag,"
            sSQL &= vbCrLf & "               ROUND(DECODE(doc.perc_pag, 100, ven.importo_scontato, ven.importo_scontato * doc.perc_pag / 100), 2) AS importo_scontato_pag,"
            sSQL &= vbCrLf & "               ROUND(DECODE(doc.perc_pag, 100, ven.imponibile, ven.imponibile * doc.perc_pag / 100), 2) AS imponibile_pag,"
            sSQL &= vbCrLf & "               ROUND(DECODE(doc.perc_pag, 100, ven.imponibile_scontato, ven.imponibile_scontato * doc.perc_pag / 100), 2) AS imponibile_scontato_pag,"
            ' The paid VAT is the difference of the two rounded paid values rather than a
            ' separately rounded product, so importo_pag always equals imponibile_pag plus
            ' val_iva_pag exactly. Example: 20.00 - 16.39 = 3.61.
            sSQL &= vbCrLf & "               ROUND(DECODE(doc.perc_pag, 100, ven.importo,ven.importo * doc.perc_pag / 100),2) - ROUND(DECODE(doc.perc_pag, 100, ven.imponibile, ven.imponibile * doc.perc_pag / 100), 2) AS val_iva_pag,"
            ' Same difference rule for the discounted figures.
            sSQL &= vbCrLf & "               ROUND(DECODE(doc.perc_pag, 100, ven.importo_scontato, ven.importo_scontato * doc.perc_pag / 100), 2)-"
            sSQL &= vbCrLf & "               ROUND(DECODE(doc.perc_pag, 100, ven.imponibile_scontato, ven.imponibile_scontato * doc.perc_pag / 100), 2) AS val_iva_scontata_pag"
            sSQL &= vbCrLf & "        FROM (SELECT doc.iddoc, doc.idtip_doc, doc.iddoc_prec,"
            sSQL &= vbCrLf & "                     doc.data_ins, doc.anno, doc.contatore,"
            sSQL &= vbCrLf & "                     doc.idanagrafica, pag.idmod_pag,"
            sSQL &= vbCrLf & "                     doc.importo AS importo_documento,"
            sSQL &= vbCrLf & "                     doc.importo_scontato AS importo_documento_scontato,"
            sSQL &= vbCrLf & "                     NVL (pag.importo_pagamento, 0) AS importo_pagamento,"
            ' perc_pag is 0 when nothing is paid (a null sum becomes 0 through NVL) and exactly
            ' 100 when the paid sum equals the discounted document total. Otherwise it is the paid
            ' sum as a percentage of that total. Example: 30 paid on 120 gives 25.
            sSQL &= vbCrLf & "                     DECODE(NVL(pag.importo_pagamento, 0), 0, 0, doc.importo_scontato, 100, (pag.importo_pagamento * 100 / doc.importo_scontato)) AS perc_pag"
            sSQL &= vbCrLf & "                     FROM (SELECT documenti.iddoc, documenti.idtip_doc,"
            sSQL &= vbCrLf & "                                  documenti.iddoc_prec, documenti.data_ins,"
            sSQL &= vbCrLf & "                                  contatori_documenti.anno,"
            sSQL &= vbCrLf & "                                  contatori_documenti.contatore,"
            sSQL &= vbCrLf & "                                  documenti.iddest AS idanagrafica,"
            sSQL &= vbCrLf & "                                  documenti.importo, documenti.importo_scontato"
            sSQL &= vbCrLf & "                           FROM documenti, contatori_documenti"
            sSQL &= vbCrLf & "                           WHERE documenti.iddoc = niddoc"
            sSQL &= vbCrLf & "                             AND documenti.idstato = 0"
            ' The (+) outer join keeps a document that has no counter row; its anno and contatore
            ' are then null.
            sSQL &= vbCrLf & "                             AND documenti.iddoc = contatori_documenti.iddoc(+)) doc,"
            ' Sums paid amounts per document and payment mode, counting only schedules with
            ' idstato 0 and payments with idstato 1. A document paid through two modes therefore
            ' yields two doc rows, and each sale line is repeated once per mode with that mode's
            ' perc_pag.
            sSQL &= vbCrLf & "                         (SELECT scadenze.iddoc, pagamenti.idmod_pag, SUM(pagamenti.importo) AS importo_pagamento"
            sSQL &= vbCrLf & "                          FROM scadenze, pagamenti "
            sSQL &= vbCrLf & " 			 WHERE scadenze.iddoc = niddoc "
            sSQL &= vbCrLf & " 			   AND scadenze.idstato = 0"
            sSQL &= vbCrLf & " 			   AND pagamenti.idstato = 1"
            sSQL &= vbCrLf & "                            AND scadenze.idscad = pagamenti.idscad"
            sSQL &= vbCrLf & "                          GROUP BY scadenze.iddoc, pagamenti.idmod_pag) pag"
            ' The outer join keeps unpaid documents, which get importo_pagamento 0, perc_pag 0 and
            ' a null idmod_pag.
            sSQL &= vbCrLf & "                   WHERE doc.iddoc = pag.iddoc(+)) doc,"
            sSQL &= vbCrLf & "                 (SELECT ven_calc.iddoc, ven_calc.idvend, ven_calc.idarticolo,"
            sSQL &= vbCrLf & "                         ven_calc.qta, ven_calc.perc_iva, ven_calc.reparto,"
            sSQL &= vbCrLf & "                         ven_calc.listino_lordo, ven_calc.listino_netto,"
            sSQL &= vbCrLf & "                         ven_calc.listino_iva, ven_calc.importo,"
            ' Applies the document-level perc_sconto to the line's discounted amount, rounding the
            ' discount to listino.arrotondamento decimals. Example: 100 with 10% and
            ' arrotondamento 2 gives 100 - 10.00 = 90.
            sSQL &= vbCrLf & "                         DECODE(ven_calc.perc_sconto, 0, ven_calc.importo_scontato, ven_calc.importo_scontato - ROUND (ven_calc.importo_scontato / 100 * ven_calc.perc_sconto, ven_calc.arrotondamento)) AS importo_scontato,"
            sSQL &= vbCrLf & "                         ven_calc.imponibile,"
            ' Same document discount applied to the discounted taxable value.
            sSQL &= vbCrLf & "                         DECODE(ven_calc.perc_sconto, 0, ven_calc.imponibile_scontato, ven_calc.imponibile_scontato - ROUND (ven_calc.imponibile_scontato / 100 * ven_calc.perc_sconto, ven_calc.arrotondamento)) AS imponibile_scontato,"
            sSQL &= vbCrLf & "                         ven_calc.val_iva,"
            ' The discounted VAT is the discounted amount minus the discounted taxable value, both
            ' after the document discount.
            sSQL &= vbCrLf & "                         DECODE(ven_calc.perc_sconto, 0, ven_calc.importo_scontato, ven_calc.importo_scontato - ROUND (ven_calc.importo_scontato / 100 * ven_calc.perc_sconto, ven_calc.arrotondamento))-"
            sSQL &= vbCrLf & "                         DECODE(ven_calc.perc_sconto, 0, ven_calc.imponibile_scontato, ven_calc.imponibile_scontato - ROUND (ven_calc.imponibile_scontato / 100 * ven_calc.perc_sconto, ven_calc.arrotondamento)) AS val_iva_scontata"
            sSQL &= vbCrLf & " 			FROM (SELECT vendite.iddoc, vendite.idvend,"
            sSQL &= vbCrLf & "                                      vendite.idarticolo, vendite.qta,"
            sSQL &= vbCrLf & "                                      iva.perc AS perc_iva, iva.reparto,"
            sSQL &= vbCrLf & "                                      listino.arrotondamento,"
            ' Per-unit prices divide the price list entry by qta_uni, treating a null qta_uni as
            ' 1; a zero list price yields 0 for every derived price.
            sSQL &= vbCrLf & "                                      DECODE(listino.importo, 0, 0, listino.importo / NVL (listino.qta_uni, 1)) AS listino_lordo,"
            sSQL &= vbCrLf & "                                      DECODE(listino.importo, 0, 0, listino.imponibile / NVL (listino.qta_uni, 1)) AS listino_netto,"
            sSQL &= vbCrLf & "                                      DECODE(listino.importo, 0, 0, (listino.importo / NVL (listino.qta_uni, 1)) - (listino.imponibile / NVL (listino.qta_uni, 1))) AS listino_iva,"
            sSQL &= vbCrLf & "                                      vendite.importo, documenti.perc_sconto,"
            sSQL &= vbCrLf & "                                      vendite.importo_scontato,"
            ' The undiscounted taxable value is the net unit list price times the quantity sold.
            sSQL &= vbCrLf & "                                      DECODE(listino.importo, 0, 0, listino.imponibile / NVL (listino.qta_uni, 1)) * vendite.qta AS imponibile,"
            ' If the line carries no discount (importo_scontato equals importo), the list-based
            ' taxable value is reused. Otherwise f_calc_imponibile derives it from the discounted
            ' amount, the VAT rate and the rounding digits.
            sSQL &= vbCrLf & "                                      DECODE(vendite.importo_scontato, vendite.importo, "
            sSQL &= vbCrLf & " 				            DECODE(listino.importo, 0, 0, listino.imponibile / NVL(listino.qta_uni, 1)) * vendite.qta,"
            sSQL &= vbCrLf & "                                             f_calc_imponibile(vendite.importo_scontato, iva.perc, listino.arrotondamento)) AS imponibile_scontato,"
            ' Line VAT is the per-unit gross minus net list price, times quantity.
            sSQL &= vbCrLf & "                                      DECODE(listino.importo, 0, 0, DECODE(listino.importo, 0, 0, (listino.importo / NVL (listino.qta_uni, 1)) - (listino.imponibile / NVL (listino.qta_uni, 1)))) * vendite.qta AS val_iva,"
            sSQL &= vbCrLf & "                                      DECODE(vendite.importo_scontato, vendite.importo, "
            sSQL &= vbCrLf & " 				            DECODE(listino.importo, 0, 0, DECODE(listino.importo, 0, 0, (listino.importo / NVL (listino.qta_uni, 1)) - (listino.imponibile / NVL (listino.qta_uni, 1)))) * vendite.qta,"
            ' For a discounted line, VAT is whatever remains of the discounted amount after the
            ' taxable value from f_calc_imponibile.
            sSQL &= vbCrLf & "                                             vendite.importo_scontato - f_calc_imponibile(vendite.importo_scontato, iva.perc, listino.arrotondamento)) AS val_iva_scontata"
            sSQL &= vbCrLf & "                               FROM documenti, vendite, listino, iva"
            sSQL &= vbCrLf & "                               WHERE documenti.iddoc = niddoc"
            sSQL &= vbCrLf & "                                 AND documenti.idstato = 0"
            sSQL &= vbCrLf & "                                 AND vendite.idstato = 0"
            ' Sub-rows (a non-zero sub_riga) are kept only when they carry a positive discounted
            ' amount; main rows are always kept.
            sSQL &= vbCrLf & "                                 AND (NVL(vendite.sub_riga, 0) = 0 OR vendite.importo_scontato > 0)"
            sSQL &= vbCrLf & "                                 AND vendite.iddoc = documenti.iddoc"
            sSQL &= vbCrLf & "                                 AND vendite.idprezzo = listino.idprezzo"
            sSQL &= vbCrLf & "                                 AND listino.idiva = iva.idiva) ven_calc) ven"
            ' This join is an inner join, so a document with no qualifying sale lines, or one
            ' whose idstato is not 0, produces no rows, and the function returns an empty
            ' collection.
            sSQL &= vbCrLf & "           WHERE doc.iddoc = ven.iddoc"
            ' This ordering is the order in which rows are appended to the returned collection.
            sSQL &= vbCrLf & "        ORDER BY doc.iddoc, ven.idvend, doc.idmod_pag)"
            sSQL &= vbCrLf & "    LOOP"
            ' Both predecessor values are reset for every row so a value found for one row never
            ' carries into the next; rows that don't qualify below return 0 for both.
            sSQL &= vbCrLf & "       niddocprec := 0;"
            sSQL &= vbCrLf & "       nidtipdocprec := 0;"
            sSQL &= vbCrLf & " "
            ' Only documents of type 12 that reference a positive iddoc_prec look up the
            ' predecessor's type. SELECT INTO raises NO_DATA_FOUND if v_documenti has no such row,
            ' and nothing in this function handles that error.
            sSQL &= vbCrLf & "       IF currows.idtip_doc = 12 AND NVL (currows.iddoc_prec, 0) > 0"
            sSQL &= vbCrLf & "       THEN"
            sSQL &= vbCrLf & "          niddocprec := currows.iddoc_prec;"
            sSQL &= vbCrLf & " "
            sSQL &= vbCrLf & "          SELECT idtip_doc"
            sSQL &= vbCrLf & "            INTO nidtipdocprec"
            sSQL &= vbCrLf & "            FROM v_documenti"
            sSQL &= vbCrLf & "           WHERE iddoc = niddocprec;"
            sSQL &= vbCrLf & "       END IF;"
            sSQL &= vbCrLf & " "
            ' The constructor is positional: the arguments must follow the attribute order of
            ' OBJ_ROW_TRANS_FISCALI.
            sSQL &= vbCrLf & "       orow :="
            sSQL &= vbCrLf & "          obj_row_trans_fiscali (currows.iddoc,"
            sSQL &= vbCrLf & "                                 currows.idtip_doc,"
            sSQL &= vbCrLf & "                                 currows.data_ins,"
            sSQL &= vbCrLf & "                                 currows.anno,"
            sSQL &= vbCrLf & "                                 currows.contatore,"
            sSQL &= vbCrLf & "                                 currows.idanagrafica,"
            sSQL &= vbCrLf & "                                 currows.idmod_pag,"
            sSQL &= vbCrLf & "                                 currows.perc_pag,"
            sSQL &= vbCrLf & "                                 currows.idvend,"
            sSQL &= vbCrLf & "                                 currows.idarticolo,"
            sSQL &= vbCrLf & "                                 currows.qta,"
            sSQL &= vbCrLf & "                                 currows.perc_iva,"
            sSQL &= vbCrLf & "                                 currows.reparto,"
            sSQL &= vbCrLf & "                                 currows.listino_lordo,"
            sSQL &= vbCrLf & "                                 currows.listino_netto,"
            sSQL &= vbCrLf & "                                 currows.listino_iva,"
            sSQL &= vbCrLf & "                                 currows.importo,"
            sSQL &= vbCrLf & "                                 currows.importo_scontato,"
            sSQL &= vbCrLf & "                                 currows.imponibile,"
            sSQL &= vbCrLf & "                                 currows.imponibile_scontato,"
            sSQL &= vbCrLf & "                                 currows.val_iva,"
            sSQL &= vbCrLf & "                                 currows.val_iva_scontata,"
            sSQL &= vbCrLf & "                                 currows.importo_documento,"
            sSQL &= vbCrLf & "                                 currows.importo_documento_scontato,"
            sSQL &= vbCrLf & "                                 currows.importo_pagamento,"
            sSQL &= vbCrLf & "                                 currows.importo_pag,"
            sSQL &= vbCrLf & "                                 currows.importo_scontato_pag,"
            sSQL &= vbCrLf & "                                 currows.imponibile_pag,"
            sSQL &= vbCrLf & "                                 currows.imponibile_scontato_pag,"
            sSQL &= vbCrLf & "                                 currows.val_iva_pag,"
            sSQL &= vbCrLf & "                                 currows.val_iva_scontata_pag,"
            sSQL &= vbCrLf & "                                 nidtipdocprec,"
            sSQL &= vbCrLf & "                                 niddocprec"
            sSQL &= vbCrLf & "                                );"
            ' EXTEND adds one empty slot at the end, and the next line fills it, so rows are
            ' appended in cursor order.
            sSQL &= vbCrLf & "       v_tab.EXTEND;"
            sSQL &= vbCrLf & "       v_tab (v_tab.LAST) := orow;"
            sSQL &= vbCrLf & "    END LOOP;"
            sSQL &= vbCrLf & " "
            sSQL &= vbCrLf & "    RETURN v_tab;"
            sSQL &= vbCrLf & " END;"
            ' Compiles the function; any failure is swallowed by the empty Catch below.
            oConnection.ExecuteNonQuery(sSQL, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The view's column list is generated from the live VENDITE definition, so columns added to
    ''' VENDITE appear in the view the next time this runs. STORICO_VENDITE must have the same
    ''' columns in the same order, because one list is used for both halves of the UNION ALL;
    ''' otherwise creation fails silently.
    ''' </summary>
    Sub CreateViewV_RIGHE_DOCUMENTI(ByVal oConnection As IConnection)
        Try
            ' COLUMN_ID order keeps the appended VENDITE columns in table-definition order.
            Dim ors As IRecordSet = oConnection.ExecuteQuery("SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'VENDITE' ORDER BY COLUMN_ID")
            ' The #VENDITE# placeholder lets one text serve as the SELECT for both VENDITE and
            ' STORICO_VENDITE; it is replaced only when the final statement is assembled.
            Dim sbfields As New System.Text.StringBuilder
            Dim sSQL As String
            While Not ors.EOF
                ' An empty builder marks the first column: the fixed computed and joined columns
                ' are written once, then the first VENDITE column follows directly, since the
                ' fixed list ends with a comma.
                If sbfields.ToString.Trim() = "" Then
                    sbfields.Append("SELECT ")
                    sbfields.Append(" V_RICERCA_ARTICOLI.CODICE,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.BAR_CODE,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.CODICE_FORNITORE,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.CODICE_CATALOGO,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.BAR_CODE_FORNITORE,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_PROPRIETA,")
                    sbfields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                    sbfields.Append(" SCALA_UDM.SIGLA AS SIGLA_UDM,")
                    sbfields.Append(" LISTINO.IMPORTO AS PREZZO_LORDO,")
                    sbfields.Append(" LISTINO.IMPONIBILE AS PREZZO_NETTO,")
                    sbfields.Append(" #VENDITE#.QTA,")
                    sbfields.Append(" #VENDITE#.NUM_CONFEZIONI,")
                    sbfields.Append(" #VENDITE#.IMPORTO AS TOT_LORDO,")
                    ' Net total is the unit net price (imponibile divided by qta_uni) times the
                    ' quantity sold.
                    sbfields.Append(" LISTINO.IMPONIBILE / LISTINO.QTA_UNI * #VENDITE#.QTA AS TOT_NETTO,")
                    sbfields.Append(" #VENDITE#.IMPORTO_SCONTATO AS TOT_LORDO_SCONTATO,")
                    ' CALC_VALORE_RIGA_SCONTATO receives the net total, the rounding digits and
                    ' the line's discount fields, and its result is exposed as TOT_NETTO_SCONTATO.
                    sbfields.Append(" CALC_VALORE_RIGA_SCONTATO(LISTINO.IMPONIBILE / LISTINO.QTA_UNI * #VENDITE#.QTA, LISTINO.ARROTONDAMENTO, #VENDITE#.PERC_IDSCONTO, #VENDITE#.PRC_SCONTO1, #VENDITE#.PRC_SCONTO2, #VENDITE#.VAL_SCONTO) AS TOT_NETTO_SCONTATO,")
                    ' Columns already present in the fixed list, such as QTA and NUM_CONFEZIONI,
                    ' are skipped so the view has no duplicate column names.
                    If Not sbfields.ToString.Contains("#VENDITE#." & ors.Fields("COLUMN_NAME").Value.ToString()) Then
                        sbfields.Append(" #VENDITE#." & ors.Fields("COLUMN_NAME").Value.ToString())
                    End If
                Else
                    ' Later columns are appended with a leading comma, under the same duplicate
                    ' check.
                    If Not sbfields.ToString.Contains("#VENDITE#." & ors.Fields("COLUMN_NAME").Value.ToString()) Then
                        sbfields.Append(", #VENDITE#." & ors.Fields("COLUMN_NAME").Value.ToString())
                    End If
                End If
                ors.MoveNext()
            End While
            ' When VENDITE has no rows in USER_TAB_COLUMNS, the builder holds only the FROM clause
            ' below, the statement is invalid, and the error is swallowed.
            ors.Close()
            ' These are plain inner joins, so a sale line with no matching article, unit or price
            ' entry does not appear in the view.
            sbfields.Append(" FROM #VENDITE#, V_RICERCA_ARTICOLI, SCALA_UDM, LISTINO")
            sbfields.Append(" WHERE ")
            sbfields.Append(" #VENDITE#.IDARTICOLO = V_RICERCA_ARTICOLI.IDARTICOLO")
            sbfields.Append(" AND")
            sbfields.Append(" #VENDITE#.IDUDM = SCALA_UDM.IDUDM")
            sbfields.Append(" AND")
            ' The unit join uses both IDUDM and SCALA_UDM, so the line must match one specific
            ' scale of its unit.
            sbfields.Append(" #VENDITE#.SCALA_UDM = SCALA_UDM.SCALA_UDM")
            sbfields.Append(" AND")
            sbfields.Append(" #VENDITE#.IDPREZZO = LISTINO.IDPREZZO")
            ' The same text is expanded twice, once per table. UNION ALL keeps both halves without
            ' removing duplicates, and the outer ORDER BY sorts the combined rows by IDDOC then
            ' IDVEND.
            sSQL = "CREATE OR REPLACE VIEW V_RIGHE_DOCUMENTI AS" & _
                  " SELECT * FROM (" & sbfields.ToString().Replace("#VENDITE#", "VENDITE") & " UNION ALL " & sbfields.ToString().Replace("#VENDITE#", "STORICO_VENDITE") & ") ORDER BY IDDOC, IDVEND"
            ' Replaces any existing view; failures are swallowed by the empty Catch below.
            oConnection.ExecuteNonQuery(sSQL, False)

        Catch ex As Exception

        End Try
    End Sub

#End Region

End Module
