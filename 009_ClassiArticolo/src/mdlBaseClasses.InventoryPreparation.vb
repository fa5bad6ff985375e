' Rebuilds, for one inventory document, a set of INV_ working tables in an Oracle database by
' deleting that document's rows and reinserting them from generated SELECT text. PrepareInventario
' drives the sequence: it first fills INV_ARTICOLI with the stocked articles, their costs, the
' previous inventory date and the starting and counted quantities, and every later builder reads
' INV_ARTICOLI back to get its article list and date window. The movement builders sum, per
' article, the quantities of one document type between the previous and the current inventory
' date, converted to the article's unit scale, and outer-join them so that articles without
' movements still get a zero row. Every builder returns a SELECT whose column order must match its
' target table, because the inserts name no columns.
Imports Priradex.Data
Imports System.Windows.Forms
Imports ClassiInterfaccia

Partial Public Module mdlBaseClasses

#Region "Gestione inventario"

    ''' <summary>
    ''' Steps run in a fixed order: INV_ARTICOLI must be refilled first, because each later builder
    ''' selects its articles and date window from the rows just inserted for IdDoc. Each table is
    ''' cleared for IdDoc before its insert, so running this again for the same inventory replaces
    ''' the rows instead of adding to them. The inserts use SELECT * with no column list, so a
    ''' column added to a target table must be added at the same position in its builder.
    ''' </summary>
    Private Function PrepareInventario(ByVal oConnection As IConnection, ByVal IdTipDoc As Long, ByVal IdDoc As Long) As Boolean

        PrepareInventario = True

        Dim strQuery As String = ""
        strQuery = "DELETE INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_ARTICOLI SELECT * FROM (" & QueryCreateInventarioINV_ARTICOLI(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_ENTRATE WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_ENTRATE SELECT * FROM (" & QueryCreateInventarioINV_ENTRATE(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_ENTRATE_AUTO WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_ENTRATE_AUTO SELECT * FROM (" & QueryCreateInventarioINV_ENTRATE_AUTO(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_ENTRATE_RESI WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        ' Only this builder takes the connection, because it reads a general property to decide
        ' whether returns are summed or set to zero.
        strQuery = "INSERT INTO INV_ENTRATE_RESI SELECT * FROM (" & QueryCreateInventarioINV_ENTRATE_RESI(oConnection, IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_USCITE WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_USCITE SELECT * FROM (" & QueryCreateInventarioINV_USCITE(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_TRASFERIMENTI WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_TRASFERIMENTI SELECT * FROM (" & QueryCreateInventarioINV_TRASFERIMENTI(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_DEPERITO WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_DEPERITO SELECT * FROM (" & QueryCreateInventarioINV_DEPERITO(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_CONSUMI WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_CONSUMI SELECT * FROM (" & QueryCreateInventarioINV_CONSUMI(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_VENDUTO WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        strQuery = "INSERT INTO INV_VENDUTO SELECT * FROM (" & QueryCreateInventarioINV_VENDUTO(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(strQuery, True)

        strQuery = "DELETE INV_MODALITA WHERE IDINVENTARIO = " & IdDoc.ToString
        oConnection.ExecuteNonQuery(strQuery, True)
        ' MAX with no GROUP BY returns exactly one row even when the property is missing; MAX is
        ' then NULL and NVL turns it into 'ABILITATO', so one mode row is written per inventory in
        ' every case.
        strQuery = "INSERT INTO INV_MODALITA SELECT " & IdDoc.ToString & " AS IDINVENTARIO, NVL(MAX(VALORE),'ABILITATO') AS MODALITA FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_PROPONI_QTA_ATTESA'"
        oConnection.ExecuteNonQuery(strQuery, True)

    End Function

    ''' <summary>
    ''' The query has four nested levels: ARTICOLI_BASE lists the articles, the next level adds
    ''' costs and the raw previous inventory date, the level aliased ARTICOLI_INVENTARIO fills a
    ''' missing date and finds the previous document id, and the outer level computes the
    ''' quantities. #IDDOC#, #IDTIP_DOC# and #V_MOVIMENTI# are placeholders filled in just before
    ''' returning.
    ''' </summary>
    Private Function QueryCreateInventarioINV_ARTICOLI(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String
        Dim strQuery As String = ""
        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.IDINVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.IDARTICOLO,"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.DATA_INVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.COSTO_LORDO,"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.COSTO_NETTO,"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.IDTIP_DOC_INVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.DATA_INVENTARIO_PRECEDENTE,"
        strQuery &= vbCrLf & " ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE,"
        ' The starting quantity comes from the previous inventory document's live rows for this
        ' article: QTA_PREC_TOT plus QTA, with QTA negated when TIPO is 'U'. For example
        ' QTA_PREC_TOT 10 and QTA 3 give 7 for 'U' and 13 otherwise. With no previous inventory
        ' (id 0) or no matching rows the value is 0.
        strQuery &= vbCrLf & " DECODE(ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE, "
        strQuery &= vbCrLf & "        0, 0,"
        strQuery &= vbCrLf & "        NVL((SELECT "
        strQuery &= vbCrLf & "         SUM(MOVIMENTI.QTA_PREC_TOT + (MOVIMENTI.QTA * DECODE(MOVIMENTI.TIPO,'U', -1, 1)))"
        strQuery &= vbCrLf & "         FROM"
        strQuery &= vbCrLf & "         V_VENDITE VENDITE,"
        strQuery &= vbCrLf & "         V_MOVIMENTI MOVIMENTI"
        strQuery &= vbCrLf & "         WHERE"
        strQuery &= vbCrLf & "         VENDITE.IDDOC = ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE"
        strQuery &= vbCrLf & "         AND"
        strQuery &= vbCrLf & "         VENDITE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        strQuery &= vbCrLf & "         AND"
        strQuery &= vbCrLf & "         VENDITE.IDSTATO = 0"
        strQuery &= vbCrLf & "         AND"
        strQuery &= vbCrLf & "         VENDITE.IDVEND = MOVIMENTI.IDVEND"
        strQuery &= vbCrLf & "        ),0)) AS QTA_INIZIALE,"
        ' The counted quantity uses the same formula on the current inventory document's rows, but
        ' its movement source is the placeholder chosen by document type, whereas the starting
        ' quantity above always reads V_MOVIMENTI.
        strQuery &= vbCrLf & " DECODE(ARTICOLI_INVENTARIO.IDINVENTARIO, "
        strQuery &= vbCrLf & "        0, 0,"
        strQuery &= vbCrLf & "        NVL((SELECT "
        strQuery &= vbCrLf & "         SUM(MOVIMENTI.QTA_PREC_TOT + (MOVIMENTI.QTA * DECODE(MOVIMENTI.TIPO,'U', -1, 1)))"
        strQuery &= vbCrLf & "         FROM"
        strQuery &= vbCrLf & "         V_VENDITE VENDITE,"
        strQuery &= vbCrLf & "         #V_MOVIMENTI# MOVIMENTI"
        strQuery &= vbCrLf & "         WHERE"
        strQuery &= vbCrLf & "         VENDITE.IDDOC = ARTICOLI_INVENTARIO.IDINVENTARIO"
        strQuery &= vbCrLf & "         AND"
        strQuery &= vbCrLf & "         VENDITE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        strQuery &= vbCrLf & "         AND"
        strQuery &= vbCrLf & "         VENDITE.IDSTATO = 0"
        strQuery &= vbCrLf & "         AND"
        strQuery &= vbCrLf & "         VENDITE.IDVEND = MOVIMENTI.IDVEND"
        strQuery &= vbCrLf & "        ),0)) AS QTA_CONTATA,"
        ' Price and discount columns are set to 0 here and in every other builder, so each row has
        ' the columns its target table expects in the right positions.
        strQuery &= vbCrLf & " 0 AS IDPREZZO,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO1,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO2"
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " ("
        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " ARTICOLI_DATA_INV.IDINVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI_DATA_INV.IDARTICOLO,"
        strQuery &= vbCrLf & " ARTICOLI_DATA_INV.DATA_INVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI_DATA_INV.COSTO_LORDO,"
        strQuery &= vbCrLf & " ARTICOLI_DATA_INV.COSTO_NETTO,"
        strQuery &= vbCrLf & " ARTICOLI_DATA_INV.IDTIP_DOC_INVENTARIO,"
        ' When no earlier inventory exists the lower bound falls back to 10000 days before the
        ' inventory date, so the movement windows in the other builders still compare against a
        ' date; a NULL bound would match no document at all.
        strQuery &= vbCrLf & " NVL(ARTICOLI_DATA_INV.DATA_INVENTARIO_PRECEDENTE, DATA_INVENTARIO - 10000) AS DATA_INVENTARIO_PRECEDENTE,"
        ' DECODE treats NULL as equal to NULL, so a missing previous date yields id 0. Otherwise
        ' the id is the highest IDDOC of the same document type inserted exactly on that date, or
        ' 0 if none is found.
        strQuery &= vbCrLf & " DECODE(ARTICOLI_DATA_INV.DATA_INVENTARIO_PRECEDENTE, NULL, 0,"
        strQuery &= vbCrLf & "        NVL((SELECT MAX(IDDOC) FROM V_DOCUMENTI "
        strQuery &= vbCrLf & "             WHERE "
        strQuery &= vbCrLf & "             IDTIP_DOC = ARTICOLI_DATA_INV.IDTIP_DOC_INVENTARIO "
        strQuery &= vbCrLf & "             AND "
        strQuery &= vbCrLf & "             DATA_INS = ARTICOLI_DATA_INV.DATA_INVENTARIO_PRECEDENTE), 0)) AS IDINVENTARIO_PRECEDENTE "
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " ("
        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " ARTICOLI_BASE.IDINVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI_BASE.IDARTICOLO,"

        ' Costs come from the table function F_TABLE_COSTO_ARTICOLO for the article at the
        ' inventory date; MAX with NVL reduces its output to one value and gives 0 when it returns
        ' no rows. The function is called once for each cost column.
        strQuery &= vbCrLf & " (SELECT NVL(MAX(COSTO_LORDO),0) FROM TABLE(F_TABLE_COSTO_ARTICOLO(ARTICOLI_BASE.IDARTICOLO, ARTICOLI_BASE.DATA_INVENTARIO))) AS COSTO_LORDO,"
        strQuery &= vbCrLf & " (SELECT NVL(MAX(COSTO_NETTO),0) FROM TABLE(F_TABLE_COSTO_ARTICOLO(ARTICOLI_BASE.IDARTICOLO, ARTICOLI_BASE.DATA_INVENTARIO))) AS COSTO_NETTO,"
        strQuery &= vbCrLf & " ARTICOLI_BASE.DATA_INVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI_BASE.IDTIP_DOC_INVENTARIO,"
        ' The previous inventory date is the latest DATA_INS among documents of the same inventory
        ' type that contain this article and are strictly earlier than the current inventory date,
        ' so the current document never becomes its own predecessor. Articles never inventoried
        ' before get NULL here.
        strQuery &= vbCrLf & " (SELECT "
        strQuery &= vbCrLf & "  MAX(DOCUMENTI.DATA_INS) AS DATA_ULTIMO_INVENTARIO"
        strQuery &= vbCrLf & "  FROM "
        strQuery &= vbCrLf & "  V_DOCUMENTI DOCUMENTI, V_VENDITE VENDITE"
        strQuery &= vbCrLf & "  WHERE"
        strQuery &= vbCrLf & "  DOCUMENTI.IDTIP_DOC = ARTICOLI_BASE.IDTIP_DOC_INVENTARIO"
        strQuery &= vbCrLf & "  AND"
        strQuery &= vbCrLf & "  VENDITE.IDDOC = DOCUMENTI.IDDOC"
        strQuery &= vbCrLf & "  AND"
        strQuery &= vbCrLf & "  VENDITE.IDARTICOLO = ARTICOLI_BASE.IDARTICOLO"
        strQuery &= vbCrLf & "  AND"
        strQuery &= vbCrLf & "  DOCUMENTI.DATA_INS < ARTICOLI_BASE.DATA_INVENTARIO"
        strQuery &= vbCrLf & "  ) AS DATA_INVENTARIO_PRECEDENTE"
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " ("
        ' Base list: active articles (IDSTATO 0) with IDTIPO_GIACENZA 1 that are linked, through
        ' ARTICOLI_TIPO_CAUSALE rows with TIPO_MOVIMENTO 'E', to a TIPO_CAUSALE whose CARICO is
        ' 'A'. An article with several such links yields one row per link; the other builders read
        ' INV_ARTICOLI through SELECT DISTINCT, so those repeats do not multiply their sums.
        strQuery &= vbCrLf & " select"
        strQuery &= vbCrLf & " #IDDOC# AS IDINVENTARIO,"
        ' The inventory date is the DATA_INS of document IdDoc itself and becomes the upper bound
        ' of every movement window.
        strQuery &= vbCrLf & " (SELECT DATA_INS FROM V_DOCUMENTI WHERE IDDOC = #IDDOC#) AS DATA_INVENTARIO,"
        strQuery &= vbCrLf & " ARTICOLI.IDARTICOLO,"
        strQuery &= vbCrLf & " #IDTIP_DOC# AS IDTIP_DOC_INVENTARIO"
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " ARTICOLI, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE"
        strQuery &= vbCrLf & " WHERE"
        strQuery &= vbCrLf & " ARTICOLI.IDSTATO = 0"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " ARTICOLI.IDTIPO_GIACENZA = 1"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " TIPO_CAUSALE.CARICO = 'A'"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO"
        strQuery &= vbCrLf & " ) ARTICOLI_BASE"
        strQuery &= vbCrLf & " ) ARTICOLI_DATA_INV"
        strQuery &= vbCrLf & " ) ARTICOLI_INVENTARIO"

        ' Placeholders receive the numeric ids; #IDDOC# occurs twice in the innermost level and
        ' both are replaced.
        strQuery = strQuery.Replace("#IDDOC#", IdDoc.ToString)
        strQuery = strQuery.Replace("#IDTIP_DOC#", IdTipDoc.ToString)

        ' The text is written against V_VENDITE and V_DOCUMENTI and redirected here to the VENDITE
        ' and DOCUMENTI tables; V_MOVIMENTI and V_MOVIMENTI_PROV contain neither name, so they are
        ' untouched.
        strQuery = strQuery.Replace("V_VENDITE", "VENDITE")
        strQuery = strQuery.Replace("V_DOCUMENTI", "DOCUMENTI")

        ' Only the counted quantity depends on the document type: DocumentoINVENTARIO reads
        ' V_MOVIMENTI, any other type reads V_MOVIMENTI_PROV.
        If IdTipDoc = ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoINVENTARIO Then
            strQuery = strQuery.Replace("#V_MOVIMENTI#", "V_MOVIMENTI")
        Else
            strQuery = strQuery.Replace("#V_MOVIMENTI#", "V_MOVIMENTI_PROV")
        End If

        Return strQuery
    End Function

    ''' <summary>
    ''' Received quantities per article, taken from live rows (IDSTATO 0) of documents of type 22.
    ''' It reads INV_ARTICOLI, so it returns rows only after that table has been filled for IdDoc.
    ''' </summary>
    Private Function QueryCreateInventarioINV_ENTRATE(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String

        Dim strQuery As String = ""

        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        strQuery &= vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        strQuery &= vbCrLf & " 0 AS IDPREZZO,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO1,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO2"
        strQuery &= vbCrLf & " FROM"
        ' Outer side of the join: one row per distinct article of this inventory, which fixes how
        ' many rows the result has.
        strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        strQuery &= vbCrLf & " ("
        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        ' Each row is rescaled to the article's unit scale: QTA 5 with row SCALA_UDM 3 and article
        ' SCALA_UDM 1 gives 5 * 10^2 = 500; with equal scales the quantity is unchanged.
        strQuery &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        strQuery &= vbCrLf & " V_DOCUMENTI DOCUMENTI,"
        strQuery &= vbCrLf & " V_VENDITE VENDITE, ARTICOLI"
        strQuery &= vbCrLf & " WHERE"
        strQuery &= vbCrLf & " DOCUMENTI.IDTIP_DOC = 22"
        strQuery &= vbCrLf & " AND"
        ' The lower bound is inclusive and the upper exclusive, so a document dated exactly on the
        ' previous inventory date counts in this period and one dated on the current inventory
        ' date does not; consecutive periods therefore do not overlap.
        strQuery &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDSTATO = 0"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        strQuery &= vbCrLf & " GROUP BY"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        strQuery &= vbCrLf & " ) DETTAGLIO"
        strQuery &= vbCrLf & " WHERE"
        ' The Oracle (+) marks DETTAGLIO as the optional side, so articles without movements keep
        ' their row and NVL turns the missing sum into 0.
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        strQuery = strQuery.Replace("V_VENDITE", "VENDITE")
        strQuery = strQuery.Replace("V_DOCUMENTI", "DOCUMENTI")

        Return strQuery
    End Function

    ''' <summary>
    ''' Same shape, window, live-row filter and unit rescaling as the received-goods query, but
    ''' summing documents of type 36.
    ''' </summary>
    Private Function QueryCreateInventarioINV_ENTRATE_AUTO(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String

        Dim strQuery As String = ""

        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        strQuery &= vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        strQuery &= vbCrLf & " 0 AS IDPREZZO,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO1,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO2"
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        strQuery &= vbCrLf & " ("
        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        strQuery &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        strQuery &= vbCrLf & " V_DOCUMENTI DOCUMENTI,"
        strQuery &= vbCrLf & " V_VENDITE VENDITE, ARTICOLI"
        strQuery &= vbCrLf & " WHERE"
        strQuery &= vbCrLf & " DOCUMENTI.IDTIP_DOC = 36"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDSTATO = 0"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        strQuery &= vbCrLf & " GROUP BY"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        strQuery &= vbCrLf & " ) DETTAGLIO"
        strQuery &= vbCrLf & " WHERE"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        strQuery = strQuery.Replace("V_VENDITE", "VENDITE")
        strQuery = strQuery.Replace("V_DOCUMENTI", "DOCUMENTI")

        Return strQuery
    End Function

    ''' <summary>
    ''' Returns True when PROPRIETA_GENERALI holds a FLG_SCARICO_IMMEDIATO row whose value is
    ''' 'ABILITATO'; a missing row, any other value, or an exception raised by the query leaves the
    ''' result False.
    ''' </summary>
    Private Function FlagScaricoImmediato(Connection As IConnection) As Boolean
        FlagScaricoImmediato = False
        Dim strQuery As String
        Try
            strQuery = "select * from proprieta_generali where proprieta = 'FLG_SCARICO_IMMEDIATO' and valore = 'ABILITATO'"
            Dim rs As IRecordSet
            rs = Connection.ExecuteQuery(strQuery)
            ' Only the existence of a matching row matters; its columns are never read.
            FlagScaricoImmediato = (Not rs.EOF)
            rs.Close()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' With the flag set, returns are summed from documents of type 12 over the same window and
    ''' scaling as the other movement queries; with it unset every article still gets a row with QTA
    ''' 0, so INV_ENTRATE_RESI holds one row per distinct article of the inventory either way.
    ''' </summary>
    Private Function QueryCreateInventarioINV_ENTRATE_RESI(Connection As IConnection, ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String

        Dim strQuery As String = ""

        If FlagScaricoImmediato(Connection) Then
            strQuery &= vbCrLf & " SELECT"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
            strQuery &= vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
            strQuery &= vbCrLf & " 0 AS IDPREZZO,"
            strQuery &= vbCrLf & " 0 AS PRC_SCONTO1,"
            strQuery &= vbCrLf & " 0 AS PRC_SCONTO2"
            strQuery &= vbCrLf & " FROM"
            strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
            strQuery &= vbCrLf & " ("
            strQuery &= vbCrLf & " SELECT"
            strQuery &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
            strQuery &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
            strQuery &= vbCrLf & " FROM"
            strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
            strQuery &= vbCrLf & " V_DOCUMENTI DOCUMENTI,"
            strQuery &= vbCrLf & " V_VENDITE VENDITE, ARTICOLI"
            strQuery &= vbCrLf & " WHERE"
            strQuery &= vbCrLf & " DOCUMENTI.IDTIP_DOC = 12"
            strQuery &= vbCrLf & " AND"
            strQuery &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
            strQuery &= vbCrLf & " AND"
            strQuery &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
            strQuery &= vbCrLf & " AND"
            strQuery &= vbCrLf & " VENDITE.IDSTATO = 0"
            strQuery &= vbCrLf & " AND"
            strQuery &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
            strQuery &= vbCrLf & " AND"
            strQuery &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
            strQuery &= vbCrLf & " AND"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
            strQuery &= vbCrLf & " GROUP BY"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
            strQuery &= vbCrLf & " ) DETTAGLIO"
            strQuery &= vbCrLf & " WHERE"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

            strQuery = strQuery.Replace("V_VENDITE", "VENDITE")
            strQuery = strQuery.Replace("V_DOCUMENTI", "DOCUMENTI")
        Else
            ' The zero-quantity branch keeps the same six columns in the same order, so the SELECT
            ' * insert still lines up with the table.
            strQuery &= vbCrLf & " SELECT"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
            strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
            strQuery &= vbCrLf & " 0 AS QTA,"
            strQuery &= vbCrLf & " 0 AS IDPREZZO,"
            strQuery &= vbCrLf & " 0 AS PRC_SCONTO1,"
            strQuery &= vbCrLf & " 0 AS PRC_SCONTO2"
            strQuery &= vbCrLf & " FROM"
            strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI"
        End If

        Return strQuery
    End Function

    ''' <summary>
    ''' Outgoing quantities, built like the received-goods query with the same window, live-row
    ''' filter, unit rescaling and outer join, but from documents of type 26.
    ''' </summary>
    Private Function QueryCreateInventarioINV_USCITE(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String
        Dim strQuery As String = ""

        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        strQuery &= vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        strQuery &= vbCrLf & " 0 AS IDPREZZO,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO1,"
        strQuery &= vbCrLf & " 0 AS PRC_SCONTO2"
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        strQuery &= vbCrLf & " ("
        strQuery &= vbCrLf & " SELECT"
        strQuery &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        strQuery &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        strQuery &= vbCrLf & " FROM"
        strQuery &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        strQuery &= vbCrLf & " V_DOCUMENTI DOCUMENTI,"
        strQuery &= vbCrLf & " V_VENDITE VENDITE, ARTICOLI"
        strQuery &= vbCrLf & " WHERE"
        strQuery &= vbCrLf & " DOCUMENTI.IDTIP_DOC = 26"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDSTATO = 0"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        strQuery &= vbCrLf & " AND"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        strQuery &= vbCrLf & " GROUP BY"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        strQuery &= vbCrLf & " ) DETTAGLIO"
        strQuery &= vbCrLf & " WHERE"
        strQuery &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        strQuery = strQuery.Replace("V_VENDITE", "VENDITE")
        strQuery = strQuery.Replace("V_DOCUMENTI", "DOCUMENTI")

        Return strQuery
    End Function

#End Region

End Module
