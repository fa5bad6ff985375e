' Keeps an Oracle schema up to date through an IConnection by looking each table, view or index up
' in the data dictionary (user_tables, user_views, user_indexes) and creating it only when the
' lookup returns no row, so the routines can run again on an existing database. Tables that others
' reference through foreign keys are created before them, and views come after the tables they
' read. One routine also rewrites three menu rows each time, storing their SQL text as a blob
' after the row exists. The daily-totals routine appends the sums of finished days and then
' rebuilds its views, which rely on those sums. Errors are handled differently: the menu routine
' swallows every exception, the supplier and totals routines rethrow, and the web-report routine
' has no handler.
Imports System.Data.OleDb
Imports Priradex.Data
Imports Priradex.Data.oracle

Imports System.Drawing.Imaging
Imports System.IO
Imports ImageResizer

Imports Newtonsoft.Json
Imports System.Text

Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' Builds the web query and report schema: queries with their ordered parameters, reports
    ''' arranged as a tree, and the link between reports and queries. The two views are created only
    ''' when missing, so editing their SQL here changes nothing in a database that already has them.
    ''' </summary>
    Private Sub CheckWebReports(ByVal oConnection As IConnection)
        Dim sSQL As String = ""

        ' Unquoted Oracle names are stored in uppercase in the dictionary, so each name tested
        ' here must stay uppercase to match.
        sSQL = "select table_name from user_tables where table_name = 'WEB_QUERIES'"
        Dim oRS As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
        ' EOF on a freshly opened recordset means no dictionary row, so the object is missing and
        ' gets created.
        If oRS.EOF Then
            sSQL = " CREATE TABLE WEB_QUERIES"
            sSQL &= " ("
            sSQL &= "   Q_CODE  VARCHAR2(255 BYTE)                    NOT NULL,"
            sSQL &= "   DESCR   VARCHAR2(255 BYTE)                    NOT NULL,"
            sSQL &= "   QUERY   CLOB,"
            sSQL &= "   MAPPER  CLOB,"
            sSQL &= "   PRIMARY KEY(Q_CODE)"
            sSQL &= " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        oRS.Close()

        sSQL = "select table_name from user_tables where table_name = 'WEB_QUERIES_PARAMS'"
        Dim oRSParams As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRSParams.EOF Then
            sSQL = "CREATE TABLE WEB_QUERIES_PARAMS"
            sSQL &= " ("
            sSQL &= "   Q_CODE           VARCHAR2(255 BYTE)           NOT NULL,"
            ' P_ORDER sets the order in which a query's parameters are listed.
            ' V_WEB_QUERIES_PARAMS sorts by it.
            sSQL &= "   P_ORDER          NUMBER                       DEFAULT 0                     NOT NULL,"
            sSQL &= "   P_NAME           VARCHAR2(255 BYTE)           NOT NULL,"
            sSQL &= "   DESCR            VARCHAR2(255 BYTE)           NOT NULL,"
            sSQL &= "   P_TYPE           VARCHAR2(255 BYTE)           NOT NULL,"
            sSQL &= "   P_FORMAT         VARCHAR2(255 BYTE),"
            sSQL &= "   SUB_QUERY_CODE   VARCHAR2(255 BYTE),"
            sSQL &= "   SUB_QUERY_VALUE  VARCHAR2(255 BYTE),"
            sSQL &= "   SUB_QUERY_DESCR  VARCHAR2(255 BYTE),"
            sSQL &= "   IS_DOMAIN_ID     NUMBER                       DEFAULT 0,"
            ' The composite key keeps a parameter name unique within one query, while the same
            ' name can appear in other queries.
            sSQL &= "   PRIMARY KEY (Q_CODE, P_NAME),"
            ' This foreign key needs WEB_QUERIES to exist already, which is why that table is
            ' checked first.
            sSQL &= "   FOREIGN KEY (Q_CODE) REFERENCES WEB_QUERIES (Q_CODE)"
            sSQL &= " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        oRSParams.Close()

        sSQL = "select table_name from user_tables where table_name = 'WEB_REPORTS'"
        Dim oRSRpt As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRSRpt.EOF Then
            sSQL = "CREATE TABLE WEB_REPORTS"
            sSQL &= " ("
            sSQL &= "   R_CODE         VARCHAR2(255 BYTE)             NOT NULL,"
            sSQL &= "   R_ORDER        NUMBER                         DEFAULT 0                     NOT NULL,"
            sSQL &= "   DESCR          VARCHAR2(255 BYTE)             NOT NULL,"
            sSQL &= "   R_PARENT_CODE  VARCHAR2(255 BYTE),"
            ' New reports are enabled by default. V_WEB_REPORTS lists only rows with R_ENABLED =
            ' 1.
            sSQL &= "   R_ENABLED      NUMBER                         DEFAULT 1                     NOT NULL,"
            sSQL &= "   PRIMARY KEY(R_CODE)"
            sSQL &= " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        oRSRpt.Close()

        sSQL = "select table_name from user_tables where table_name = 'WEB_REPORTS_QUERIES'"
        Dim oRSRptQry As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRSRptQry.EOF Then
            sSQL = "CREATE TABLE WEB_REPORTS_QUERIES"
            sSQL &= " ("
            sSQL &= "   R_CODE   VARCHAR2(255 BYTE)                   NOT NULL,"
            sSQL &= "   Q_ORDER  NUMBER                               DEFAULT 0                     NOT NULL,"
            sSQL &= "   Q_CODE   VARCHAR2(255 BYTE)                   NOT NULL,"
            ' A query can be linked to a given report only once. Q_ORDER holds its position within
            ' the report.
            sSQL &= "   PRIMARY KEY (R_CODE, Q_CODE),"
            sSQL &= "   FOREIGN KEY (R_CODE) REFERENCES WEB_REPORTS (R_CODE),"
            sSQL &= "   FOREIGN KEY (Q_CODE) REFERENCES WEB_QUERIES (Q_CODE)"
            sSQL &= " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        oRSRptQry.Close()

        sSQL = "select view_name from user_views where view_name = 'V_WEB_REPORTS'"
        Dim oRSVRpt As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRSVRpt.EOF Then
            ' FORCE lets Oracle create the view even when an object it reads is missing or
            ' invalid.
            sSQL = "CREATE OR REPLACE FORCE VIEW V_WEB_REPORTS "
            sSQL &= "( "
            sSQL &= "   R_CODE, "
            sSQL &= "   R_ORDER, "
            sSQL &= "   DESCR, "
            sSQL &= "   R_PARENT_CODE, "
            sSQL &= "   R_ENABLED, "
            sSQL &= "   N_QUERIES, "
            sSQL &= "   R_SUPER_PARENT, "
            sSQL &= "   R_SUPER_PARENT_NAME, "
            sSQL &= "   R_IS_IN_ROOT "
            sSQL &= ") "
            sSQL &= "AS "
            sSQL &= "     SELECT LISTA.R_CODE, "
            sSQL &= "            LISTA.R_ORDER, "
            sSQL &= "            LISTA.DESCR, "
            sSQL &= "            LISTA.R_PARENT_CODE, "
            sSQL &= "            LISTA.R_ENABLED, "
            sSQL &= "            LISTA.N_QUERIES, "
            ' Gives the parent's own parent, i.e. the grandparent. R_CODE is the key, so MIN sees
            ' at most one row and returns NULL when the parent row is absent.
            sSQL &= "            (SELECT MIN (R_PARENT_CODE) "
            sSQL &= "               FROM WEB_REPORTS "
            sSQL &= "              WHERE R_CODE = LISTA.R_PARENT_CODE) "
            sSQL &= "               AS R_SUPER_PARENT, "
            ' Gives the parent's description, or 'Reports' when the parent code matches no report,
            ' including a NULL parent code.
            sSQL &= "            (SELECT NVL (MIN (DESCR), 'Reports') "
            sSQL &= "               FROM WEB_REPORTS "
            sSQL &= "              WHERE R_CODE = LISTA.R_PARENT_CODE) "
            sSQL &= "               AS R_SUPER_PARENT_NAME, "
            ' Gives 1 when the parent code matches no report and 0 otherwise. A report with a NULL
            ' parent matches nothing (count 0, so 1), and a report whose parent exists gets count
            ' 1, so 0.
            sSQL &= "            (SELECT DECODE (NVL (COUNT (R_CODE), 0), 0, 1, 0) "
            sSQL &= "               FROM WEB_REPORTS "
            sSQL &= "              WHERE R_CODE = LISTA.R_PARENT_CODE) "
            sSQL &= "               AS R_IS_IN_ROOT "
            sSQL &= "       FROM (  SELECT WEB_REPORTS.R_CODE, "
            sSQL &= "                      WEB_REPORTS.R_ORDER, "
            sSQL &= "                      WEB_REPORTS.DESCR, "
            sSQL &= "                      WEB_REPORTS.R_PARENT_CODE, "
            sSQL &= "                      WEB_REPORTS.R_ENABLED, "
            ' Counts the distinct linked queries. The (+) outer join keeps reports that have none,
            ' and for those COUNT of the NULL column gives 0.
            sSQL &= "                      NVL (COUNT (DISTINCT WEB_REPORTS_QUERIES.Q_CODE), 0) "
            sSQL &= "                         AS N_QUERIES "
            sSQL &= "                 FROM WEB_REPORTS, WEB_REPORTS_QUERIES "
            ' Disabled reports are dropped here, but the parent lookups above read WEB_REPORTS
            ' directly, so a disabled parent still supplies a name and grandparent.
            sSQL &= "                WHERE     WEB_REPORTS.R_ENABLED = 1 "
            sSQL &= "                      AND WEB_REPORTS.R_CODE = WEB_REPORTS_QUERIES.R_CODE(+) "
            sSQL &= "             GROUP BY WEB_REPORTS.R_CODE, "
            sSQL &= "                      WEB_REPORTS.R_ORDER, "
            sSQL &= "                      WEB_REPORTS.DESCR, "
            sSQL &= "                      WEB_REPORTS.R_PARENT_CODE, "
            sSQL &= "                      WEB_REPORTS.R_ENABLED) LISTA "
            ' Root reports (NULL parent) sort first, then reports are grouped by parent code and
            ' ordered by R_ORDER within each group.
            sSQL &= "   ORDER BY DECODE (LISTA.R_PARENT_CODE, NULL, 0, 1), "
            sSQL &= "            LISTA.R_PARENT_CODE, "
            sSQL &= "            LISTA.R_ORDER "
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        oRSVRpt.Close()


        sSQL = "select view_name from user_views where view_name = 'V_WEB_QUERIES_PARAMS'"
        Dim oRSVPars As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRSVPars.EOF Then
            ' Gives one row per parameter, joined with its query's code, description, text and
            ' mapper. The outer join turns a query without parameters into a single row with NULL
            ' parameter columns.
            sSQL = "CREATE OR REPLACE FORCE VIEW V_WEB_QUERIES_PARAMS "
            sSQL &= " ( "
            sSQL &= "    Q_CODE, "
            sSQL &= "    Q_DESCR, "
            sSQL &= "    QUERY, "
            sSQL &= "    MAPPER, "
            sSQL &= "    P_ORDER, "
            sSQL &= "    P_NAME, "
            sSQL &= "    DESCR, "
            sSQL &= "    P_TYPE, "
            sSQL &= "    P_FORMAT, "
            sSQL &= "    IS_DOMAIN_ID, "
            sSQL &= "    SUB_QUERY_CODE, "
            sSQL &= "    SUB_QUERY_VALUE, "
            sSQL &= "    SUB_QUERY_DESCR "
            sSQL &= " ) "
            sSQL &= " AS "
            sSQL &= "      SELECT WEB_QUERIES.Q_CODE, "
            sSQL &= "             WEB_QUERIES.DESCR AS Q_DESCR, "
            sSQL &= "             WEB_QUERIES.QUERY, "
            sSQL &= "             WEB_QUERIES.MAPPER, "
            sSQL &= "             WEB_QUERIES_PARAMS.P_ORDER, "
            sSQL &= "             WEB_QUERIES_PARAMS.P_NAME, "
            sSQL &= "             WEB_QUERIES_PARAMS.DESCR, "
            sSQL &= "             WEB_QUERIES_PARAMS.P_TYPE, "
            sSQL &= "             WEB_QUERIES_PARAMS.P_FORMAT, "
            sSQL &= "             WEB_QUERIES_PARAMS.IS_DOMAIN_ID, "
            sSQL &= "             WEB_QUERIES_PARAMS.SUB_QUERY_CODE, "
            sSQL &= "             WEB_QUERIES_PARAMS.SUB_QUERY_VALUE, "
            sSQL &= "             WEB_QUERIES_PARAMS.SUB_QUERY_DESCR "
            sSQL &= "        FROM WEB_QUERIES, WEB_QUERIES_PARAMS "
            sSQL &= "       WHERE WEB_QUERIES.Q_CODE = WEB_QUERIES_PARAMS.Q_CODE(+) "
            sSQL &= "    ORDER BY WEB_QUERIES.Q_CODE, WEB_QUERIES_PARAMS.P_ORDER "
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        oRSVPars.Close()



    End Sub

    ''' <summary>
    ''' Creates the menu blink table if it is missing, then rewrites one row per menu item code with
    ''' a description and a SQL text. The whole body sits in a Try with an empty Catch, so any
    ''' failure stops the work silently and leaves the rows written so far in place.
    ''' </summary>
    Private Sub CheckTablesEvoMenuBlink(ByVal oConnection As IConnection)
        Try
            Dim sbSQL As Text.StringBuilder
            Dim oParams As Priradex.Data.clsParameters


            sbSQL = New Text.StringBuilder

            sbSQL.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EVO_MENU_ITEMS_BLINK'")
            Dim oRS As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString)

            If oRS.EOF Then
                sbSQL = New Text.StringBuilder
                sbSQL.Append("CREATE TABLE EVO_MENU_ITEMS_BLINK")
                sbSQL.Append(" (")
                sbSQL.Append(" MENU_ITEM_CODE VARCHAR2(100) NOT NULL,")
                sbSQL.Append(" DESCR_QUERY VARCHAR2(100) NOT NULL,")
                ' QUERY is a BLOB and the INSERT below leaves it empty. SaveStream fills it
                ' afterwards with the SQL text encoded as UTF-8.
                sbSQL.Append(" QUERY BLOB")
                sbSQL.Append(" )")
                oConnection.ExecuteNonQuery(sbSQL.ToString, False)
            End If
            oRS.Close()

            ' Maps a menu item code to a pair of (description, SQL text). Add throws on a repeated
            ' key, and that exception would be swallowed by the empty Catch.
            Dim oQuery As New Dictionary(Of String, KeyValuePair(Of String, String))

            sbSQL = New Text.StringBuilder
            ' Returns a row when the INVENTARIO_DATA_LOCK property, read as a 'DD-MON-YY' date, is
            ' today and INVENTARIO has no row dated today. LIKE turns both dates into text using
            ' the session date format, so it compares whole days only when that format has no time
            ' part.
            sbSQL.Append("SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK' AND TO_DATE(VALORE,'DD-MON-YY') LIKE SYSDATE AND (SELECT COUNT(*) FROM INVENTARIO WHERE DATA_INVENTARIO LIKE SYSDATE) = 0")
            oQuery.Add("INVENTARIO", New KeyValuePair(Of String, String)("Giornata dell'Inventario", sbSQL.ToString))

            sbSQL = New Text.StringBuilder
            ' Selects the documents of type 16 in state 0 that were sent by a branch (IDMITT in
            ' ANAGRAFICA_IS_FILIALE) and whose sale is in state 0 with progress 15. DISTINCT
            ' removes the repeats that the joins can produce.
            sbSQL.Append(" SELECT")
            sbSQL.Append(" DISTINCT DOCUMENTI.IDDOC")
            sbSQL.Append(" FROM")
            sbSQL.Append(" DOCUMENTI, VENDITE, ANAGRAFICA_IS_FILIALE")
            sbSQL.Append(" WHERE")
            sbSQL.Append(" DOCUMENTI.IDSTATO = 0")
            sbSQL.Append(" AND ")
            sbSQL.Append(" DOCUMENTI.IDTIP_DOC = 16")
            sbSQL.Append(" AND")
            sbSQL.Append(" VENDITE.IDSTATO = 0")
            sbSQL.Append(" AND")
            sbSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO = 15")
            sbSQL.Append(" AND")
            sbSQL.Append(" DOCUMENTI.IDMITT = ANAGRAFICA_IS_FILIALE.IDANAGRAFICA")
            sbSQL.Append(" AND")
            sbSQL.Append(" DOCUMENTI.IDDOC = VENDITE.IDDOC")
            oQuery.Add("USCITA_MERCE", New KeyValuePair(Of String, String)("Ordini da altre filiali da evadere", sbSQL.ToString))

            sbSQL = New Text.StringBuilder
            ' Has the same shape as the outgoing query but uses type 38 and progress 18, and
            ' requires the recipient (IDDEST), not the sender, to be a branch.
            sbSQL.Append("  SELECT ")
            sbSQL.Append("  DISTINCT DOCUMENTI.IDDOC ")
            sbSQL.Append("  FROM ")
            sbSQL.Append("  DOCUMENTI, VENDITE, ANAGRAFICA_IS_FILIALE ")
            sbSQL.Append("  WHERE ")
            sbSQL.Append("  DOCUMENTI.IDSTATO = 0 ")
            sbSQL.Append("  AND  ")
            sbSQL.Append("  DOCUMENTI.IDTIP_DOC = 38 ")
            sbSQL.Append("  AND ")
            sbSQL.Append("  VENDITE.IDSTATO = 0 ")
            sbSQL.Append("  AND ")
            sbSQL.Append("  VENDITE.IDSTATO_AVANZAMENTO = 18 ")
            sbSQL.Append("  AND ")
            sbSQL.Append("  DOCUMENTI.IDDEST = ANAGRAFICA_IS_FILIALE.IDANAGRAFICA ")
            sbSQL.Append("  AND ")
            sbSQL.Append("  DOCUMENTI.IDDOC = VENDITE.IDDOC")
            oQuery.Add("ENTRATA_MERCE", New KeyValuePair(Of String, String)("Entrata merce da altre filiali", sbSQL.ToString))


            ' For each entry the row is deleted if present, inserted again and then given its
            ' blob, so the stored description and SQL always match the dictionary after a full
            ' run.
            For Each oItem As KeyValuePair(Of String, KeyValuePair(Of String, String)) In oQuery

                Dim sKey As String = oItem.Key
                Dim sDescr As String = oItem.Value.Key
                Dim sQuery As String = oItem.Value.Value

                sbSQL = New Text.StringBuilder
                ' This lookup only decides whether a delete is needed, and its columns are not
                ' read.
                sbSQL.Append("SELECT DESCR_QUERY, QUERY FROM EVO_MENU_ITEMS_BLINK WHERE MENU_ITEM_CODE = :pMENU_ITEM_CODE")
                oParams = New Priradex.Data.clsParameters
                oParams.Add(":pMENU_ITEM_CODE", sKey)
                Dim oRSEvoBlink As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString, oParams)

                If Not oRSEvoBlink.EOF Then
                    sbSQL = New Text.StringBuilder
                    sbSQL.Append("delete FROM EVO_MENU_ITEMS_BLINK WHERE MENU_ITEM_CODE = :pMENU_ITEM_CODE")
                    oParams = New Priradex.Data.clsParameters
                    oParams.Add(":pMENU_ITEM_CODE", sKey)
                    oConnection.ExecuteNonQuery(sbSQL.ToString, oParams, False)

                End If
                oRSEvoBlink.Close()


                sbSQL = New Text.StringBuilder
                sbSQL.Append("INSERT INTO EVO_MENU_ITEMS_BLINK (MENU_ITEM_CODE, DESCR_QUERY) VALUES (:pMENU_ITEM_CODE, :pDESCR_QUERY)")
                oParams = New Priradex.Data.clsParameters
                oParams.Add(":pMENU_ITEM_CODE", sKey)
                oParams.Add(":pDESCR_QUERY", sDescr)
                oConnection.ExecuteNonQuery(sbSQL.ToString, oParams, True)

                ' SaveStream identifies the row through a WHERE text, not a parameter, so single
                ' quotes in the key are doubled to keep the literal valid. The call must come
                ' after the INSERT because it needs the row to exist.
                oConnection.SaveStream("EVO_MENU_ITEMS_BLINK", "QUERY", String.Format("MENU_ITEM_CODE = '{0}'", sKey.Replace("'", "''")), New System.IO.MemoryStream(Encoding.UTF8.GetBytes(sQuery)))

            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates the habitual-supplier tables (global, per branch, and a third variant) and an index
    ''' on the per-branch table. None of the tables has a key, so the database does not block
    ''' repeated article/supplier pairs.
    ''' </summary>
    Private Sub CheckFornitoriAbituali(ByVal oConnection As IConnection)
        Try


            Dim sbSQL As Text.StringBuilder

            sbSQL = New Text.StringBuilder
            sbSQL.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FORNITORI_ABITUALI'")
            Dim oRSPref As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString)
            If oRSPref.EOF Then
                sbSQL = New Text.StringBuilder
                sbSQL.Append("CREATE TABLE FORNITORI_ABITUALI")
                sbSQL.Append(" (")
                sbSQL.Append(" IDARTICOLO NUMBER NOT NULL,")
                sbSQL.Append(" IDFORNITORE NUMBER NOT NULL")
                sbSQL.Append(" )")
                oConnection.ExecuteNonQuery(sbSQL.ToString, False)
            End If
            oRSPref.Close()

            sbSQL = New Text.StringBuilder
            sbSQL.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FORNITORI_ABITUALI_FILIALI'")
            Dim oRSPrefFiliali As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString)
            If oRSPrefFiliali.EOF Then
                sbSQL = New Text.StringBuilder
                sbSQL.Append("CREATE TABLE FORNITORI_ABITUALI_FILIALI")
                sbSQL.Append(" (")
                sbSQL.Append(" IDFILIALE NUMBER NOT NULL,")
                sbSQL.Append(" IDARTICOLO NUMBER NOT NULL,")
                sbSQL.Append(" IDFORNITORE NUMBER NOT NULL")
                sbSQL.Append(" )")
                oConnection.ExecuteNonQuery(sbSQL.ToString, False)
            End If
            oRSPrefFiliali.Close()

            sbSQL = New Text.StringBuilder
            sbSQL.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FORNITORI_ABITUALI_ED_SL_AR'")
            Dim oRSPrefEDSLAR As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString)
            If oRSPrefEDSLAR.EOF Then
                sbSQL = New Text.StringBuilder
                sbSQL.Append("CREATE TABLE FORNITORI_ABITUALI_ED_SL_AR")
                sbSQL.Append(" (")
                sbSQL.Append(" IDARTICOLO NUMBER NOT NULL,")
                sbSQL.Append(" IDFORNITORE NUMBER NOT NULL")
                sbSQL.Append(" )")
                oConnection.ExecuteNonQuery(sbSQL.ToString, False)
            End If
            oRSPrefEDSLAR.Close()

            sbSQL = New Text.StringBuilder
            ' user_indexes is searched by index name alone, so any index named IDX_FAL1 on any
            ' table counts as present.
            sbSQL.Append("SELECT INDEX_NAME FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_FAL1'")
            Dim oRS As IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString)
            If oRS.EOF Then
                sbSQL = New Text.StringBuilder
                ' The index starts with IDFILIALE, then IDFORNITORE, so it serves lookups that
                ' filter by branch first, or by branch and supplier.
                sbSQL.Append("CREATE INDEX IDX_FAL1 ON FORNITORI_ABITUALI_FILIALI (IDFILIALE, IDFORNITORE, IDARTICOLO)")
                oConnection.ExecuteNonQuery(sbSQL.ToString, False)
            End If
            oRS.Close()

        Catch ex As Exception
            ' A bare Throw passes the original exception on with its stack trace intact.
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Creates the daily total and target tables if missing, adds totals for new days, and
    ''' recreates the three views on every call. An exception is passed on to the caller.
    ''' </summary>
    Public Sub CreateTotaliGiornalieri(ByVal oConnection As IConnection)
        Try

            Dim sSQL As String = "select "
            sSQL &= " table_name "
            sSQL &= " from "
            sSQL &= " user_tables "
            sSQL &= " where "
            sSQL &= " table_name = 'TOTALI_GIORNALIERI'"
            Dim oRS As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
            If oRS.EOF Then
                ' GIORNO is the key, so each day holds at most one total.
                sSQL = "CREATE TABLE TOTALI_GIORNALIERI (GIORNO DATE NOT NULL, TOTALE NUMBER DEFAULT 0 NOT NULL, PRIMARY KEY (GIORNO))"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRS.Close()


            sSQL = "select "
            sSQL &= " table_name "
            sSQL &= " from "
            sSQL &= " user_tables "
            sSQL &= " where "
            sSQL &= " table_name = 'OBIETTIVI_GIORNALIERI'"
            Dim oRSObiettivi As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
            If oRSObiettivi.EOF Then
                ' There is no key here: a day can have several comparison days, and each row is a
                ' separate target that the views count.
                sSQL = "CREATE TABLE OBIETTIVI_GIORNALIERI (GIORNO DATE NOT NULL, GIORNO_CONFRONTO DATE NOT NULL)"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRSObiettivi.Close()


            sSQL = "select "
            sSQL &= " index_name "
            sSQL &= " from "
            sSQL &= " user_indexes "
            sSQL &= " where "
            sSQL &= " index_name = 'IDX_OBIETTIVI_1'"
            Dim oRSIDX As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)
            If oRSIDX.EOF Then
                ' Indexes the target day, which both target views use for their matches.
                sSQL = "CREATE INDEX IDX_OBIETTIVI_1 ON OBIETTIVI_GIORNALIERI (GIORNO)"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRSIDX.Close()


            ' Each day is summed over DOCUMENTI and STORICO_DOCUMENTI together. Only days missing
            ' from TOTALI_GIORNALIERI are inserted, which keeps the GIORNO primary key from being
            ' violated. Today is left out until it has ended, so a stored day is complete and is
            ' never recomputed later.
            sSQL = "INSERT INTO TOTALI_GIORNALIERI"
            sSQL &= " SELECT"
            sSQL &= " GIORNO,"
            sSQL &= " SUM(TOTALE) AS TOTALE"
            sSQL &= " FROM"
            sSQL &= " ("

            'RECENTI
            sSQL &= " SELECT"
            ' TRUNC removes the time, so all documents of one day fall into one group. Only types
            ' 2 and 10 in state 0 are summed.
            sSQL &= " TRUNC(DOCUMENTI.DATA_INS) AS GIORNO,"
            sSQL &= " SUM(DOCUMENTI.IMPORTO_SCONTATO) AS TOTALE"
            sSQL &= " FROM"
            sSQL &= " DOCUMENTI"
            sSQL &= " WHERE"
            sSQL &= " DOCUMENTI.IDTIP_DOC IN (2,10)"
            sSQL &= " AND"
            sSQL &= " DOCUMENTI.IDSTATO = 0"
            sSQL &= " GROUP BY"
            sSQL &= " TRUNC(DOCUMENTI.DATA_INS)"

            ' UNION ALL keeps both partial sums of a day even when they are equal. For example,
            ' 100 from DOCUMENTI and 100 from STORICO_DOCUMENTI add up to 200 in the outer SUM,
            ' whereas UNION would merge them into one row of 100.
            sSQL &= " UNION ALL"

            'STORICO
            sSQL &= " SELECT"
            sSQL &= " TRUNC(DOCUMENTI.DATA_INS) AS GIORNO,"
            sSQL &= " SUM(DOCUMENTI.IMPORTO_SCONTATO) AS TOTALE"
            sSQL &= " FROM"
            sSQL &= " STORICO_DOCUMENTI DOCUMENTI"
            sSQL &= " WHERE"
            sSQL &= " DOCUMENTI.IDTIP_DOC IN (2,10)"
            sSQL &= " AND"
            sSQL &= " DOCUMENTI.IDSTATO = 0"
            sSQL &= " GROUP BY"
            sSQL &= " TRUNC(DOCUMENTI.DATA_INS)"

            sSQL &= " )"

            'NON ELABORA DI NUOVO SE GIORNO PRESENTE IN TOTALI_GIORNALIERI
            sSQL &= " WHERE TRUNC(GIORNO) NOT IN (SELECT TRUNC(GIORNO) FROM TOTALI_GIORNALIERI) AND GIORNO < TRUNC(SYSDATE) "
            sSQL &= " GROUP BY"
            sSQL &= " GIORNO"
            sSQL &= " ORDER BY"
            sSQL &= " GIORNO"

            oConnection.ExecuteNonQuery(sSQL, True)


            'VISTA CHE MOSTRA IL TOTALE DI VENDITE DEL GIORNO CORRENTE

            sSQL = "CREATE OR REPLACE VIEW V_TOTALE_ODIERNO AS"
            sSQL &= " SELECT"
            ' NVL returns 0 instead of NULL on a day with no sales, so the GREATEST comparisons in
            ' V_OBIETTIVI_ODIERNI still produce a flag.
            sSQL &= " NVL(SUM(DOCUMENTI.IMPORTO_SCONTATO),0) AS TOTALE_ODIERNO"
            sSQL &= " FROM"
            sSQL &= " DOCUMENTI"
            sSQL &= " WHERE"
            sSQL &= " DOCUMENTI.IDSTATO = 0"
            sSQL &= " AND"
            sSQL &= " DOCUMENTI.IDTIP_DOC IN (2, 10)"
            sSQL &= " AND"
            ' Matches today's documents through the same text comparison of dates as LIKE SYSDATE
            ' above.
            sSQL &= " DOCUMENTI.DATA_INS LIKE SYSDATE"

            oConnection.ExecuteNonQuery(sSQL, False)

            ' Reads V_TOTALE_ODIERNO, so it must be created after that view. It gives one row for
            ' each target set for today.
            sSQL = " CREATE OR REPLACE VIEW V_OBIETTIVI_ODIERNI AS "
            sSQL &= " SELECT"
            sSQL &= " DATA_ODIERNA,"
            sSQL &= " TOTALE_ODIERNO,"
            sSQL &= " GIORNO_CONFRONTO,"
            sSQL &= " TOTALE_CONFRONTO,"
            ' GREATEST returns today's total when it is at least the comparison total minus 0.01,
            ' and the flag is then 1. With a comparison of 100, a total of 99.995 gives
            ' GREATEST(99.995, 99.99) = 99.995, so 1, while 99.98 gives 99.99, so 0.
            sSQL &= " DECODE(GREATEST(TOTALE_ODIERNO,TOTALE_CONFRONTO-.01),TOTALE_ODIERNO,1,0) AS OBIETTIVO_RAGGIUNTO,"
            ' The window functions sum the flags and count the targets over all rows of the same
            ' day. Today 100 against comparisons of 80 and 120 gives flags 1 and 0, so
            ' NUMERO_RAGGIUNTI = 1 and NUMERO_OBIETTIVI = 2.
            sSQL &= " DECODE(GIORNO_CONFRONTO, NULL, 0, SUM(DECODE(GREATEST(TOTALE_ODIERNO,TOTALE_CONFRONTO-.01),TOTALE_ODIERNO,1,0)) OVER (PARTITION BY DATA_ODIERNA)) AS NUMERO_RAGGIUNTI,"
            sSQL &= " DECODE(GIORNO_CONFRONTO, NULL, 0, COUNT(GIORNO_CONFRONTO) OVER (PARTITION BY DATA_ODIERNA)) AS NUMERO_OBIETTIVI"
            sSQL &= " FROM"
            sSQL &= " ("
            sSQL &= " SELECT"
            sSQL &= " TRUNC(SYSDATE) AS DATA_ODIERNA,"
            sSQL &= " V_TOTALE_ODIERNO.TOTALE_ODIERNO,"
            sSQL &= " OBIETTIVI_GIORNALIERI.GIORNO_CONFRONTO,"
            ' The comparison total comes from TOTALI_GIORNALIERI and is 0 when that day has no
            ' stored total. A comparison of 0 makes the target count as reached for any total of
            ' at least -0.01.
            sSQL &= " (SELECT NVL(SUM(TOTALE),0) FROM TOTALI_GIORNALIERI WHERE GIORNO LIKE OBIETTIVI_GIORNALIERI.GIORNO_CONFRONTO) AS TOTALE_CONFRONTO"
            sSQL &= " FROM"
            sSQL &= " V_TOTALE_ODIERNO, OBIETTIVI_GIORNALIERI"
            sSQL &= " WHERE"
            ' This is an inner join on targets dated today, so the view returns no rows on a day
            ' without targets.
            sSQL &= " OBIETTIVI_GIORNALIERI.GIORNO LIKE SYSDATE"
            sSQL &= " )"
            sSQL &= " ORDER BY"
            sSQL &= " DATA_ODIERNA,"
            sSQL &= " TOTALE_CONFRONTO"

            oConnection.ExecuteNonQuery(sSQL, False)


            ' Applies the same target logic to every stored day. Days without targets are kept
            ' with a NULL GIORNO_CONFRONTO, and the DECODEs set their flag and counts to 0.
            sSQL = "CREATE OR REPLACE VIEW V_OBIETTIVI AS"
            sSQL &= " SELECT"
            sSQL &= " GIORNO,"
            sSQL &= " TOTALE_GIORNALIERO,"
            sSQL &= " GIORNO_CONFRONTO,"
            sSQL &= " TOTALE_CONFRONTO,"
            ' Unlike the today view, the flag is also wrapped in the NULL check, because the outer
            ' join below can produce rows without a target.
            sSQL &= " DECODE(GIORNO_CONFRONTO, NULL, 0, DECODE(GREATEST(TOTALE_GIORNALIERO,TOTALE_CONFRONTO-.01),TOTALE_GIORNALIERO,1,0)) AS OBIETTIVO_RAGGIUNTO,"
            sSQL &= " DECODE(GIORNO_CONFRONTO, NULL, 0, SUM(DECODE(GREATEST(TOTALE_GIORNALIERO,TOTALE_CONFRONTO-.01),TOTALE_GIORNALIERO,1,0)) OVER (PARTITION BY GIORNO)) AS NUMERO_RAGGIUNTI,"
            sSQL &= " DECODE(GIORNO_CONFRONTO, NULL, 0, COUNT(GIORNO_CONFRONTO) OVER (PARTITION BY GIORNO)) AS NUMERO_OBIETTIVI"
            sSQL &= " FROM"
            sSQL &= " ("
            sSQL &= " SELECT"
            sSQL &= " TOTALI_GIORNALIERI.GIORNO,"
            sSQL &= " TOTALI_GIORNALIERI.TOTALE AS TOTALE_GIORNALIERO,"
            sSQL &= " OBIETTIVI_GIORNALIERI.GIORNO_CONFRONTO,"
            ' The subquery runs only for rows that have a comparison day. Rows from the outer join
            ' without a target get 0 directly.
            sSQL &= " DECODE(OBIETTIVI_GIORNALIERI.GIORNO_CONFRONTO, NULL, 0, (SELECT NVL(SUM(TOTALE),0) FROM TOTALI_GIORNALIERI WHERE GIORNO LIKE OBIETTIVI_GIORNALIERI.GIORNO_CONFRONTO)) AS TOTALE_CONFRONTO "
            sSQL &= " FROM"
            sSQL &= " TOTALI_GIORNALIERI, OBIETTIVI_GIORNALIERI"
            sSQL &= " WHERE"
            ' The (+) marks the target side as optional, so every TOTALI_GIORNALIERI row appears
            ' even with no matching target.
            sSQL &= " TOTALI_GIORNALIERI.GIORNO LIKE OBIETTIVI_GIORNALIERI.GIORNO(+)"
            sSQL &= " )"
            sSQL &= " ORDER BY"
            sSQL &= " GIORNO,"
            sSQL &= " TOTALE_CONFRONTO"

            oConnection.ExecuteNonQuery(sSQL, False)

        Catch ex As Exception
            ' A bare Throw passes the exception on unchanged, so a failure in any step stops the
            ' later steps and reaches the caller.
            Throw
        End Try
    End Sub

End Module
