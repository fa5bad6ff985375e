' Rebuilds the stored inventory data for one inventory document, using Oracle SQL that is
' assembled as strings and run through a Priradex connection. CreateInventarioNormalizzato is the
' entry point: it opens a transaction, chooses the INVENTARIO or INVENTARIO_PROVVISORIO target,
' calls PrepareInventario and then inserts the final rows. PrepareInventario refills a series of
' INV_ tables for the document, each by a delete followed by an INSERT…SELECT. INV_ARTICOLI is
' filled first because the entrate builders read back from it. FlagScaricoImmediato reads a
' general property on the form's own connection.
Imports System.Data.OleDb
Imports ClassiArticolo
Imports ClassiInterfaccia

Partial Public Class frmInventario
    Inherits frmBase


    ''' <summary>
    ''' Returns True only when every statement ran and the transaction was ended. Any exception,
    ''' including one raised inside PrepareInventario, which has no handler of its own, is caught
    ''' here, rolled back, and reported as False.
    ''' </summary>
    Public Shared Function CreateInventarioNormalizzato(ByVal oConnection As Priradex.Data.IConnection, ByVal nIdTipDocInventario As ClassiArticoli.clsDocumento.DefTipiDocumento, ByVal nIdDoc As Long, ByVal nIdCatGiacenzaVendita As Long, ByVal bScaricoImmediato As Boolean) As Boolean
        Dim Query As String = ""
        Try
            ' The deletes, the staging refill and the final insert all run inside this single
            ' transaction, so the rollback in the Catch covers the earlier deletes as well.
            oConnection.BeginTransaction()

            ' The InventarioVENDITA branch uses document type 20 and the INVENTARIO table. Every
            ' other value of nIdTipDocInventario falls to the provisional branch, which uses type
            ' 34 and INVENTARIO_PROVVISORIO.
            If nIdTipDocInventario = ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioVENDITA Then
                Query = "DELETE FROM INVENTARIO WHERE IDINVENTARIO = " & nIdDoc.ToString()
                oConnection.ExecuteNonQuery(Query, False)

                ' InTransazione is True here, so PrepareInventario passes False as the second
                ' ExecuteNonQuery argument. That is the same value this method passes for its own
                ' statements inside the transaction.
                PrepareInventario(oConnection, 20, nIdDoc, bScaricoImmediato, True)

                Query = "INSERT INTO INVENTARIO " & QueryCreateInventarioNormalizzato(20, nIdDoc, nIdCatGiacenzaVendita)
            Else
                ' Clearing the document's rows before the insert means a rerun for the same nIdDoc
                ' replaces its rows instead of adding duplicates.
                Query = "DELETE FROM INVENTARIO_PROVVISORIO WHERE IDINVENTARIO = " & nIdDoc.ToString()
                oConnection.ExecuteNonQuery(Query, False)

                PrepareInventario(oConnection, 34, nIdDoc, bScaricoImmediato, True)

                Query = "INSERT INTO INVENTARIO_PROVVISORIO " & QueryCreateInventarioNormalizzato(34, nIdDoc, nIdCatGiacenzaVendita)
            End If

            ' The single insert built in whichever branch ran is executed here, after the staging
            ' tables have been refilled.
            oConnection.ExecuteNonQuery(Query, False)

            oConnection.EndTransaction()
            Return True
        Catch ex As Exception
            ' Control reaches this rollback on any exception from BeginTransaction onward, and the
            ' failure is reported only through the False return.
            oConnection.RollBack()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each INV_ table gets its own delete, keyed by IdDoc, and then an INSERT of SELECT * over a
    ''' generated query. Because of SELECT *, each builder's column list must match its target
    ''' table's column order exactly. The returned Result is never set to False, so failures arrive
    ''' only as exceptions.
    ''' </summary>
    Private Shared Function PrepareInventario(ByVal oConnection As Priradex.Data.IConnection, ByVal IdTipDoc As Long, ByVal IdDoc As Long, ByVal bScaricoImmediato As Boolean, ByVal InTransazione As Boolean) As Boolean
        Dim Result As Boolean = True
        Dim Query As String = ""

        ' The delete comes before the insert so a repeated call for the same IdDoc replaces this
        ' inventory's rows instead of appending to them.
        Query = "DELETE INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        ' INV_ARTICOLI must be filled before the later builders run. The entrate, automatic
        ' entrate and resi queries read INV_ARTICOLI filtered by IdDoc, so if this table were
        ' still empty they would yield no rows.
        Query = "INSERT INTO INV_ARTICOLI SELECT * FROM (" & QueryCreateInventarioINV_ARTICOLI(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_ENTRATE WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "INSERT INTO INV_ENTRATE SELECT * FROM (" & QueryCreateInventarioINV_ENTRATE(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_ENTRATE_AUTO WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "INSERT INTO INV_ENTRATE_AUTO SELECT * FROM (" & QueryCreateInventarioINV_ENTRATE_AUTO(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_ENTRATE_RESI WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        ' bScaricoImmediato is passed to the resi builder. When it is False, that builder still
        ' emits one row per article, but with zero quantity.
        Query = "INSERT INTO INV_ENTRATE_RESI SELECT * FROM (" & QueryCreateInventarioINV_ENTRATE_RESI(IdTipDoc, IdDoc, bScaricoImmediato) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_USCITE WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "INSERT INTO INV_USCITE SELECT * FROM (" & QueryCreateInventarioINV_USCITE(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_TRASFERIMENTI WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "INSERT INTO INV_TRASFERIMENTI SELECT * FROM (" & QueryCreateInventarioINV_TRASFERIMENTI(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_DEPERITO WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "INSERT INTO INV_DEPERITO SELECT * FROM (" & QueryCreateInventarioINV_DEPERITO(IdTipDoc, IdDoc) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_CONSUMI WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "INSERT INTO INV_CONSUMI SELECT * FROM (" & QueryCreateInventarioINV_CONSUMI(IdTipDoc, IdDoc, bScaricoImmediato) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_VENDUTO WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "INSERT INTO INV_VENDUTO SELECT * FROM (" & QueryCreateInventarioINV_VENDUTO(IdTipDoc, IdDoc, bScaricoImmediato) & ")"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Query = "DELETE INV_MODALITA WHERE IDINVENTARIO = " & IdDoc.ToString()
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        ' An aggregate with no GROUP BY always returns exactly one row, so each inventory gets
        ' exactly one INV_MODALITA row. When the INVENTARIO_PROPONI_QTA_ATTESA property is
        ' missing, MAX returns NULL and NVL turns the mode into 'ABILITATO'.
        Query = "INSERT INTO INV_MODALITA SELECT " & IdDoc.ToString() & " AS IDINVENTARIO, NVL(MAX(VALORE),'ABILITATO') AS MODALITA FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_PROPONI_QTA_ATTESA'"
        oConnection.ExecuteNonQuery(Query, Not InTransazione)

        Return Result

    End Function
    ''' <summary>
    ''' Builds the per-article base rows for the inventory in 13 columns. These are the inventory
    ''' identity and date, gross and net cost, type, previous date and previous id, the initial and
    ''' counted quantities, and three zero price and discount fields. The nested subqueries work
    ''' from the inside out, as ARTICOLI_BASE, then ARTICOLI_DATA_INV, then the unnamed level, then
    ''' ARTICOLI_INVENTARIO.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_ARTICOLI(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String


        ' Placeholders of the form #NAME# are left in the text and substituted once the whole
        ' string is built.
        Dim Stringa As String = ""

        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.IDARTICOLO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.DATA_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.COSTO_LORDO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.COSTO_NETTO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.IDTIP_DOC_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.DATA_INVENTARIO_PRECEDENTE,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE,"

        ' When no previous inventory id was found (0), QTA_INIZIALE is 0. Otherwise it sums the
        ' movements of the article's active (IDSTATO 0) lines in the previous inventory document.
        ' NVL turns "no matching lines" into 0.
        Stringa = Stringa & vbCrLf & " DECODE(ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE, "
        Stringa = Stringa & vbCrLf & "        0, 0,"
        Stringa = Stringa & vbCrLf & "        NVL((SELECT "
        ' Each movement contributes QTA_PREC_TOT plus QTA, with QTA signed by TIPO: 'U' gives -1
        ' and any other value gives +1. For example, QTA_PREC_TOT 10 and QTA 3 give 7 with TIPO
        ' 'U' and 13 otherwise.
        Stringa = Stringa & vbCrLf & "         SUM(MOVIMENTI.QTA_PREC_TOT + (MOVIMENTI.QTA * DECODE(MOVIMENTI.TIPO,'U', -1, 1)))"
        Stringa = Stringa & vbCrLf & "         FROM"
        Stringa = Stringa & vbCrLf & "         VENDITE VENDITE,"
        Stringa = Stringa & vbCrLf & "         V_MOVIMENTI MOVIMENTI"
        Stringa = Stringa & vbCrLf & "         WHERE"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDDOC = ARTICOLI_INVENTARIO.IDINVENTARIO_PRECEDENTE"
        Stringa = Stringa & vbCrLf & "         AND"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Stringa = Stringa & vbCrLf & "         AND"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDSTATO = 0"
        Stringa = Stringa & vbCrLf & "         AND"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDVEND = MOVIMENTI.IDVEND"
        Stringa = Stringa & vbCrLf & "        ),0)) AS QTA_INIZIALE,"

        ' The counted quantity is computed the same way, but over the current document's lines. It
        ' is 0 only when IdDoc itself is 0.
        Stringa = Stringa & vbCrLf & " DECODE(ARTICOLI_INVENTARIO.IDINVENTARIO, "
        Stringa = Stringa & vbCrLf & "        0, 0,"
        Stringa = Stringa & vbCrLf & "        NVL((SELECT "
        Stringa = Stringa & vbCrLf & "         SUM(MOVIMENTI.QTA_PREC_TOT + (MOVIMENTI.QTA * DECODE(MOVIMENTI.TIPO,'U', -1, 1)))"
        Stringa = Stringa & vbCrLf & "         FROM"
        Stringa = Stringa & vbCrLf & "         VENDITE VENDITE,"
        ' Unlike the QTA_INIZIALE subquery, which always reads V_MOVIMENTI, this source table is
        ' chosen after the string is built, by the IdTipDoc check at the end of the method.
        Stringa = Stringa & vbCrLf & "         #V_MOVIMENTI# MOVIMENTI"
        Stringa = Stringa & vbCrLf & "         WHERE"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDDOC = ARTICOLI_INVENTARIO.IDINVENTARIO"
        Stringa = Stringa & vbCrLf & "         AND"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDARTICOLO = ARTICOLI_INVENTARIO.IDARTICOLO"
        Stringa = Stringa & vbCrLf & "         AND"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDSTATO = 0"
        Stringa = Stringa & vbCrLf & "         AND"
        Stringa = Stringa & vbCrLf & "         VENDITE.IDVEND = MOVIMENTI.IDVEND"
        Stringa = Stringa & vbCrLf & "        ),0)) AS QTA_CONTATA,"
        ' These three zero columns fill the positions that INV_ARTICOLI expects after QTA_CONTATA.
        Stringa = Stringa & vbCrLf & " 0 AS IDPREZZO,"
        Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO1,"
        Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO2"

        Stringa = Stringa & vbCrLf & " FROM"
        Stringa = Stringa & vbCrLf & " ("
        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " IDARTICOLO,"
        Stringa = Stringa & vbCrLf & " DATA_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " COSTO_LORDO,"
        Stringa = Stringa & vbCrLf & " COSTO_NETTO,"
        Stringa = Stringa & vbCrLf & " IDTIP_DOC_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " DATA_INVENTARIO_PRECEDENTE,"

        ' Every row carries the same IDINVENTARIO (#IDDOC#), so this window spans all rows. Any
        ' article whose previous id resolved to 0 takes the largest id found for any article; for
        ' example, ids 0, 0 and 57 become 57, 57 and 57.
        Stringa = Stringa & vbCrLf & " DECODE(IDINVENTARIO_PRECEDENTE, 0, MAX(IDINVENTARIO_PRECEDENTE) OVER (PARTITION BY IDINVENTARIO), IDINVENTARIO_PRECEDENTE) AS IDINVENTARIO_PRECEDENTE"

        Stringa = Stringa & vbCrLf & " FROM "

        Stringa = Stringa & vbCrLf & " ("
        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " ARTICOLI_DATA_INV.IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_DATA_INV.IDARTICOLO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_DATA_INV.DATA_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_DATA_INV.COSTO_LORDO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_DATA_INV.COSTO_NETTO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_DATA_INV.IDTIP_DOC_INVENTARIO,"


        ' Same back-fill for the date: when an article's previous date is NULL, it takes the
        ' latest previous date among all rows of the inventory.
        Stringa = Stringa & vbCrLf & " NVL(ARTICOLI_DATA_INV.DATA_INVENTARIO_PRECEDENTE, MAX(ARTICOLI_DATA_INV.DATA_INVENTARIO_PRECEDENTE) OVER (PARTITION BY ARTICOLI_DATA_INV.IDINVENTARIO)) AS DATA_INVENTARIO_PRECEDENTE,"
        ' Oracle DECODE treats NULL as equal to NULL, so a missing previous date maps to id 0.
        ' Otherwise the id is the highest type-20 document whose DATA_INS equals that date, or 0
        ' if there is none.
        Stringa = Stringa & vbCrLf & " DECODE(ARTICOLI_DATA_INV.DATA_INVENTARIO_PRECEDENTE, NULL, 0,"
        Stringa = Stringa & vbCrLf & "        NVL((SELECT MAX(IDDOC) FROM V_DOCUMENTI "
        Stringa = Stringa & vbCrLf & "             WHERE "
        Stringa = Stringa & vbCrLf & "             IDTIP_DOC = 20 "
        Stringa = Stringa & vbCrLf & "             AND "
        Stringa = Stringa & vbCrLf & "             DATA_INS = ARTICOLI_DATA_INV.DATA_INVENTARIO_PRECEDENTE), 0)) AS IDINVENTARIO_PRECEDENTE "


        Stringa = Stringa & vbCrLf & " FROM"
        Stringa = Stringa & vbCrLf & " ("
        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " ARTICOLI_BASE.IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_BASE.IDARTICOLO,"

        ' If the article has no price on the document (IDPREZZO_INVENTARIO 0), its gross cost
        ' comes from F_TABLE_COSTO_ARTICOLO at the inventory date, or 0 when that returns nothing.
        ' Otherwise the cost is the IMPORTO of the referenced LISTINO row.
        Stringa = Stringa & vbCrLf & " DECODE(ARTICOLI_BASE.IDPREZZO_INVENTARIO, 0, "
        Stringa = Stringa & vbCrLf & "  (SELECT NVL(MAX(COSTO_LORDO),0) FROM TABLE(F_TABLE_COSTO_ARTICOLO(ARTICOLI_BASE.IDARTICOLO, ARTICOLI_BASE.DATA_INVENTARIO))),"
        Stringa = Stringa & vbCrLf & "  (SELECT IMPORTO FROM LISTINO WHERE IDPREZZO = ARTICOLI_BASE.IDPREZZO_INVENTARIO)"
        Stringa = Stringa & vbCrLf & " ) AS COSTO_LORDO,"

        ' The net cost follows the same rule as the gross cost, taking COSTO_NETTO from the cost
        ' function or IMPONIBILE from LISTINO.
        Stringa = Stringa & vbCrLf & " DECODE(ARTICOLI_BASE.IDPREZZO_INVENTARIO, 0, "
        Stringa = Stringa & vbCrLf & "  (SELECT NVL(MAX(COSTO_NETTO),0) FROM TABLE(F_TABLE_COSTO_ARTICOLO(ARTICOLI_BASE.IDARTICOLO, ARTICOLI_BASE.DATA_INVENTARIO))),"
        Stringa = Stringa & vbCrLf & "  (SELECT IMPONIBILE FROM LISTINO WHERE IDPREZZO = ARTICOLI_BASE.IDPREZZO_INVENTARIO)"
        Stringa = Stringa & vbCrLf & " )  AS COSTO_NETTO,"

        Stringa = Stringa & vbCrLf & " ARTICOLI_BASE.DATA_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI_BASE.IDTIP_DOC_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " PRECEDENTE.DATA_ULTIMO_INVENTARIO AS DATA_INVENTARIO_PRECEDENTE"

        Stringa = Stringa & vbCrLf & " FROM"
        ' PRECEDENTE is a one-row aggregate that is cross-joined to every article. It holds the
        ' latest DATA_INS among type-20 documents with an id below the current one, or NULL when
        ' there is none.
        Stringa = Stringa & vbCrLf & " (SELECT"
        Stringa = Stringa & vbCrLf & "  MAX(DOCUMENTI.DATA_INS) As DATA_ULTIMO_INVENTARIO"
        Stringa = Stringa & vbCrLf & "  FROM "
        Stringa = Stringa & vbCrLf & "  DOCUMENTI DOCUMENTI"
        Stringa = Stringa & vbCrLf & "  WHERE"
        Stringa = Stringa & vbCrLf & "  DOCUMENTI.IDTIP_DOC = 20"
        Stringa = Stringa & vbCrLf & "  AND "
        ' The comparison is on document id, not date, so "previous" here means a lower IDDOC.
        Stringa = Stringa & vbCrLf & "  DOCUMENTI.IDDOC < #IDDOC# "
        Stringa = Stringa & vbCrLf & " ) PRECEDENTE,"
        Stringa = Stringa & vbCrLf & " ("
        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " #IDDOC# As IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " (Select DATA_INS FROM V_DOCUMENTI WHERE IDDOC = #IDDOC#) As DATA_INVENTARIO,"
        ' This picks the highest IDPREZZO among the document's lines for the article, and 0 when
        ' the article has no line on the document.
        Stringa = Stringa & vbCrLf & " (Select NVL(MAX(IDPREZZO),0) AS IDPREZZO FROM V_VENDITE WHERE IDDOC = #IDDOC# AND IDARTICOLO = ARTICOLI.IDARTICOLO) AS IDPREZZO_INVENTARIO,"
        Stringa = Stringa & vbCrLf & " ARTICOLI.IDARTICOLO,"
        Stringa = Stringa & vbCrLf & " #IDTIP_DOC# As IDTIP_DOC_INVENTARIO"
        Stringa = Stringa & vbCrLf & " FROM"
        ' Articles qualify when they are active (IDSTATO 0), have IDTIPO_GIACENZA 1, and are
        ' linked with TIPO_MOVIMENTO 'E' to a causale whose CARICO is 'A'. An article with several
        ' such links yields one row per link, which is why the later builders read INV_ARTICOLI
        ' through SELECT DISTINCT.
        Stringa = Stringa & vbCrLf & " ARTICOLI, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE"
        Stringa = Stringa & vbCrLf & " WHERE"
        Stringa = Stringa & vbCrLf & " ARTICOLI.IDSTATO = 0"
        Stringa = Stringa & vbCrLf & " And"
        Stringa = Stringa & vbCrLf & " ARTICOLI.IDTIPO_GIACENZA = 1"
        Stringa = Stringa & vbCrLf & " And"
        Stringa = Stringa & vbCrLf & " TIPO_CAUSALE.CARICO = 'A'"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO"
        Stringa = Stringa & vbCrLf & " ) ARTICOLI_BASE"
        Stringa = Stringa & vbCrLf & " ) ARTICOLI_DATA_INV"
        Stringa = Stringa & vbCrLf & " )"
        Stringa = Stringa & vbCrLf & " ) ARTICOLI_INVENTARIO"

        ' String.Replace substitutes every occurrence and is case-sensitive, so the placeholders
        ' above must keep exactly this spelling.
        Stringa = Stringa.Replace("#IDDOC#", IdDoc.ToString)
        Stringa = Stringa.Replace("#IDTIP_DOC#", IdTipDoc.ToString)

        ' Only IdTipDoc equal to DefTipiDocumento.INVENTARIO reads MOVIMENTI. Every other type
        ' code reads MOVIMENTI_PROV.
        If IdTipDoc = ClassiArticoli.clsDocumento.DefTipiDocumento.INVENTARIO Then
            Stringa = Stringa.Replace("#V_MOVIMENTI#", "MOVIMENTI")
        Else
            Stringa = Stringa.Replace("#V_MOVIMENTI#", "MOVIMENTI_PROV")
        End If

        Return Stringa
    End Function
    ''' <summary>
    ''' Returns one row per distinct article in INV_ARTICOLI for IdDoc. Each row holds the summed
    ''' quantity of active lines on active type-22 documents dated in the inventory's window, with 0
    ''' when there are none. IdTipDoc is not used in the text.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_ENTRATE(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String


        Dim Stringa As String = ""

        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        Stringa = Stringa & vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        Stringa = Stringa & vbCrLf & " 0 AS IDPREZZO,"
        Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO1,"
        Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO2"

        Stringa = Stringa & vbCrLf & " FROM"

        ' DISTINCT collapses the duplicate article rows that the causale join can leave in
        ' INV_ARTICOLI, so each article appears once in the result.
        Stringa = Stringa & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"

        Stringa = Stringa & vbCrLf & " ("
        Stringa = Stringa & vbCrLf & " SELECT"
        ' The inventory id is written as a literal so the grouped subquery only needs to group by
        ' article.
        Stringa = Stringa & vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        ' The line quantity is rescaled to the article's unit scale by a power of ten. For
        ' example, a line with SCALA_UDM 3 on an article with scale 0 multiplies QTA 2 by 1000,
        ' giving 2000. A scale of 0 against an article scale of 2 multiplies by 0.01.
        Stringa = Stringa & vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        Stringa = Stringa & vbCrLf & " FROM"

        Stringa = Stringa & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"

        Stringa = Stringa & vbCrLf & " DOCUMENTI DOCUMENTI,"
        Stringa = Stringa & vbCrLf & " VENDITE VENDITE, ARTICOLI"
        Stringa = Stringa & vbCrLf & " WHERE"
        Stringa = Stringa & vbCrLf & " DOCUMENTI.IDTIP_DOC = 22"
        Stringa = Stringa & vbCrLf & " AND"
        ' The window includes the previous inventory date and excludes the current one. When the
        ' previous date is NULL, both comparisons fail, no lines match, and the outer NVL yields
        ' 0.
        Stringa = Stringa & vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " VENDITE.IDSTATO = 0"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " DOCUMENTI.IDSTATO = 0"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        Stringa = Stringa & vbCrLf & " GROUP BY"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        Stringa = Stringa & vbCrLf & " ) DETTAGLIO"
        Stringa = Stringa & vbCrLf & " WHERE"
        ' The Oracle (+) outer join keeps every article even without matching lines, and
        ' NVL(DETTAGLIO.QTA,0) turns those into 0.
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        Return Stringa
    End Function
    ''' <summary>
    ''' Same shape and rules as the entrate builder, but it sums lines from type-36 documents.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_ENTRATE_AUTO(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String


        Dim Stringa As String = ""

        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        Stringa = Stringa & vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        Stringa = Stringa & vbCrLf & " 0 AS IDPREZZO,"
        Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO1,"
        Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO2"

        Stringa = Stringa & vbCrLf & " FROM"

        Stringa = Stringa & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"

        Stringa = Stringa & vbCrLf & " ("
        Stringa = Stringa & vbCrLf & " SELECT"
        Stringa = Stringa & vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        Stringa = Stringa & vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        Stringa = Stringa & vbCrLf & " FROM"

        Stringa = Stringa & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"

        Stringa = Stringa & vbCrLf & " DOCUMENTI DOCUMENTI,"
        Stringa = Stringa & vbCrLf & " VENDITE VENDITE, ARTICOLI"
        Stringa = Stringa & vbCrLf & " WHERE"
        ' The document type filter is the only difference from the entrate query.
        Stringa = Stringa & vbCrLf & " DOCUMENTI.IDTIP_DOC = 36"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " VENDITE.IDSTATO = 0"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " DOCUMENTI.IDSTATO = 0"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        Stringa = Stringa & vbCrLf & " AND"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        Stringa = Stringa & vbCrLf & " GROUP BY"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        Stringa = Stringa & vbCrLf & " ) DETTAGLIO"
        Stringa = Stringa & vbCrLf & " WHERE"
        Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        Return Stringa
    End Function
    ''' <summary>
    ''' Instance method, unlike the Shared builders, because it queries through the form's
    ''' Connection. It returns True only when a FLG_SCARICO_IMMEDIATO row with value 'ABILITATO'
    ''' exists.
    ''' </summary>
    Private Function FlagScaricoImmediato() As Boolean
        Dim Result As Object = False
        Try
            Dim Query As String = "select * from proprieta_generali where proprieta = 'FLG_SCARICO_IMMEDIATO' and valore = 'ABILITATO'"
            Dim oRs = DirectCast(Connection.ExecuteQuery(Query), Priradex.Data.IRecordSet)
            ' Any row at all makes the result True; the selected columns are never read.
            Result = Not oRs.EOF
            oRs.Close()
        Catch ex As Exception

        End Try

        ' Result starts as False and is only replaced after the query succeeds, so any exception
        ' in the Try leaves the answer False.
        Return CBool(Result)
    End Function
    ''' <summary>
    ''' With the flag set, the resi rows sum type-12 document lines over the same window and scale
    ''' rule as the entrate builder. Without it, every article still gets a row, but with QTA 0.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_ENTRATE_RESI(ByVal IdTipDoc As Long, ByVal IdDoc As Long, ByVal flagScaricoImmegiato As Boolean) As String


        Dim Stringa As String = ""

        If flagScaricoImmegiato = True Then
            Stringa = Stringa & vbCrLf & " SELECT"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
            Stringa = Stringa & vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
            Stringa = Stringa & vbCrLf & " 0 AS IDPREZZO,"
            Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO1,"
            Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO2"

            Stringa = Stringa & vbCrLf & " FROM"

            Stringa = Stringa & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"

            Stringa = Stringa & vbCrLf & " ("
            Stringa = Stringa & vbCrLf & " SELECT"
            Stringa = Stringa & vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
            Stringa = Stringa & vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
            Stringa = Stringa & vbCrLf & " FROM"

            Stringa = Stringa & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"

            Stringa = Stringa & vbCrLf & " DOCUMENTI DOCUMENTI,"
            Stringa = Stringa & vbCrLf & " VENDITE VENDITE, ARTICOLI"
            Stringa = Stringa & vbCrLf & " WHERE"
            ' Type 12 is the only change from the entrate query inside the flagged branch.
            Stringa = Stringa & vbCrLf & " DOCUMENTI.IDTIP_DOC = 12"
            Stringa = Stringa & vbCrLf & " AND"
            Stringa = Stringa & vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
            Stringa = Stringa & vbCrLf & " AND"
            Stringa = Stringa & vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
            Stringa = Stringa & vbCrLf & " AND"
            Stringa = Stringa & vbCrLf & " VENDITE.IDSTATO = 0"
            Stringa = Stringa & vbCrLf & " AND"
            Stringa = Stringa & vbCrLf & " DOCUMENTI.IDSTATO = 0"
            Stringa = Stringa & vbCrLf & " AND"
            Stringa = Stringa & vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
            Stringa = Stringa & vbCrLf & " AND"
            Stringa = Stringa & vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
            Stringa = Stringa & vbCrLf & " AND"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
            Stringa = Stringa & vbCrLf & " GROUP BY"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO"
            Stringa = Stringa & vbCrLf & " ) DETTAGLIO"
            Stringa = Stringa & vbCrLf & " WHERE"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"
        Else

            ' This branch still emits one row per distinct article, so the resi table has the same
            ' article set whatever the flag, and only the quantities differ.
            Stringa = Stringa & vbCrLf & " SELECT"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
            Stringa = Stringa & vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
            Stringa = Stringa & vbCrLf & " 0 AS QTA,"
            Stringa = Stringa & vbCrLf & " 0 AS IDPREZZO,"
            Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO1,"
            Stringa = Stringa & vbCrLf & " 0 AS PRC_SCONTO2"

            Stringa = Stringa & vbCrLf & " FROM"

            ' There is no join and no window filter here, so no document lines are read at all.
            Stringa = Stringa & vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI"
        End If

        Return Stringa
    End Function
End Class
