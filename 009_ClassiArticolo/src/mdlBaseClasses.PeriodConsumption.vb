' Installs in the connected Oracle schema a chain of object types and table functions that report
' stock consumption, expected stock quantity and its cost as of a given date.
' F_TABLE_CONSUMI_ALLA_DATA_E pairs each stock article with the selling articles that consumed it
' since the last count. F_TABLE_SIMULAZIONE_QTA_E reads that result and adds the count quantity
' and the document movements to get qta_attesa. f_table_simulazione_cst_e reads the quantity
' function and prices each row through f_table_costo_articolo. Each function depends on the types
' and functions created before it, so the order of statements here must be kept.
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports Priradex.Data
Imports System.Math

Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' Runs only statements on the given connection and returns nothing. Object types are created
    ''' only when user_types shows them missing. All three functions are sent with CREATE OR REPLACE
    ''' on every call, so each run recompiles them from the text built here. Because the statements
    ''' run one after another, a failure partway through leaves the earlier objects in place.
    ''' </summary>
    Private Sub CheckCreateConsumiPeriodo(ByVal oConnection As IConnection)
        Dim cSQLString As String = ""
        Dim oRecordSet As IRecordSet

        ' user_types lists only types owned by the connected user. Oracle stores unquoted names in
        ' upper case, so the literal must stay upper case to match.
        cSQLString = "select "
        cSQLString += " type_name "
        cSQLString += " from "
        cSQLString += " user_types "
        cSQLString += " where "
        cSQLString += " type_name = 'OBJ_ROW_CONSUMI_PERIODO_E'"

        oRecordSet = oConnection.ExecuteQuery(cSQLString)
        ' EOF right after the query means no row came back, so the type does not exist yet.
        If oRecordSet.EOF = True Then
            ' An existing type is never altered. Editing this attribute list does not change a
            ' schema where the type already exists. The constructor call at the end of
            ' F_TABLE_CONSUMI_ALLA_DATA_E passes values by position and must follow this order.
            cSQLString = "CREATE OR REPLACE TYPE OBJ_ROW_CONSUMI_PERIODO_E AS OBJECT (IDARTICOLO_VEN NUMBER, IDUDM_VEN NUMBER, SCALA_UDM_VEN NUMBER, QTA_VENDUTA NUMBER, IDARTICOLO NUMBER, IDUDM NUMBER, SCALA_UDM NUMBER, QTA_CONSUMATA NUMBER)"
            oConnection.ExecuteNonQuery(cSQLString, False)
        End If
        ' The record set is closed before the variable is reused for the next lookup.
        oRecordSet.Close()

        cSQLString = "select "
        cSQLString += " type_name "
        cSQLString += " from "
        cSQLString += " user_types "
        cSQLString += " where "
        cSQLString += " type_name = 'OBJ_TABLE_CONSUMI_PERIODO_E'"

        oRecordSet = oConnection.ExecuteQuery(cSQLString)
        If oRecordSet.EOF = True Then
            ' The collection type is created after its row type because it is declared as a table
            ' of that type.
            cSQLString = "CREATE OR REPLACE TYPE OBJ_TABLE_CONSUMI_PERIODO_E AS TABLE OF OBJ_ROW_CONSUMI_PERIODO_E"
            oConnection.ExecuteNonQuery(cSQLString, False)
        End If
        oRecordSet.Close()

        ' Returns one row per stock article and selling article pair, holding the quantity sold
        ' and the stock quantity it consumed since the last count before ddatalimite. Unqualified
        ' type names inside the body resolve in the function owner's schema, the connected user's,
        ' where the types above are made.
        cSQLString = "CREATE OR REPLACE FUNCTION F_TABLE_CONSUMI_ALLA_DATA_E(ddatalimite IN DATE) RETURN OBJ_TABLE_CONSUMI_PERIODO_E"
        cSQLString += vbCrLf + " IS"
        ' v_tab is the collection the function returns. It is filled one element per cursor row.
        cSQLString += vbCrLf + "  v_tab obj_table_consumi_periodo_e;"
        cSQLString += vbCrLf + " BEGIN"
        ' The collection must be initialised before EXTEND. Calling EXTEND on a null collection
        ' raises COLLECTION_IS_NULL in PL/SQL.
        cSQLString += vbCrLf + " v_tab := obj_table_consumi_periodo_e();"
        cSQLString += vbCrLf + " FOR curconsumi IN"
        ' NVL around the sums turns the null sum of a stock article with no matching sales into 0.
        cSQLString += vbCrLf + " (SELECT consumi.idarticolo_ven,consumi.idudm_ven,consumi.scala_udm_ven,NVL(SUM(consumi.qta_venduta),0) AS qta_venduta,"
        cSQLString += vbCrLf + " v_articoli_magazzino.idarticolo,v_articoli_magazzino.idudm,v_articoli_magazzino.scala_udm,NVL(SUM(consumi.qta_consumata),0) AS qta_consumata"
        ' v_articoli_magazzino is outer-joined to the consumi subquery, so every stock article
        ' yields at least one row, with null selling-article columns when nothing consumed it.
        cSQLString += vbCrLf + " FROM v_articoli_magazzino,"
        ' First branch: the sold article is the stock article itself. The sold quantity is
        ' rescaled from the line's scala_udm to the stock article's scala_udm.
        cSQLString += vbCrLf + " (SELECT vendite.idarticolo as idarticolo_ven,vendite.idudm as idudm_ven,vendite.scala_udm as scala_udm_ven,"
        cSQLString += vbCrLf + " sum(vendite.qta) as qta_venduta,articoli_magazzino.idarticolo,articoli_magazzino.idudm,articoli_magazzino.scala_udm,"
        ' The factor is 10 raised to the scale difference. For example, a line of qta 5 with
        ' scala_udm 3 on an article kept at scala_udm 0 gives 5 × 10^3 = 5000.
        cSQLString += vbCrLf + " SUM(vendite.qta * POWER(10,vendite.scala_udm-articoli_magazzino.scala_udm)) AS qta_consumata"
        cSQLString += vbCrLf + " FROM v_documenti documenti,v_vendite vendite,"
        ' Builds, per stock article, the window data_inizio to data_fine in which its document
        ' lines are counted.
        cSQLString += vbCrLf + " (SELECT data_ultimo_inventario.idinventario AS idultimo_inventario,data_ultimo_inventario.data_ultimo_inventario,"
        cSQLString += vbCrLf + " articoli_con_giacenza.idarticolo,articoli_con_giacenza.idudm,articoli_con_giacenza.scala_udm,ultimo_inventario.idinventario,"
        cSQLString += vbCrLf + " ultimo_inventario.data_inventario,"
        ' An article that is in the selected count starts at that count's date. Otherwise it
        ' starts at its earliest status-0 line on a type 22 or 36 document since the count date.
        ' If there is no such line, MIN returns null, every date comparison fails, and that
        ' article contributes no sales.
        cSQLString += vbCrLf + " DECODE(ultimo_inventario.idinventario,NULL,(SELECT MIN(vendite.data_ins) FROM v_documenti documenti, v_vendite vendite"
        cSQLString += vbCrLf + " WHERE vendite.idarticolo = articoli_con_giacenza.idarticolo AND documenti.idtip_doc IN (22, 36)"
        cSQLString += vbCrLf + " AND documenti.idstato = 0 AND documenti.data_ins >= data_ultimo_inventario.data_ultimo_inventario"
        cSQLString += vbCrLf + " AND vendite.idstato = 0 AND vendite.data_ins >= data_ultimo_inventario.data_ultimo_inventario"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc),ultimo_inventario.data_inventario) AS data_inizio,"
        cSQLString += vbCrLf + " data_ultimo_inventario.data_fine FROM v_articoli_magazzino articoli_con_giacenza,"
        ' ultimo_inventario holds one row per article of the count with the highest idinventario
        ' among counts dated strictly before ddatalimite. That is the highest id, which need not
        ' be the latest date.
        cSQLString += vbCrLf + " (SELECT inventario.idinventario,inventario.data_inventario,inventario.idarticolo,sum(inventario.qta_contata) AS qta_inizio"
        cSQLString += vbCrLf + " FROM inventario,(SELECT MAX(idinventario) AS idinventario FROM inventario WHERE data_inventario < ddatalimite) numero_ultimo_inventario"
        cSQLString += vbCrLf + " WHERE inventario.idinventario = numero_ultimo_inventario.idinventario group by inventario.idinventario,inventario.data_inventario,inventario.idarticolo) ultimo_inventario,"
        ' If no count precedes ddatalimite, this subquery still returns one row through the outer
        ' join, with the same fallback start date used by the quantity function.
        cSQLString += vbCrLf + " (SELECT NVL(MAX(inventario.data_inventario),to_date('01-01-2000','DD-MM-YYYY')) AS data_ultimo_inventario,numero_ultimo_inventario.data_fine,numero_ultimo_inventario.idinventario FROM inventario,"
        ' data_fine is ddatalimite itself, and the later filters use <=, so lines dated at the
        ' limit are included.
        cSQLString += vbCrLf + " (SELECT ddatalimite AS data_fine,MAX(idinventario) AS idinventario FROM inventario WHERE data_inventario < ddatalimite) numero_ultimo_inventario"
        cSQLString += vbCrLf + " WHERE numero_ultimo_inventario.idinventario = inventario.idinventario(+)"
        cSQLString += vbCrLf + " GROUP BY numero_ultimo_inventario.data_fine,numero_ultimo_inventario.idinventario) data_ultimo_inventario"
        ' The outer join keeps articles absent from the selected count, with null idinventario,
        ' which sends them to the DECODE fallback above.
        cSQLString += vbCrLf + " WHERE articoli_con_giacenza.idarticolo = ultimo_inventario.idarticolo(+)) articoli_magazzino"
        ' Both the document date and the line date must fall inside the article's window, and both
        ' must have idstato 0. Only document types 10 and 2 count as sales here.
        cSQLString += vbCrLf + " WHERE (documenti.idtip_doc = 10 or documenti.idtip_doc = 2) AND documenti.idstato = 0 AND documenti.data_ins >= articoli_magazzino.data_inizio AND documenti.data_ins <= articoli_magazzino.data_fine"
        cSQLString += vbCrLf + " AND vendite.idarticolo = articoli_magazzino.idarticolo AND vendite.idstato = 0 AND vendite.data_ins >= articoli_magazzino.data_inizio AND vendite.data_ins <= articoli_magazzino.data_fine"
        ' Excludes sold articles that have expanded bill rows for the bill id
        ' f_iddistinta_articolo returns for the line date. Those sales are handled by the second
        ' branch instead, so no sale is counted twice.
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc AND NOT EXISTS (SELECT NULL FROM distinta_base_espansa WHERE idarticolo = vendite.idarticolo AND iddistinta = f_iddistinta_articolo(vendite.idarticolo, vendite.data_ins))"
        cSQLString += vbCrLf + " AND vendite.idarticolo = articoli_magazzino.idarticolo"
        cSQLString += vbCrLf + " GROUP BY vendite.idarticolo, vendite.idudm, vendite.scala_udm,articoli_magazzino.idarticolo,articoli_magazzino.idudm,articoli_magazzino.scala_udm"
        ' UNION ALL keeps rows from both branches. The outer GROUP BY then adds together any rows
        ' for the same pair.
        cSQLString += vbCrLf + " UNION ALL"
        ' Second branch: a sold parent article consumes its components from distinta_base_espansa.
        ' Each component is reported as the stock article.
        cSQLString += vbCrLf + " SELECT vendite.idarticolo as idarticolo_ven,vendite.idudm as idudm_ven,vendite.scala_udm as scala_udm_ven,SUM(vendite.qta) as qta_venduta,"
        ' Consumption is the sold quantity times the component quantity, with no scale conversion.
        ' For example, 4 sold × 0.25 per parent = 1.
        cSQLString += vbCrLf + " articoli_magazzino.idarticolo,articoli_magazzino.idudm,articoli_magazzino.scala_udm,SUM (vendite.qta * distinta_base_espansa.qta) AS qta_consumata"
        cSQLString += vbCrLf + " FROM v_documenti documenti,v_vendite vendite,distinta_base_espansa,"
        cSQLString += vbCrLf + " (SELECT data_ultimo_inventario.idinventario AS idultimo_inventario, data_ultimo_inventario.data_ultimo_inventario, articoli_con_giacenza.idarticolo,"
        cSQLString += vbCrLf + " articoli_con_giacenza.idudm,articoli_con_giacenza.scala_udm,ultimo_inventario.idinventario,ultimo_inventario.data_inventario,"
        cSQLString += vbCrLf + " DECODE(ultimo_inventario.idinventario,NULL, (SELECT MIN(vendite.data_ins) FROM v_documenti documenti,v_vendite vendite"
        cSQLString += vbCrLf + " WHERE vendite.idarticolo = articoli_con_giacenza.idarticolo AND documenti.idtip_doc IN (22, 36)"
        cSQLString += vbCrLf + " AND documenti.idstato = 0 AND documenti.data_ins >= data_ultimo_inventario.data_ultimo_inventario"
        cSQLString += vbCrLf + " AND vendite.idstato = 0 AND vendite.data_ins >= data_ultimo_inventario.data_ultimo_inventario"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc), ultimo_inventario.data_inventario) AS data_inizio, data_ultimo_inventario.data_fine"
        cSQLString += vbCrLf + " FROM v_articoli_magazzino articoli_con_giacenza,"
        cSQLString += vbCrLf + " (SELECT inventario.idinventario,inventario.data_inventario, inventario.idarticolo, sum(inventario.qta_contata) AS qta_inizio"
        cSQLString += vbCrLf + " FROM inventario, (SELECT MAX(idinventario) AS idinventario FROM inventario WHERE data_inventario < ddatalimite) numero_ultimo_inventario"
        cSQLString += vbCrLf + " WHERE inventario.idinventario = numero_ultimo_inventario.idinventario group by inventario.idinventario,inventario.data_inventario, inventario.idarticolo) ultimo_inventario,"
        cSQLString += vbCrLf + " (SELECT NVL(MAX(inventario.data_inventario),to_date('01-01-2000','DD-MM-YYYY')) AS data_ultimo_inventario, numero_ultimo_inventario.data_fine, numero_ultimo_inventario.idinventario"
        cSQLString += vbCrLf + " FROM inventario,(SELECT ddatalimite AS data_fine,MAX(idinventario) AS idinventario FROM inventario WHERE data_inventario < ddatalimite) numero_ultimo_inventario"
        cSQLString += vbCrLf + " WHERE numero_ultimo_inventario.idinventario = inventario.idinventario(+)"
        cSQLString += vbCrLf + " GROUP BY numero_ultimo_inventario.data_fine, numero_ultimo_inventario.idinventario) data_ultimo_inventario"
        cSQLString += vbCrLf + " WHERE articoli_con_giacenza.idarticolo = ultimo_inventario.idarticolo(+)) articoli_magazzino"
        cSQLString += vbCrLf + " WHERE (documenti.idtip_doc = 10 or documenti.idtip_doc = 2) AND documenti.idstato = 0 AND documenti.data_ins >= articoli_magazzino.data_inizio AND documenti.data_ins <= articoli_magazzino.data_fine"
        cSQLString += vbCrLf + " AND vendite.idstato = 0 AND vendite.data_ins >= articoli_magazzino.data_inizio AND vendite.data_ins <= articoli_magazzino.data_fine "
        ' A bill row applies only when the sale line date is inside its validity range. A null
        ' fine_validita leaves the range open at the end.
        cSQLString += vbCrLf + " AND vendite.data_ins >= distinta_base_espansa.inizio_validita AND "
        cSQLString += vbCrLf + " (distinta_base_espansa.fine_validita IS NULL OR vendite.data_ins <= distinta_base_espansa.fine_validita)"
        ' Links the sold article to the bill as parent and the bill component to the stock article
        ' whose window is being used.
        cSQLString += vbCrLf + " AND vendite.idarticolo = distinta_base_espansa.idarticolo_padre"
        cSQLString += vbCrLf + " AND distinta_base_espansa.idarticolo = articoli_magazzino.idarticolo"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc"
        cSQLString += vbCrLf + " GROUP BY vendite.idarticolo, vendite.idudm, vendite.scala_udm,articoli_magazzino.idarticolo, articoli_magazzino.idudm, articoli_magazzino.scala_udm) consumi"
        cSQLString += vbCrLf + " WHERE v_articoli_magazzino.idarticolo = consumi.idarticolo(+)"
        ' Grouping on the pair merges the first-branch and second-branch rows for the same stock
        ' and selling article.
        cSQLString += vbCrLf + " GROUP BY consumi.idarticolo_ven, consumi.idudm_ven, consumi.scala_udm_ven, v_articoli_magazzino.idarticolo, v_articoli_magazzino.idudm, v_articoli_magazzino.scala_udm)"
        cSQLString += vbCrLf + " LOOP"
        ' EXTEND adds one empty slot, and LAST indexes it, so each cursor row is appended in fetch
        ' order.
        cSQLString += vbCrLf + " v_tab.EXTEND;"
        cSQLString += vbCrLf + " v_tab (v_tab.LAST) := obj_row_consumi_periodo_e (curconsumi.idarticolo_ven, curconsumi.idudm_ven, curconsumi.scala_udm_ven, curconsumi.qta_venduta, curconsumi.idarticolo, curconsumi.idudm, curconsumi.scala_udm, curconsumi.qta_consumata);"
        cSQLString += vbCrLf + " END LOOP;"
        cSQLString += vbCrLf + " RETURN v_tab;"
        cSQLString += vbCrLf + " END;"
        ' Collapses the text to one line before it is sent. This keeps the PL/SQL valid only while
        ' the text has no "--" comment, which would otherwise swallow everything after it.
        cSQLString = cSQLString.Replace(vbCrLf, " ")

        ' Recompiled on every call, so edits to the text above take effect the next time this
        ' method runs.
        oConnection.ExecuteNonQuery(cSQLString, False)

        cSQLString = "select "
        cSQLString += " type_name "
        cSQLString += " from "
        cSQLString += " user_types "
        cSQLString += " where "
        cSQLString += " type_name = 'OBJ_ROW_SIMULAZIONE_QTA_E'"

        oRecordSet = oConnection.ExecuteQuery(cSQLString)
        If oRecordSet.EOF = True Then
            ' Row type for F_TABLE_SIMULAZIONE_QTA_E. The constructor call in that function passes
            ' its 21 values in this attribute order.
            cSQLString = "CREATE OR REPLACE TYPE OBJ_ROW_SIMULAZIONE_QTA_E AS OBJECT (IDINVENTARIO NUMBER, DATA_INVENTARIO DATE, IDARTICOLO NUMBER, IDUDM NUMBER,SCALA_UDM NUMBER, IDTIP_DOC_INVENTARIO NUMBER, DATA_INVENTARIO_PRECEDENTE DATE, IDINVENTARIO_PRECEDENTE NUMBER, QTA_INIZIALE NUMBER, QTA_ENTRATA NUMBER, QTA_ENTRATA_AUTO NUMBER, QTA_USCITA NUMBER, QTA_DEPERITA NUMBER, QTA_TRASFERITA NUMBER, QTA_CONSUMATA NUMBER, QTA_ATTESA NUMBER, TIPO_RIGA NUMBER, IDARTICOLO_VEN NUMBER, IDUDM_VEN NUMBER, SCALA_UDM_VEN NUMBER, QTA_ARTICOLO_VEN NUMBER)"
            oConnection.ExecuteNonQuery(cSQLString, False)
        End If
        oRecordSet.Close()

        cSQLString = "select "
        cSQLString += " type_name "
        cSQLString += " from "
        cSQLString += " user_types "
        cSQLString += " where "
        cSQLString += " type_name = 'OBJ_TABLE_SIMULAZIONE_QTA_E'"

        oRecordSet = oConnection.ExecuteQuery(cSQLString)
        If oRecordSet.EOF = True Then
            ' Depends on OBJ_ROW_SIMULAZIONE_QTA_E, which is created just above when missing.
            cSQLString = "CREATE OR REPLACE TYPE OBJ_TABLE_SIMULAZIONE_QTA_E AS TABLE OF OBJ_ROW_SIMULAZIONE_QTA_E"
            oConnection.ExecuteNonQuery(cSQLString, False)
        End If
        oRecordSet.Close()

        cSQLString = "select "
        cSQLString += " type_name "
        cSQLString += " from "
        cSQLString += " user_types "
        cSQLString += " where "
        cSQLString += " type_name = 'OBJ_ROW_SIMULAZIONE_CST_E'"

        oRecordSet = oConnection.ExecuteQuery(cSQLString)
        If oRecordSet.EOF = True Then
            ' Row type for f_table_simulazione_cst_e. It adds costo_lordo and costo_netto per
            ' unit, plus one cost column per quantity column, each for the lordo and the netto
            ' figure.
            cSQLString = "CREATE OR REPLACE TYPE OBJ_ROW_SIMULAZIONE_CST_E AS OBJECT  "
            cSQLString += " (IDINVENTARIO NUMBER, DATA_INVENTARIO DATE,"
            cSQLString += " IDARTICOLO NUMBER, IDUDM NUMBER,"
            cSQLString += " SCALA_UDM NUMBER, COSTO_LORDO NUMBER,"
            cSQLString += " COSTO_NETTO NUMBER, IDTIP_DOC_INVENTARIO NUMBER,"
            cSQLString += " DATA_INVENTARIO_PRECEDENTE DATE, IDINVENTARIO_PRECEDENTE NUMBER,"
            cSQLString += " QTA_INIZIALE NUMBER, QTA_ENTRATA NUMBER,"
            cSQLString += " QTA_ENTRATA_AUTO NUMBER, QTA_USCITA NUMBER,"
            cSQLString += " QTA_DEPERITA NUMBER, QTA_TRASFERITA NUMBER,"
            cSQLString += " QTA_CONSUMATA NUMBER, QTA_ATTESA NUMBER, "
            cSQLString += " COSTO_LORDO_INIZIALE NUMBER, COSTO_LORDO_ENTRATO NUMBER,"
            cSQLString += " COSTO_LORDO_ENTRATO_AUTO NUMBER, COSTO_LORDO_USCITO NUMBER,"
            cSQLString += " COSTO_LORDO_DEPERITO NUMBER, COSTO_LORDO_TRASFERITO NUMBER,"
            cSQLString += " COSTO_LORDO_CONSUMATO NUMBER, COSTO_LORDO_ATTESO NUMBER, "
            cSQLString += " COSTO_NETTO_INIZIALE NUMBER, COSTO_NETTO_ENTRATO NUMBER,"
            cSQLString += " COSTO_NETTO_ENTRATO_AUTO NUMBER, COSTO_NETTO_USCITO NUMBER,"
            cSQLString += " COSTO_NETTO_DEPERITO NUMBER, COSTO_NETTO_TRASFERITO NUMBER,"
            cSQLString += " COSTO_NETTO_CONSUMATO NUMBER, COSTO_NETTO_ATTESO NUMBER,"
            cSQLString += " TIPO_RIGA NUMBER, IDARTICOLO_VEN NUMBER,"
            cSQLString += " IDUDM_VEN NUMBER, SCALA_UDM_VEN NUMBER,"
            cSQLString += " QTA_ARTICOLO_VEN NUMBER)"
            oConnection.ExecuteNonQuery(cSQLString, False)
        End If
        oRecordSet.Close()

        cSQLString = "select "
        cSQLString += " type_name "
        cSQLString += " from "
        cSQLString += " user_types "
        cSQLString += " where "
        cSQLString += " type_name = 'OBJ_TABLE_SIMULAZIONE_CST_E'"

        oRecordSet = oConnection.ExecuteQuery(cSQLString)
        If oRecordSet.EOF = True Then
            cSQLString = "CREATE OR REPLACE TYPE OBJ_TABLE_SIMULAZIONE_CST_E AS TABLE OF OBJ_ROW_SIMULAZIONE_CST_E"
            oConnection.ExecuteNonQuery(cSQLString, False)
        End If
        oRecordSet.Close()

        cSQLString = ""
        ' Returns one row per stock article and selling article pair. It joins the count-based
        ' per-article figures i with the consumption rows v from F_TABLE_CONSUMI_ALLA_DATA_E for
        ' the same date.
        cSQLString = "CREATE OR REPLACE FUNCTION F_TABLE_SIMULAZIONE_QTA_E (ddatalimite IN DATE) RETURN obj_table_simulazione_qta_e"
        cSQLString += vbCrLf + " IS"
        cSQLString += vbCrLf + " v_tab   obj_table_simulazione_qta_e;"
        cSQLString += vbCrLf + " BEGIN"
        cSQLString += vbCrLf + " v_tab := obj_table_simulazione_qta_e();"
        cSQLString += vbCrLf + " FOR cursimulazione IN"
        cSQLString += vbCrLf + " (SELECT i.idinventario, i.data_inventario, i.idarticolo,"
        cSQLString += vbCrLf + " i.idtip_doc_inventario,"
        cSQLString += vbCrLf + " i.data_ultimo_inventario AS data_inventario_precedente,"
        cSQLString += vbCrLf + " i.idultimo_inventario AS idinventario_precedente, i.idudm,"
        cSQLString += vbCrLf + " i.scala_udm, i.qta_inizio AS qta_iniziale, i.qta_entrata,"
        cSQLString += vbCrLf + " i.qta_entrata_auto, i.qta_uscita, i.qta_deperita,"
        cSQLString += vbCrLf + " i.qta_trasferita, v.qta_consumata,"
        ' qta_attesa = qta_inizio + qta_entrata + qta_entrata_auto - qta_uscita - qta_deperita -
        ' qta_trasferita - qta_consumata. For example, 10 + 5 + 0 - 2 - 1 - 0 - 3 = 9. The i terms
        ' are wrapped in NVL, so the result is null only when no v row matched.
        cSQLString += vbCrLf + " i.qta_inizio"
        cSQLString += vbCrLf + " + i.qta_entrata"
        cSQLString += vbCrLf + " + i.qta_entrata_auto"
        cSQLString += vbCrLf + " - i.qta_uscita"
        cSQLString += vbCrLf + " - i.qta_deperita"
        cSQLString += vbCrLf + " - i.qta_trasferita"
        cSQLString += vbCrLf + " - v.qta_consumata AS qta_attesa,"
        ' The selling-article columns come from v. An article consumed by several selling articles
        ' yields several rows, each repeating the same i quantities.
        cSQLString += vbCrLf + " v.idarticolo_ven,"
        cSQLString += vbCrLf + " v.idudm_ven,"
        cSQLString += vbCrLf + " v.scala_udm_ven,"
        cSQLString += vbCrLf + " v.qta_venduta"
        ' articoli_inventario adds the five movement sums to the per-article base from the inner
        ' query. Every sum uses the same article window and status filters.
        cSQLString += vbCrLf + " FROM (SELECT articoli_inventario.idultimo_inventario,"
        cSQLString += vbCrLf + " articoli_inventario.data_ultimo_inventario,"
        cSQLString += vbCrLf + " articoli_inventario.idtip_doc_inventario,"
        cSQLString += vbCrLf + " articoli_inventario.idarticolo,"
        cSQLString += vbCrLf + " articoli_inventario.idinventario,"
        cSQLString += vbCrLf + " articoli_inventario.data_inventario,"
        cSQLString += vbCrLf + " articoli_inventario.idudm,"
        cSQLString += vbCrLf + " articoli_inventario.scala_udm,"
        cSQLString += vbCrLf + " articoli_inventario.qta_inizio,"
        cSQLString += vbCrLf + " articoli_inventario.data_inizio,"
        cSQLString += vbCrLf + " articoli_inventario.data_fine,"
        cSQLString += vbCrLf + " NVL"
        ' Sums the article's status-0 lines on type 22 documents inside the window, rescaled to
        ' the article's scala_udm. For example, two lines of qta 3 at scala_udm 1 on a scala_udm 0
        ' article give 30 + 30 = 60.
        cSQLString += vbCrLf + " ((SELECT SUM (  vendite.qta"
        cSQLString += vbCrLf + " * POWER (10,"
        cSQLString += vbCrLf + " vendite.scala_udm"
        cSQLString += vbCrLf + " - articoli_inventario.scala_udm"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " FROM v_documenti documenti, v_vendite vendite"
        cSQLString += vbCrLf + " WHERE documenti.idtip_doc = 22"
        cSQLString += vbCrLf + " AND documenti.idstato = 0"
        cSQLString += vbCrLf + " AND documenti.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND documenti.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.idarticolo ="
        cSQLString += vbCrLf + " articoli_inventario.idarticolo"
        cSQLString += vbCrLf + " AND vendite.idstato = 0"
        cSQLString += vbCrLf + " AND vendite.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND vendite.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc),"
        ' NVL makes an article with no matching lines report 0 rather than null. This keeps
        ' qta_attesa computable.
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS qta_entrata,"
        cSQLString += vbCrLf + " NVL"
        cSQLString += vbCrLf + " ((SELECT SUM (  vendite.qta"
        cSQLString += vbCrLf + " * POWER (10,"
        cSQLString += vbCrLf + " vendite.scala_udm"
        cSQLString += vbCrLf + " - articoli_inventario.scala_udm"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " FROM v_documenti documenti, v_vendite vendite"
        ' Same sum as qta_entrata, restricted to type 36 documents.
        cSQLString += vbCrLf + " WHERE documenti.idtip_doc = 36"
        cSQLString += vbCrLf + " AND documenti.idstato = 0"
        cSQLString += vbCrLf + " AND documenti.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND documenti.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.idarticolo ="
        cSQLString += vbCrLf + " articoli_inventario.idarticolo"
        cSQLString += vbCrLf + " AND vendite.idstato = 0"
        cSQLString += vbCrLf + " AND vendite.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND vendite.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc),"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS qta_entrata_auto,"
        cSQLString += vbCrLf + " NVL"
        cSQLString += vbCrLf + " ((SELECT SUM (  vendite.qta"
        cSQLString += vbCrLf + " * POWER (10,"
        cSQLString += vbCrLf + " vendite.scala_udm"
        cSQLString += vbCrLf + " - articoli_inventario.scala_udm"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " FROM v_documenti documenti, v_vendite vendite"
        ' Same sum, restricted to type 26 documents. It is subtracted in qta_attesa.
        cSQLString += vbCrLf + " WHERE documenti.idtip_doc = 26"
        cSQLString += vbCrLf + " AND documenti.idstato = 0"
        cSQLString += vbCrLf + " AND documenti.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND documenti.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.idarticolo ="
        cSQLString += vbCrLf + " articoli_inventario.idarticolo"
        cSQLString += vbCrLf + " AND vendite.idstato = 0"
        cSQLString += vbCrLf + " AND vendite.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND vendite.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc),"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS qta_uscita,"
        cSQLString += vbCrLf + " NVL"
        cSQLString += vbCrLf + " ((SELECT SUM (  vendite.qta"
        cSQLString += vbCrLf + " * POWER (10,"
        cSQLString += vbCrLf + " vendite.scala_udm"
        cSQLString += vbCrLf + " - articoli_inventario.scala_udm"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " FROM v_documenti documenti, v_vendite vendite"
        ' Same sum, restricted to type 30 documents. It is subtracted in qta_attesa.
        cSQLString += vbCrLf + " WHERE documenti.idtip_doc = 30"
        cSQLString += vbCrLf + " AND documenti.idstato = 0"
        cSQLString += vbCrLf + " AND documenti.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND documenti.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.idarticolo ="
        cSQLString += vbCrLf + " articoli_inventario.idarticolo"
        cSQLString += vbCrLf + " AND vendite.idstato = 0"
        cSQLString += vbCrLf + " AND vendite.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND vendite.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc),"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS qta_deperita,"
        cSQLString += vbCrLf + " NVL"
        cSQLString += vbCrLf + " ((SELECT SUM (  vendite.qta"
        cSQLString += vbCrLf + " * POWER (10,"
        cSQLString += vbCrLf + " vendite.scala_udm"
        cSQLString += vbCrLf + " - articoli_inventario.scala_udm"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " FROM v_documenti documenti, v_vendite vendite"
        ' Same sum, restricted to type 32 documents. It is subtracted in qta_attesa.
        cSQLString += vbCrLf + " WHERE documenti.idtip_doc = 32"
        cSQLString += vbCrLf + " AND documenti.idstato = 0"
        cSQLString += vbCrLf + " AND documenti.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND documenti.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.idarticolo ="
        cSQLString += vbCrLf + " articoli_inventario.idarticolo"
        cSQLString += vbCrLf + " AND vendite.idstato = 0"
        cSQLString += vbCrLf + " AND vendite.data_ins >="
        cSQLString += vbCrLf + " articoli_inventario.data_inizio"
        cSQLString += vbCrLf + " AND vendite.data_ins <="
        cSQLString += vbCrLf + " articoli_inventario.data_fine"
        cSQLString += vbCrLf + " AND vendite.iddoc = documenti.iddoc),"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS qta_trasferita"
        ' Builds the per-article base row from v_articoli_magazzino and the inv subquery.
        cSQLString += vbCrLf + " FROM (SELECT "
        cSQLString += vbCrLf + " inv.idultimo_inventario,"
        ' An article missing from inv gets null in every inv column, so these NVL defaults apply
        ' to it. It gets the fixed fallback date, idtip_doc_inventario 20, qta_inizio 0 and
        ' data_fine equal to dDataLimite.
        cSQLString += vbCrLf + " nvl(inv.data_ultimo_inventario,to_date('01-01-2000','DD-MM-YYYY')) as data_ultimo_inventario,"
        cSQLString += vbCrLf + " nvl(inv.idtip_doc_inventario,20) as idtip_doc_inventario,"
        cSQLString += vbCrLf + " articoli_con_giacenza.idarticolo,"
        cSQLString += vbCrLf + " articoli_con_giacenza.idudm,"
        cSQLString += vbCrLf + " articoli_con_giacenza.scala_udm,"
        cSQLString += vbCrLf + " inv.idinventario,"
        cSQLString += vbCrLf + " nvl(inv.data_inventario,to_date('01-01-2000','DD-MM-YYYY')) as data_inventario,"
        cSQLString += vbCrLf + " NVL"
        cSQLString += vbCrLf + " (inv.qta_inizio,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS qta_inizio,"
        ' With no count row for the article, the start is its earliest type 22 or 36 line since
        ' data_ultimo_inventario. For an uncounted article, that value comes from the fallback
        ' date through the NVL. Otherwise the start is the count date.
        cSQLString += vbCrLf + " DECODE"
        cSQLString += vbCrLf + " (inv.idinventario,"
        cSQLString += vbCrLf + " NULL, (SELECT MIN (vendite.data_ins)"
        cSQLString += vbCrLf + " FROM v_documenti documenti,"
        cSQLString += vbCrLf + " v_vendite vendite"
        cSQLString += vbCrLf + " WHERE vendite.idarticolo ="
        cSQLString += vbCrLf + " articoli_con_giacenza.idarticolo"
        cSQLString += vbCrLf + " AND documenti.idtip_doc IN"
        cSQLString += vbCrLf + " (22, 36)"
        cSQLString += vbCrLf + " AND documenti.idstato = 0"
        cSQLString += vbCrLf + " AND documenti.data_ins >="
        cSQLString += vbCrLf + " nvl(inv.data_ultimo_inventario,to_date('01-01-2000','DD-MM-YYYY'))"
        cSQLString += vbCrLf + " AND vendite.idstato = 0"
        cSQLString += vbCrLf + " AND vendite.data_ins >="
        cSQLString += vbCrLf + " nvl(inv.data_ultimo_inventario,to_date('01-01-2000','DD-MM-YYYY'))"
        cSQLString += vbCrLf + " AND vendite.iddoc ="
        cSQLString += vbCrLf + " documenti.iddoc),"
        cSQLString += vbCrLf + " nvl(inv.data_inventario,to_date('01-01-2000','DD-MM-YYYY'))"
        cSQLString += vbCrLf + " ) AS data_inizio,"
        cSQLString += vbCrLf + " nvl(inv.data_fine, dDataLimite) as data_fine"
        cSQLString += vbCrLf + " FROM v_articoli_magazzino articoli_con_giacenza,"
        ' inv pairs each article row of the selected count with the header row of that count.
        ' There is no join condition between the two, so the header columns repeat on every
        ' article row.
        cSQLString += vbCrLf + " (select "
        cSQLString += vbCrLf + "  ultimo_inventario.idinventario,"
        cSQLString += vbCrLf + "  nvl(ultimo_inventario.data_inventario,to_date('01-01-2000','DD-MM-YYYY')) as data_inventario,"
        cSQLString += vbCrLf + "  ultimo_inventario.idarticolo,"
        cSQLString += vbCrLf + "  ultimo_inventario.qta_inizio,"
        cSQLString += vbCrLf + "  nvl(data_ultimo_inventario.data_ultimo_inventario,to_date('01-01-2000','DD-MM-YYYY')) as data_ultimo_inventario,"
        cSQLString += vbCrLf + "  data_ultimo_inventario.data_fine,"
        cSQLString += vbCrLf + "  data_ultimo_inventario.idinventario as idultimo_inventario,"
        cSQLString += vbCrLf + "  data_ultimo_inventario.idtip_doc_inventario"
        cSQLString += vbCrLf + "  from"
        cSQLString += vbCrLf + " (SELECT inventario.idinventario,"
        cSQLString += vbCrLf + " inventario.data_inventario,"
        cSQLString += vbCrLf + " inventario.idarticolo,"
        ' qta_contata is summed per article, as in F_TABLE_CONSUMI_ALLA_DATA_E. An
        ' article counted on two rows of the same count therefore appears once.
        cSQLString += vbCrLf + " SUM(inventario.qta_contata) AS qta_inizio"
        cSQLString += vbCrLf + " FROM inventario,"
        ' Picks the highest idinventario dated strictly before ddatalimite, the same choice
        ' F_TABLE_CONSUMI_ALLA_DATA_E makes.
        cSQLString += vbCrLf + " (SELECT MAX"
        cSQLString += vbCrLf + " (idinventario"
        cSQLString += vbCrLf + " ) AS idinventario"
        cSQLString += vbCrLf + " FROM inventario"
        cSQLString += vbCrLf + " WHERE data_inventario < ddatalimite) numero_ultimo_inventario"
        cSQLString += vbCrLf + " WHERE inventario.idinventario ="
        cSQLString += vbCrLf + " numero_ultimo_inventario.idinventario"
        cSQLString += vbCrLf + " GROUP BY inventario.idinventario, inventario.data_inventario, inventario.idarticolo) ultimo_inventario,"
        ' Unlike the consumi function, this header uses no outer join or NVL, so when no count
        ' precedes the limit it returns no rows and inv is empty.
        cSQLString += vbCrLf + " (SELECT   MAX"
        cSQLString += vbCrLf + " (inventario.data_inventario"
        cSQLString += vbCrLf + " ) AS data_ultimo_inventario,"
        cSQLString += vbCrLf + " numero_ultimo_inventario.data_fine,"
        cSQLString += vbCrLf + " numero_ultimo_inventario.idinventario,"
        ' Grouping also by idtip_doc_inventario yields one header row per distinct value found
        ' within the selected count.
        cSQLString += vbCrLf + " inventario.idtip_doc_inventario"
        cSQLString += vbCrLf + " FROM inventario,"
        cSQLString += vbCrLf + " (SELECT ddatalimite AS data_fine,"
        cSQLString += vbCrLf + " MAX"
        cSQLString += vbCrLf + " (idinventario"
        cSQLString += vbCrLf + " ) AS idinventario"
        cSQLString += vbCrLf + " FROM inventario"
        cSQLString += vbCrLf + " WHERE data_inventario < ddatalimite) numero_ultimo_inventario"
        cSQLString += vbCrLf + " WHERE inventario.idinventario ="
        cSQLString += vbCrLf + " numero_ultimo_inventario.idinventario"
        cSQLString += vbCrLf + " GROUP BY numero_ultimo_inventario.data_fine,"
        cSQLString += vbCrLf + " numero_ultimo_inventario.idinventario,"
        cSQLString += vbCrLf + " inventario.idtip_doc_inventario) data_ultimo_inventario"
        cSQLString += vbCrLf + " ) inv "
        ' The outer join keeps every stock article in the result, whether or not it is in inv.
        cSQLString += vbCrLf + " WHERE articoli_con_giacenza.idarticolo = inv.idarticolo(+)) articoli_inventario) i,"
        cSQLString += vbCrLf + " (SELECT *"
        ' Requires F_TABLE_CONSUMI_ALLA_DATA_E, compiled earlier in this method, and passes it the
        ' same limit date.
        cSQLString += vbCrLf + " FROM TABLE (f_table_consumi_alla_data_e (ddatalimite))) v"
        ' The outer join keeps an i row even with no consumption row. Its v columns are then null.
        cSQLString += vbCrLf + " WHERE i.idarticolo = v.idarticolo(+))"
        cSQLString += vbCrLf + " LOOP"
        cSQLString += vbCrLf + " v_tab.EXTEND;"
        cSQLString += vbCrLf + " v_tab (v_tab.LAST) :="
        cSQLString += vbCrLf + " obj_row_simulazione_qta_e(cursimulazione.idinventario,"
        cSQLString += vbCrLf + " cursimulazione.data_inventario,"
        cSQLString += vbCrLf + " cursimulazione.idarticolo,"
        cSQLString += vbCrLf + " cursimulazione.idudm,"
        cSQLString += vbCrLf + " cursimulazione.scala_udm,"
        cSQLString += vbCrLf + " cursimulazione.idtip_doc_inventario,"
        cSQLString += vbCrLf + " cursimulazione.data_inventario_precedente,"
        cSQLString += vbCrLf + " cursimulazione.idinventario_precedente,"
        cSQLString += vbCrLf + " cursimulazione.qta_iniziale,"
        cSQLString += vbCrLf + " cursimulazione.qta_entrata,"
        cSQLString += vbCrLf + " cursimulazione.qta_entrata_auto,"
        cSQLString += vbCrLf + " cursimulazione.qta_uscita,"
        cSQLString += vbCrLf + " cursimulazione.qta_deperita,"
        cSQLString += vbCrLf + " cursimulazione.qta_trasferita,"
        cSQLString += vbCrLf + " cursimulazione.qta_consumata,"
        cSQLString += vbCrLf + " cursimulazione.qta_attesa,"
        ' TIPO_RIGA is always 0 for rows built here.
        cSQLString += vbCrLf + " 0,"
        cSQLString += vbCrLf + " cursimulazione.idarticolo_ven,"
        cSQLString += vbCrLf + " cursimulazione.idudm_ven,"
        cSQLString += vbCrLf + " cursimulazione.scala_udm_ven,"
        ' qta_venduta from the consumi function is stored in QTA_ARTICOLO_VEN.
        cSQLString += vbCrLf + " cursimulazione.qta_venduta"
        cSQLString += vbCrLf + " );"
        cSQLString += vbCrLf + " END LOOP;"
        cSQLString += vbCrLf + " "
        cSQLString += vbCrLf + " RETURN v_tab;"
        cSQLString += vbCrLf + " END;"
        cSQLString = cSQLString.Replace(vbCrLf, " ")
        ' Compiled after F_TABLE_CONSUMI_ALLA_DATA_E because its body queries that function.
        oConnection.ExecuteNonQuery(cSQLString, False)

        cSQLString = ""
        ' Prices every row of F_TABLE_SIMULAZIONE_QTA_E. It attaches a unit costo_lordo and
        ' costo_netto, then multiplies each one by each quantity column.
        cSQLString = "CREATE OR REPLACE FUNCTION f_table_simulazione_cst_e ("
        cSQLString += vbCrLf + " ddatalimite            IN   DATE,"
        ' nflagcostodatalimite selects the costing date. A value of 1 uses ddatalimite. Any other
        ' value, including null, uses data_inventario_precedente.
        cSQLString += vbCrLf + " nflagcostodatalimite   IN   NUMBER"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " RETURN obj_table_simulazione_cst_e"
        cSQLString += vbCrLf + " IS"
        cSQLString += vbCrLf + " v_tab   obj_table_simulazione_cst_e;"
        cSQLString += vbCrLf + " BEGIN"
        cSQLString += vbCrLf + " v_tab := obj_table_simulazione_cst_e();"
        cSQLString += vbCrLf + " FOR cursimulazione IN"
        cSQLString += vbCrLf + " (SELECT sim.idinventario, sim.data_inventario, sim.idarticolo,"
        cSQLString += vbCrLf + " sim.idtip_doc_inventario, sim.data_inventario_precedente,"
        cSQLString += vbCrLf + " sim.idinventario_precedente, sim.idudm, sim.scala_udm,"
        cSQLString += vbCrLf + " sim.costo_lordo, sim.costo_netto, sim.qta_iniziale,"
        cSQLString += vbCrLf + " sim.qta_entrata, sim.qta_entrata_auto, sim.qta_uscita,"
        cSQLString += vbCrLf + " sim.qta_deperita, sim.qta_trasferita, sim.qta_consumata,"
        cSQLString += vbCrLf + " sim.qta_attesa,"
        ' Each cost column is the unit cost times the quantity. For example, costo_lordo 2.5 ×
        ' qta_attesa 9 gives 22.5. NVL turns a product with a null quantity, such as a null
        ' qta_consumata, into 0.
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_iniziale,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_lordo_iniziale,"
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_entrata,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_lordo_entrato,"
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_entrata_auto,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_lordo_entrato_auto,"
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_uscita, 0)"
        cSQLString += vbCrLf + " AS costo_lordo_uscito,"
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_deperita,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_lordo_deperito,"
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_trasferita,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_lordo_trasferito,"
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_consumata,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_lordo_consumato,"
        cSQLString += vbCrLf + " NVL (sim.costo_lordo * sim.qta_attesa, 0)"
        cSQLString += vbCrLf + " AS costo_lordo_atteso,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_iniziale,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_netto_iniziale,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_entrata,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_netto_entrato,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_entrata_auto,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_netto_entrato_auto,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_uscita, 0)"
        cSQLString += vbCrLf + " AS costo_netto_uscito,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_deperita,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_netto_deperito,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_trasferita,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_netto_trasferito,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_consumata,"
        cSQLString += vbCrLf + " 0"
        cSQLString += vbCrLf + " ) AS costo_netto_consumato,"
        cSQLString += vbCrLf + " NVL (sim.costo_netto * sim.qta_attesa, 0)"
        cSQLString += vbCrLf + " AS costo_netto_atteso,"
        cSQLString += vbCrLf + " sim.idarticolo_ven,"
        cSQLString += vbCrLf + " sim.idudm_ven,"
        cSQLString += vbCrLf + " sim.scala_udm_ven,"
        cSQLString += vbCrLf + " sim.qta_articolo_ven"
        cSQLString += vbCrLf + " FROM (SELECT sim_qta.idinventario, sim_qta.data_inventario,"
        cSQLString += vbCrLf + " sim_qta.idarticolo, sim_qta.idudm, sim_qta.scala_udm,"
        ' Takes the largest costo_lordo among the rows f_table_costo_articolo returns for the
        ' article and date. It falls back to 0 when that function returns nothing.
        cSQLString += vbCrLf + " (SELECT NVL (MAX (costo_lordo), 0)"
        cSQLString += vbCrLf + " FROM TABLE"
        cSQLString += vbCrLf + " (f_table_costo_articolo"
        cSQLString += vbCrLf + " (sim_qta.idarticolo,"
        ' DECODE picks the costing date from the flag, as described for nflagcostodatalimite.
        cSQLString += vbCrLf + " DECODE"
        cSQLString += vbCrLf + " (nflagcostodatalimite,"
        cSQLString += vbCrLf + " 1, ddatalimite,"
        cSQLString += vbCrLf + " sim_qta.data_inventario_precedente"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )) AS costo_lordo,"
        ' A second call of f_table_costo_articolo with the same arguments supplies costo_netto. It
        ' is also reduced with MAX and defaulting to 0.
        cSQLString += vbCrLf + " (SELECT NVL (MAX (costo_netto), 0)"
        cSQLString += vbCrLf + " FROM TABLE"
        cSQLString += vbCrLf + " (f_table_costo_articolo"
        cSQLString += vbCrLf + " (sim_qta.idarticolo,"
        cSQLString += vbCrLf + " DECODE"
        cSQLString += vbCrLf + " (nflagcostodatalimite,"
        cSQLString += vbCrLf + " 1, ddatalimite,"
        cSQLString += vbCrLf + " sim_qta.data_inventario_precedente"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )"
        cSQLString += vbCrLf + " )) AS costo_netto,"
        cSQLString += vbCrLf + " sim_qta.idtip_doc_inventario,"
        cSQLString += vbCrLf + " sim_qta.data_inventario_precedente,"
        cSQLString += vbCrLf + " sim_qta.idinventario_precedente, sim_qta.qta_iniziale,"
        cSQLString += vbCrLf + " sim_qta.qta_entrata, sim_qta.qta_entrata_auto,"
        cSQLString += vbCrLf + " sim_qta.qta_uscita, sim_qta.qta_deperita,"
        cSQLString += vbCrLf + " sim_qta.qta_trasferita, sim_qta.qta_consumata,"
        cSQLString += vbCrLf + " sim_qta.qta_attesa,"
        cSQLString += vbCrLf + " sim_qta.idarticolo_ven,"
        cSQLString += vbCrLf + " sim_qta.idudm_ven,"
        cSQLString += vbCrLf + " sim_qta.scala_udm_ven,"
        cSQLString += vbCrLf + " sim_qta.qta_articolo_ven"
        ' Reads the quantity function for the same ddatalimite, so every quantity column is passed
        ' through unchanged.
        cSQLString += vbCrLf + " FROM TABLE (f_table_simulazione_qta_e(ddatalimite)) sim_qta) sim)"
        cSQLString += vbCrLf + " LOOP"
        cSQLString += vbCrLf + " v_tab.EXTEND;"
        cSQLString += vbCrLf + " v_tab (v_tab.LAST) :="
        cSQLString += vbCrLf + " obj_row_simulazione_cst_e(cursimulazione.idinventario,"
        cSQLString += vbCrLf + " cursimulazione.data_inventario,"
        cSQLString += vbCrLf + " cursimulazione.idarticolo,"
        cSQLString += vbCrLf + " cursimulazione.idudm,"
        cSQLString += vbCrLf + " cursimulazione.scala_udm,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto,"
        cSQLString += vbCrLf + " cursimulazione.idtip_doc_inventario,"
        cSQLString += vbCrLf + " cursimulazione.data_inventario_precedente,"
        cSQLString += vbCrLf + " cursimulazione.idinventario_precedente,"
        cSQLString += vbCrLf + " cursimulazione.qta_iniziale,"
        cSQLString += vbCrLf + " cursimulazione.qta_entrata,"
        cSQLString += vbCrLf + " cursimulazione.qta_entrata_auto,"
        cSQLString += vbCrLf + " cursimulazione.qta_uscita,"
        cSQLString += vbCrLf + " cursimulazione.qta_deperita,"
        cSQLString += vbCrLf + " cursimulazione.qta_trasferita,"
        cSQLString += vbCrLf + " cursimulazione.qta_consumata,"
        cSQLString += vbCrLf + " cursimulazione.qta_attesa,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_iniziale,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_entrato,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_entrato_auto,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_uscito,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_deperito,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_trasferito,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_consumato,"
        cSQLString += vbCrLf + " cursimulazione.costo_lordo_atteso,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_iniziale,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_entrato,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_entrato_auto,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_uscito,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_deperito,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_trasferito,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_consumato,"
        cSQLString += vbCrLf + " cursimulazione.costo_netto_atteso,"
        ' TIPO_RIGA is set to 0 here as well.
        cSQLString += vbCrLf + " 0,"
        cSQLString += vbCrLf + " cursimulazione.idarticolo_ven,"
        cSQLString += vbCrLf + " cursimulazione.idudm_ven,"
        cSQLString += vbCrLf + " cursimulazione.scala_udm_ven,"
        cSQLString += vbCrLf + " cursimulazione.qta_articolo_ven"
        cSQLString += vbCrLf + " );"
        cSQLString += vbCrLf + " END LOOP;"
        cSQLString += vbCrLf + " RETURN v_tab;"
        cSQLString += vbCrLf + " END;"
        cSQLString = cSQLString.Replace(vbCrLf, " ")
        ' Compiled last because it queries F_TABLE_SIMULAZIONE_QTA_E and builds
        ' OBJ_ROW_SIMULAZIONE_CST_E values, both created above.
        oConnection.ExecuteNonQuery(cSQLString, False)

    End Sub

End Module
