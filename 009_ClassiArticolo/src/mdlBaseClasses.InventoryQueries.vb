' Builds Oracle SQL text for reconciling a stock count. The per-movement builders each take every
' article recorded in INV_ARTICOLI under inventory IdDoc and attach the quantity moved by one kind
' of document between the previous count date and the current count date. All of them return the
' same columns: IDINVENTARIO, IDARTICOLO, QTA, then three constant zero columns. They use an outer
' join with NVL, so an article with no movements still gets a row with QTA 0. The normalized
' builder reads objects named INV_ENTRATE, INV_ENTRATE_AUTO, INV_ENTRATE_RESI, INV_USCITE,
' INV_TRASFERIMENTI, INV_DEPERITO, INV_CONSUMI and INV_VENDUTO, and turns them into expected
' stock, counted-minus-expected difference and their costs. Every function here is private and
' only returns a string; none of them runs anything against the database.
Imports ClassiInterfaccia.mdlInterfaccia
Imports IConnection.mdlConnection
Imports System.Windows.Forms
Imports System.Numerics
Imports System.Text.RegularExpressions
Imports ClassiArticolo.CRM

Partial Public Module mdlBaseClasses
    ''' <summary>
    ''' Returns, per inventory article, the quantity on documents of type 32, converted to the
    ''' article's unit scale. The date window is half-open. With the previous count at D1 and this
    ''' count at D2, a document inserted at D1 is taken and one inserted exactly at D2 is not. So
    ''' when counts follow each other, a document falls into only one window.
    ''' </summary>
    Private Function QueryCreateInventarioINV_TRASFERIMENTI(IdTipDoc As Long, IdDoc As Long) As String
        Dim strSQL As String

        ' The DISTINCT list of inventory articles is left-joined with (+) to DETTAGLIO, the
        ' per-article sum, and NVL turns the NULL for articles without matching rows into 0.
        ' DISTINCT only collapses rows that repeat an article with identical selected columns. Two
        ' rows for one article that differ, for example in DATA_INVENTARIO_PRECEDENTE, still give
        ' that article two output rows. Each quantity is multiplied by POWER(10, VENDITE.SCALA_UDM
        ' - ARTICOLI.SCALA_UDM): 2 stored at scale 3 for an article at scale 0 contributes 2000.
        ' Only VENDITE rows with IDSTATO 0 are summed.
        strSQL = "" & vbNewLine &
        " SELECT" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(DETTAGLIO.QTA,0) AS QTA," & vbNewLine &
        " 0 AS IDPREZZO," & vbNewLine &
        " 0 AS PRC_SCONTO1," & vbNewLine &
        " 0 AS PRC_SCONTO2" & vbNewLine &
        " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " (" & vbNewLine &
        " SELECT" & vbNewLine &
        " " & IdDoc.ToString & " AS IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA " & vbNewLine &
        " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " V_DOCUMENTI DOCUMENTI," & vbNewLine &
        " V_VENDITE VENDITE, ARTICOLI" & vbNewLine &
        " WHERE" & vbNewLine &
        " DOCUMENTI.IDTIP_DOC = 32" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDSTATO = 0" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDDOC = DOCUMENTI.IDDOC" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString & vbNewLine &
        " GROUP BY" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO" & vbNewLine &
        " ) DETTAGLIO" & vbNewLine &
        " WHERE" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        ' The text names V_VENDITE and V_DOCUMENTI and is then rewritten to read the tables
        ' VENDITE and DOCUMENTI; the aliases VENDITE and DOCUMENTI keep the rest of the query
        ' valid after the swap. The replacement is plain text, so any other identifier containing
        ' either substring would be rewritten as well.
        QueryCreateInventarioINV_TRASFERIMENTI = strSQL.Replace("V_VENDITE", "VENDITE").Replace("V_DOCUMENTI", "DOCUMENTI")
    End Function

    ''' <summary>
    ''' Returns the same per-article sum as the transfer builder, but for documents of type 30.
    ''' Changes to the window, the IDSTATO filter or the scale conversion have to be made in both
    ''' builders to keep their results comparable.
    ''' </summary>
    Private Function QueryCreateInventarioINV_DEPERITO(IdTipDoc As Long, IdDoc As Long) As String
        Dim strSQL As String

        ' IdDoc is written as a literal in three places: the two DISTINCT subqueries, the constant
        ' IDINVENTARIO column of DETTAGLIO, and the inner filter. All come from the one argument,
        ' so DETTAGLIO always joins back to rows of the same inventory.
        strSQL = "" & vbNewLine &
        " SELECT" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(DETTAGLIO.QTA,0) AS QTA," & vbNewLine &
        " 0 AS IDPREZZO," & vbNewLine &
        " 0 AS PRC_SCONTO1," & vbNewLine &
        " 0 AS PRC_SCONTO2" & vbNewLine &
        " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " (" & vbNewLine &
        " SELECT" & vbNewLine &
        " " & IdDoc.ToString & " AS IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA " & vbNewLine &
        " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " V_DOCUMENTI DOCUMENTI," & vbNewLine &
        " V_VENDITE VENDITE, ARTICOLI" & vbNewLine &
        " WHERE" & vbNewLine &
        " DOCUMENTI.IDTIP_DOC = 30" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDSTATO = 0" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDDOC = DOCUMENTI.IDDOC" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString & vbNewLine &
        " GROUP BY" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO" & vbNewLine &
        " ) DETTAGLIO" & vbNewLine &
        " WHERE" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        ' Same view-to-table rewrite as the transfer builder; the aliases VENDITE and DOCUMENTI
        ' used in the WHERE clause rely on it.
        QueryCreateInventarioINV_DEPERITO = strSQL.Replace("V_VENDITE", "VENDITE").Replace("V_DOCUMENTI", "DOCUMENTI")
    End Function

    ''' <summary>
    ''' Returns the component quantities used up by sales of parent articles on document types 10 or
    ''' 2, exploded through DISTINTA_BASE_ESPANSA. As in the transfer and spoilage queries, a
    ''' document stamped exactly at the current count is left for the next count.
    ''' </summary>
    Private Function QueryCreateInventarioINV_CONSUMI(IdTipDoc As Long, IdDoc As Long) As String
        ' Each sale row joins every valid BOM row of its parent whose component is an inventory
        ' article. So a component used by several parents sold in the window adds up all
        ' contributions. For example, component X needs 0.2 per unit of parent A with 3 sold, and
        ' 0.5 per unit of parent B with 2 sold. X then gets 0.6 + 1.0 = 1.6.
        Dim strSQL As String

        ' Consumption is the BOM quantity times the quantity sold, converted to the parent's scale.
        ' For example, 3 parents sold with a BOM quantity of 0.2 give 0.6 of the component. A BOM
        ' row applies when the sale date falls on or after INIZIO_VALIDITA, and on or before
        ' FINE_VALIDITA unless that is NULL. If two BOM rows for the same parent and component are
        ' both valid on that date, both are added. Only this query also requires DOCUMENTI.IDSTATO
        ' = 0.
        strSQL = "" & vbNewLine &
        " SELECT" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(DETTAGLIO.QTA_CONSUMATA,0) AS QTA," & vbNewLine &
        " 0 AS IDPREZZO," & vbNewLine &
        " 0 AS PRC_SCONTO1," & vbNewLine &
        " 0 AS PRC_SCONTO2" & vbNewLine &
        " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " (" & vbNewLine &
        " SELECT" & vbNewLine &
        " " & IdDoc.ToString & " AS IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(SUM(DISTINTA_BASE_ESPANSA.QTA * VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA_CONSUMATA " & vbNewLine &
         " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " V_DOCUMENTI DOCUMENTI," & vbNewLine &
        " V_VENDITE VENDITE, ARTICOLI," & vbNewLine &
        " DISTINTA_BASE_ESPANSA" & vbNewLine &
        " WHERE" & vbNewLine &
        " (DOCUMENTI.IDTIP_DOC = 10 or DOCUMENTI.IDTIP_DOC = 2)" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.IDSTATO = 0" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDSTATO = 0" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDDOC = DOCUMENTI.IDDOC" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDARTICOLO = DISTINTA_BASE_ESPANSA.IDARTICOLO_PADRE AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.DATA_INS >= DISTINTA_BASE_ESPANSA.INIZIO_VALIDITA" & vbNewLine &
        " AND" & vbNewLine &
        " (DISTINTA_BASE_ESPANSA.FINE_VALIDITA IS NULL OR VENDITE.DATA_INS <= DISTINTA_BASE_ESPANSA.FINE_VALIDITA)" & vbNewLine &
        " AND" & vbNewLine &
        " DISTINTA_BASE_ESPANSA.IDARTICOLO = INV_ARTICOLI.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString & vbNewLine &
        " GROUP BY" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO" & vbNewLine &
        " ) DETTAGLIO" & vbNewLine &
        " WHERE" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        QueryCreateInventarioINV_CONSUMI = strSQL.Replace("V_VENDITE", "VENDITE").Replace("V_DOCUMENTI", "DOCUMENTI")
    End Function

    ''' <summary>
    ''' Returns quantities sold directly on document types 10 or 2, summed as stored with no unit
    ''' scale conversion. A document stamped exactly at the current count is left for the next count.
    ''' </summary>
    Private Function QueryCreateInventarioINV_VENDUTO(IdTipDoc As Long, IdDoc As Long) As String
        ' Only VENDITE rows with IDSTATO 0 are summed. Because ARTICOLI is joined only by key and
        ' no column of it is read, sale rows whose article has no ARTICOLI row are dropped. The
        ' inner sum is named QTA_CONSUMATA but is returned as QTA, matching the other builders.
        Dim strSQL As String

        ' The NOT EXISTS test uses the same validity rule as the BOM join in the consumption
        ' query. A sale of an article with a BOM row valid on the sale date is left out here, and
        ' the consumption query charges that sale to the BOM's components instead. A sale dated
        ' before INIZIO_VALIDITA or after a non-NULL FINE_VALIDITA is counted here as a direct
        ' sale. Unlike the consumption query, DOCUMENTI.IDSTATO is not tested here.
        strSQL = "" & vbNewLine &
        " SELECT" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(DETTAGLIO.QTA_CONSUMATA,0) AS QTA," & vbNewLine &
        " 0 AS IDPREZZO," & vbNewLine &
        " 0 AS PRC_SCONTO1," & vbNewLine &
        " 0 AS PRC_SCONTO2" & vbNewLine &
        " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " (" & vbNewLine &
        " SELECT" & vbNewLine &
        " " & IdDoc.ToString & " AS IDINVENTARIO," & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO," & vbNewLine &
        " NVL(SUM(VENDITE.QTA),0) AS QTA_CONSUMATA " & vbNewLine &
         " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI," & vbNewLine &
        " V_DOCUMENTI DOCUMENTI," & vbNewLine &
        " V_VENDITE VENDITE, ARTICOLI" & vbNewLine &
        " WHERE" & vbNewLine &
        " (DOCUMENTI.IDTIP_DOC = 10 or DOCUMENTI.IDTIP_DOC = 2)" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE" & vbNewLine &
        " AND" & vbNewLine &
        " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDSTATO = 0" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDDOC = DOCUMENTI.IDDOC" & vbNewLine &
        " AND" & vbNewLine &
        " NOT EXISTS (SELECT NULL FROM DISTINTA_BASE_ESPANSA WHERE IDARTICOLO_PADRE = VENDITE.IDARTICOLO AND VENDITE.DATA_INS >= INIZIO_VALIDITA AND (VENDITE.DATA_INS <= FINE_VALIDITA OR FINE_VALIDITA IS NULL))" & vbNewLine &
        " AND" & vbNewLine &
        " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString & vbNewLine &
        " GROUP BY" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO" & vbNewLine &
        " ) DETTAGLIO" & vbNewLine &
        " WHERE" & vbNewLine &
        " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        QueryCreateInventarioINV_VENDUTO = strSQL.Replace("V_VENDITE", "VENDITE").Replace("V_DOCUMENTI", "DOCUMENTI")
    End Function

    ''' <summary>
    ''' Produces one row per inventory article with every movement quantity, the expected quantity,
    ''' the difference from the counted quantity, and gross and net cost for each of them. The
    ''' sources are joined with plain equality conditions, not outer joins. An article missing from
    ''' any of the eight movement sources therefore drops out of the result entirely. The
    ''' per-movement builders above avoid this by giving each inventory article a row with 0.
    ''' </summary>
    Private Function QueryCreateInventarioNormalizzato(IdTipDoc As Long, IdDoc As Long, nIdCatGiacenzaVendita As Long) As String
        ' QTA_ATTESA = QTA_INIZIALE + QTA_ENTRATA + QTA_ENTRATA_RESI - QTA_USCITA - QTA_DEPERITA -
        ' QTA_TRASFERITA - QTA_CONSUMATA - QTA_VENDUTA. DIFFERENZA = QTA_CONTATA - QTA_ATTESA. For
        ' example, take 10 initial, 5 in, 1 returned, 2 out, 1 spoiled, 0 transferred, 3 consumed
        ' and 4 sold: expected is 6. With 5 counted, the difference is -1, and a COSTO_LORDO of
        ' 2.5 gives COSTO_LORDO_DIFF -2.5. QTA_CONSUMATA in the output is consumption plus direct
        ' sales (3 + 4 = 7 here). QTA_ENTRATA_AUTO is reported and costed but does not enter the
        ' expected quantity. Every cost column is the article's unit cost times the matching
        ' quantity. nIdCatGiacenzaVendita is written into the text as the constant IDCAT_GIACENZA
        ' of every row.
        Dim strSql As String = " SELECT" & vbNewLine &
        " IDINVENTARIO," & vbNewLine &
        " DATA_INVENTARIO," & vbNewLine &
        " IDARTICOLO," & vbNewLine &
        " COSTO_LORDO," & vbNewLine &
        " COSTO_NETTO," & vbNewLine &
        " IDTIP_DOC_INVENTARIO," & vbNewLine &
        " DATA_INVENTARIO_PRECEDENTE," & vbNewLine &
        " IDINVENTARIO_PRECEDENTE," & vbNewLine &
        " QTA_INIZIALE," & vbNewLine &
        " QTA_ENTRATA," & vbNewLine &
        " QTA_USCITA," & vbNewLine &
        " QTA_DEPERITA," & vbNewLine &
        " QTA_TRASFERITA," & vbNewLine &
        " QTA_CONSUMATA," & vbNewLine &
        " QTA_ATTESA," & vbNewLine &
        " QTA_CONTATA," & vbNewLine &
        " DIFFERENZA," & vbNewLine &
        " COSTO_LORDO * QTA_INIZIALE AS COSTO_LORDO_INIZIALE," & vbNewLine &
        " COSTO_LORDO * QTA_ENTRATA AS COSTO_LORDO_ENTRATO," & vbNewLine &
        " COSTO_LORDO * QTA_USCITA AS COSTO_LORDO_USCITO," & vbNewLine &
        " COSTO_LORDO * QTA_DEPERITA AS COSTO_LORDO_DEPERITO," & vbNewLine &
        " COSTO_LORDO * QTA_TRASFERITA AS COSTO_LORDO_TRASFERITO," & vbNewLine &
        " COSTO_LORDO * QTA_CONSUMATA AS COSTO_LORDO_CONSUMATO," & vbNewLine &
        " COSTO_LORDO * QTA_ATTESA AS COSTO_LORDO_ATTESO," & vbNewLine &
        " COSTO_LORDO * QTA_CONTATA AS COSTO_LORDO_CONTATO," & vbNewLine &
        " COSTO_LORDO * DIFFERENZA AS COSTO_LORDO_DIFF," & vbNewLine &
        " COSTO_NETTO * QTA_INIZIALE AS COSTO_NETTO_INIZIALE," & vbNewLine &
        " COSTO_NETTO * QTA_ENTRATA AS COSTO_NETTO_ENTRATO," & vbNewLine &
        " COSTO_NETTO * QTA_USCITA AS COSTO_NETTO_USCITO," & vbNewLine &
        " COSTO_NETTO * QTA_DEPERITA AS COSTO_NETTO_DEPERITO," & vbNewLine &
        " COSTO_NETTO * QTA_TRASFERITA AS COSTO_NETTO_TRASFERITO," & vbNewLine &
        " COSTO_NETTO * QTA_CONSUMATA AS COSTO_NETTO_CONSUMATO," & vbNewLine &
        " COSTO_NETTO * QTA_ATTESA AS COSTO_NETTO_ATTESO," & vbNewLine &
        " COSTO_NETTO * QTA_CONTATA AS COSTO_NETTO_CONTATO," & vbNewLine &
        " COSTO_NETTO * DIFFERENZA AS COSTO_NETTO_DIFF," & vbNewLine &
        " QTA_ENTRATA_AUTO," & vbNewLine &
        " COSTO_LORDO * QTA_ENTRATA_AUTO AS COSTO_LORDO_ENTRATO_AUTO," & vbNewLine &
        " COSTO_NETTO * QTA_ENTRATA_AUTO AS COSTO_NETTO_ENTRATO_AUTO, " & vbNewLine &
        " " & nIdCatGiacenzaVendita & " AS IDCAT_GIACENZA," & vbNewLine &
        " QTA_ENTRATA_RESI," & vbNewLine &
        " COSTO_LORDO * QTA_ENTRATA_RESI AS COSTO_LORDO_ENTRATO_RESI," & vbNewLine &
        " COSTO_NETTO * QTA_ENTRATA_RESI AS COSTO_NETTO_ENTRATO_RESI," & vbNewLine &
        " 0 AS IDPREZZO," & vbNewLine &
        " 0 AS PRC_SCONTO1," & vbNewLine &
        " 0 AS PRC_SCONTO2" & vbNewLine &
        " FROM" & vbNewLine &
        " (" & vbNewLine &
        " SELECT" & vbNewLine &
        " MOVIMENTI_ARTICOLI.IDINVENTARIO," & vbNewLine &
        " MOVIMENTI_ARTICOLI.IDARTICOLO," & vbNewLine &
        " MOVIMENTI_ARTICOLI.DATA_INVENTARIO," & vbNewLine &
        " MOVIMENTI_ARTICOLI.COSTO_LORDO," & vbNewLine &
        " MOVIMENTI_ARTICOLI.COSTO_NETTO," & vbNewLine &
        " MOVIMENTI_ARTICOLI.IDTIP_DOC_INVENTARIO," & vbNewLine &
        " MOVIMENTI_ARTICOLI.DATA_INVENTARIO_PRECEDENTE," & vbNewLine &
        " MOVIMENTI_ARTICOLI.IDINVENTARIO_PRECEDENTE," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_INIZIALE," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_ENTRATA," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_ENTRATA_AUTO," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_ENTRATA_RESI," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_USCITA," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_DEPERITA," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_TRASFERITA," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_CONSUMATA + MOVIMENTI_ARTICOLI.QTA_VENDUTA AS QTA_CONSUMATA," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_INIZIALE + MOVIMENTI_ARTICOLI.QTA_ENTRATA + MOVIMENTI_ARTICOLI.QTA_ENTRATA_RESI - MOVIMENTI_ARTICOLI.QTA_USCITA - MOVIMENTI_ARTICOLI.QTA_DEPERITA - MOVIMENTI_ARTICOLI.QTA_TRASFERITA - MOVIMENTI_ARTICOLI.QTA_CONSUMATA - MOVIMENTI_ARTICOLI.QTA_VENDUTA AS QTA_ATTESA," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_CONTATA," & vbNewLine &
        " MOVIMENTI_ARTICOLI.QTA_CONTATA - (MOVIMENTI_ARTICOLI.QTA_INIZIALE + MOVIMENTI_ARTICOLI.QTA_ENTRATA + MOVIMENTI_ARTICOLI.QTA_ENTRATA_RESI - MOVIMENTI_ARTICOLI.QTA_USCITA - MOVIMENTI_ARTICOLI.QTA_DEPERITA - MOVIMENTI_ARTICOLI.QTA_TRASFERITA - MOVIMENTI_ARTICOLI.QTA_CONSUMATA - MOVIMENTI_ARTICOLI.QTA_VENDUTA) AS DIFFERENZA" & vbNewLine &
        " FROM" & vbNewLine &
        " (" & vbNewLine &
        " SELECT" & vbNewLine &
        " ARTICOLI_INVENTARIO.IDINVENTARIO," & vbNewLine &
        " ARTICOLI_INVENTARIO.IDARTICOLO," & vbNewLine &
        " ARTICOLI_INVENTARIO.DATA_INVENTARIO," & vbNewLine &
        " ARTICOLI_INVENTARIO.COSTO_LORDO," & vbNewLine &
        " ARTICOLI_INVENTARIO.COSTO_NETTO," & vbNewLine &
        " ARTICOLI_INVENTARIO.IDTIP_DOC_INVENTARIO," & vbNewLine &
        " ARTICOLI_INVENTARIO.DATA_INVENTARIO_PRECEDENTE," & vbNewLine &
        " ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE," & vbNewLine &
        " ARTICOLI_INVENTARIO.QTA_INIZIALE," & vbNewLine &
        " ARTICOLI_INVENTARIO.QTA_CONTATA," & vbNewLine &
        " INV_ENTRATE.QTA AS QTA_ENTRATA," & vbNewLine &
        " INV_ENTRATE_AUTO.QTA AS QTA_ENTRATA_AUTO," & vbNewLine &
        " INV_ENTRATE_RESI.QTA AS QTA_ENTRATA_RESI," & vbNewLine &
        " INV_USCITE.QTA AS QTA_USCITA," & vbNewLine &
        " INV_TRASFERIMENTI.QTA AS QTA_TRASFERITA," & vbNewLine &
        " INV_DEPERITO.QTA AS QTA_DEPERITA," & vbNewLine &
        " INV_CONSUMI.QTA AS QTA_CONSUMATA," & vbNewLine &
        " INV_VENDUTO.QTA AS QTA_VENDUTA" & vbNewLine &
        " FROM" & vbNewLine &
        " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, COSTO_LORDO, COSTO_NETTO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE, QTA_INIZIALE, QTA_CONTATA FROM INV_ARTICOLI WHERE IDINVENTARIO = #IDDOC#) ARTICOLI_INVENTARIO," & vbNewLine &
        " INV_ENTRATE, INV_ENTRATE_AUTO, INV_USCITE, INV_TRASFERIMENTI, INV_DEPERITO, INV_CONSUMI, INV_VENDUTO, INV_ENTRATE_RESI" & vbNewLine &
        " WHERE" & vbNewLine &
        " ARTICOLI_INVENTARIO.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ENTRATE.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ENTRATE_AUTO.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ENTRATE_RESI.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_USCITE.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_TRASFERIMENTI.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_DEPERITO.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_CONSUMI.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_VENDUTO.IDINVENTARIO = #IDDOC#" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ENTRATE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ENTRATE_AUTO.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_ENTRATE_RESI.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_USCITE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_TRASFERIMENTI.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_DEPERITO.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_CONSUMI.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " AND" & vbNewLine &
        " INV_VENDUTO.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO" & vbNewLine &
        " ) MOVIMENTI_ARTICOLI" & vbNewLine &
        " )"

        ' #IDDOC# stands in the DISTINCT article subquery and in every source filter. Replace
        ' swaps all of them for the same number, so all nine inputs are restricted to one
        ' inventory; a filter left as the bare placeholder would not be valid SQL.
        QueryCreateInventarioNormalizzato = strSql.Replace("#IDDOC#", IdDoc.ToString)
    End Function
End Module
