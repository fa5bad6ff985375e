' Creates the variant-combination storage and its reporting views on an Oracle schema, and fills
' the combinations for every category or article that has variants. A single routine runs a fixed
' sequence: it creates the COMBINAZIONI_VARIANTI table and its two indexes, runs a per-pair loop
' that calls clsItemVarianteCombinazioni.CheckCreateCombinazioniVariantiSingolo, and then creates
' seven views. Before each object it queries the Oracle data dictionary and creates the object
' only when the name is missing, so the routine can run repeatedly. The order matters: the table
' precedes the loop and the views that read it, and the two detail-cost views precede the
' aggregate views that select from them. An existing view is never redefined, so editing a view's
' SQL here does not change a database where that view already exists.
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports ClassiInterfaccia
Imports Priradex.Data
Imports System.Drawing.Color
Imports System.IO.File
Imports ImageResizer.Plugins.MarkupTags
Imports System.Security.Cryptography
Imports System.Web
Imports System.Security.Principal
Imports ClassiArticolo.ClassiArticoli
Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports ClassiArticolo.mdlImportXML

Partial Public Module mdlBaseClasses

#Region "Metodi di Check e Create - Da non utilizzare"

    ''' <summary>
    ''' Runs every statement on the given connection and reuses one recordset variable, closing it
    ''' after each query before it is reassigned. The method returns nothing, and any failure raised
    ''' by a query or DDL statement propagates to the caller.
    ''' </summary>
    Private Sub CheckCreateCombinazioniVarianti(ByVal oConnection As IConnection)
        Dim sSQL As String = ""
        Dim rs As IRecordSet = Nothing

        ' Oracle stores unquoted identifiers in uppercase, so the dictionary lookup compares
        ' against the uppercase table name. An empty result (EOF) means the table is absent.
        sSQL = "select "
        sSQL &= " table_name "
        sSQL &= " from "
        sSQL &= " user_tables "
        sSQL &= " where "
        sSQL &= " table_name = 'COMBINAZIONI_VARIANTI'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            ' All four key columns are NUMBER NOT NULL with default 0. A row can therefore carry 0
            ' in IDCATEGORIA or IDARTICOLO, but never NULL.
            sSQL = " CREATE TABLE COMBINAZIONI_VARIANTI"
            sSQL &= " ("
            sSQL &= "  IDCATEGORIA     NUMBER DEFAULT 0 NOT NULL,"
            sSQL &= "  IDARTICOLO      NUMBER DEFAULT 0 NOT NULL,"
            sSQL &= "  IDCOMBINAZIONE  NUMBER DEFAULT 0 NOT NULL,"
            sSQL &= "  IDVARIANTE      NUMBER DEFAULT 0 NOT NULL"
            sSQL &= " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        ' Closes the recordset before the variable is reused for the next lookup.
        rs.Close()

        ' Looks up the index on IDCATEGORIA by name. The index is created only when no index with
        ' that name exists, whatever its columns.
        sSQL = "select "
        sSQL &= " index_name "
        sSQL &= " from "
        sSQL &= " user_indexes "
        sSQL &= " where "
        sSQL &= " index_name = 'IDX_COMB_VAR1'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            sSQL = ""
            sSQL = "CREATE INDEX IDX_COMB_VAR1 ON COMBINAZIONI_VARIANTI (IDCATEGORIA)"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        rs.Close()

        ' Does the same for the second index, which covers IDARTICOLO, the other column the
        ' per-pair loop keys on.
        sSQL = "select "
        sSQL &= " index_name "
        sSQL &= " from "
        sSQL &= " user_indexes "
        sSQL &= " where "
        sSQL &= " index_name = 'IDX_COMB_VAR2'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            sSQL = ""
            sSQL = "CREATE INDEX IDX_COMB_VAR2 ON COMBINAZIONI_VARIANTI (IDARTICOLO)"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        rs.Close()

        ' GROUP BY on both columns returns each distinct (category, article) pair once. NVL treats
        ' NULL as 0, so a pair is kept when either side is positive. For example, rows (5,0),
        ' (5,0), (0,12) and (NULL,NULL) give two pairs, (5,0) and (0,12).
        sSQL = "SELECT IDCATEGORIA, IDARTICOLO " &
                            "FROM ARTICOLI_VARIANTI WHERE NVL(IDCATEGORIA, 0) > 0 OR NVL(IDARTICOLO, 0) > 0 " &
                            "GROUP BY IDCATEGORIA, IDARTICOLO " &
                            "ORDER BY IDCATEGORIA, IDARTICOLO"

        ' Runs only after the table and indexes exist, because the per-pair call below works
        ' against them.
        rs = oConnection.ExecuteQuery(sSQL)

        Dim idCategoria As Long = 0
        Dim idArticolo As Long = 0

        Do While Not rs.EOF
            ' One column of a kept pair can still be NULL, for example (NULL,12). The IsDBNull
            ' guard turns that NULL into 0 before CLng, which would otherwise fail on DBNull.
            idCategoria = If(IsDBNull(rs.Fields("idcategoria").Value), 0, CLng(rs.Fields("idcategoria").Value))
            idArticolo = If(IsDBNull(rs.Fields("idarticolo").Value), 0, CLng(rs.Fields("idarticolo").Value))

            ' Called once per pair, in category-then-article order, with both ids already
            ' converted to Long.
            clsItemVarianteCombinazioni.CheckCreateCombinazioniVariantiSingolo(oConnection, idCategoria, idArticolo)

            rs.MoveNext()
        Loop
        rs.Close()

        ' The view checks follow the same pattern: look up the name in user_views and create the
        ' view only when it is missing.
        sSQL = "select "
        sSQL &= " view_name "
        sSQL &= " from "
        sSQL &= " user_views "
        sSQL &= " where "
        sSQL &= " view_name = 'V_COMB_VARIANTI'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            ' V_COMB_VARIANTI lists each combination's components. ARTICOLI is joined twice, once
            ' for the product and once, under the alias VARIANTI, for the component description.
            ' These are inner joins, so a combination row whose product or component id has no
            ' ARTICOLI row is left out.
            sSQL = "CREATE OR REPLACE VIEW V_COMB_VARIANTI AS "
            sSQL &= vbCrLf & " SELECT"
            sSQL &= vbCrLf & " ARTICOLI.IDARTICOLO AS IDPRODOTTO,"
            sSQL &= vbCrLf & " ARTICOLI.DESCR AS DESCR_PRODOTTO,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDCOMBINAZIONE,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE AS IDCOMPONENTE,"
            sSQL &= vbCrLf & " VARIANTI.DESCR AS DESCR_COMPONENTE"
            sSQL &= vbCrLf & " FROM"
            sSQL &= vbCrLf & " ARTICOLI, COMBINAZIONI_VARIANTI, ARTICOLI VARIANTI"
            sSQL &= vbCrLf & " WHERE"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDARTICOLO = ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE = VARIANTI.IDARTICOLO"
            sSQL &= vbCrLf & " ORDER BY"
            sSQL &= vbCrLf & " ARTICOLI.DESCR,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDCOMBINAZIONE,"
            sSQL &= vbCrLf & " VARIANTI.DESCR "

            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        rs.Close()

        sSQL = "select "
        sSQL &= " view_name "
        sSQL &= " from "
        sSQL &= " user_views "
        sSQL &= " where "
        sSQL &= " view_name = 'V_COMB_VARIANTI_DETT_COSTI'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            ' V_COMB_VARIANTI_DETT_COSTI returns one row per registry, product, price-list entry,
            ' combination and component. Each row carries the sale amount, the product's gross
            ' cost and the component's gross cost, all taken at that entry's INIZIO_IDPREZZO.
            sSQL = "CREATE OR REPLACE VIEW V_COMB_VARIANTI_DETT_COSTI AS "
            sSQL &= vbCrLf & " SELECT"
            sSQL &= vbCrLf & " ANAGRAFICA.IDANAGRAFICA,"
            sSQL &= vbCrLf & " ANAGRAFICA.DESCR AS ANAGRAFICA,"
            sSQL &= vbCrLf & " ARTICOLI.IDARTICOLO AS IDPRODOTTO,"
            sSQL &= vbCrLf & " ARTICOLI.DESCR AS DESCR_PRODOTTO,"
            sSQL &= vbCrLf & " LISTINI_ARTICOLI.IDLISTINO,"
            sSQL &= vbCrLf & " LISTINO.IDPREZZO,"
            sSQL &= vbCrLf & " LISTINO.INIZIO_IDPREZZO,"
            ' When an entry has no FINE_IDPREZZO, the view uses the largest FINE_IDPREZZO among
            ' earlier entries of the same list. For entries starting at 10 (end 19) and 20 (end
            ' NULL), the second entry gets 19. If there is no earlier entry, the subquery yields
            ' NULL.
            sSQL &= vbCrLf & " DECODE(LISTINO.FINE_IDPREZZO, NULL, (SELECT MAX(L.FINE_IDPREZZO) FROM LISTINO L WHERE L.IDLISTINO = LISTINO.IDLISTINO AND L.INIZIO_IDPREZZO < LISTINO.INIZIO_IDPREZZO), LISTINO.FINE_IDPREZZO) AS FINE_IDPREZZO,"
            sSQL &= vbCrLf & " LISTINO.IMPORTO AS PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & " COSTI_RICETTE.COSTO_RICETTA,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDCOMBINAZIONE,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE AS IDCOMPONENTE,"
            sSQL &= vbCrLf & " VARIANTI.DESCR AS DESCR_COMPONENTE,"
            sSQL &= vbCrLf & " COSTI_VARIANTI.COSTO_VARIANTE"
            sSQL &= vbCrLf & " FROM"
            ' Every source is joined with comma syntax, and all join conditions sit in the WHERE
            ' clause below. ARTICOLI appears again under the alias VARIANTI for the component
            ' side.
            sSQL &= vbCrLf & " ARTICOLI, ANAGRAFICA, COMBINAZIONI_VARIANTI, ARTICOLI VARIANTI, LISTINI_ARTICOLI, LISTINO,"
            sSQL &= vbCrLf & " ("
            sSQL &= vbCrLf & "  SELECT"
            sSQL &= vbCrLf & "  COSTI_PRODOTTI.IDARTICOLO,"
            sSQL &= vbCrLf & "  COSTI_PRODOTTI.INIZIO_IDPREZZO,"
            ' COSTI_RICETTE asks the table function F_TABLE_COSTO_ARTICOLO for the COSTO_LORDO
            ' column, once per distinct (product, price start). The cost therefore follows the
            ' price-list period rather than a single current value.
            sSQL &= vbCrLf & "  (SELECT COSTO_LORDO FROM TABLE(F_TABLE_COSTO_ARTICOLO(COSTI_PRODOTTI.IDARTICOLO,COSTI_PRODOTTI.INIZIO_IDPREZZO))) AS COSTO_RICETTA"
            sSQL &= vbCrLf & "  FROM"
            sSQL &= vbCrLf & "  ("
            sSQL &= vbCrLf & "   SELECT"
            sSQL &= vbCrLf & "   DISTINCT"
            sSQL &= vbCrLf & "   ARTICOLI.IDARTICOLO, "
            sSQL &= vbCrLf & "   LISTINO.INIZIO_IDPREZZO"
            sSQL &= vbCrLf & "   FROM"
            sSQL &= vbCrLf & "   ("
            ' Builds the set of products that have variants. It takes the union of articles with
            ' direct variants (article > 0, category = 0) and all articles in categories that have
            ' category-level variants (article = 0, category > 0). UNION ALL can repeat an
            ' article, for example one with both kinds, and the outer DISTINCT removes the repeat.
            sSQL &= vbCrLf & "    SELECT DISTINCT IDARTICOLO FROM "
            sSQL &= vbCrLf & "    ("
            sSQL &= vbCrLf & "     SELECT "
            sSQL &= vbCrLf & "     DISTINCT IDARTICOLO "
            sSQL &= vbCrLf & "     FROM "
            sSQL &= vbCrLf & "     ARTICOLI_VARIANTI "
            sSQL &= vbCrLf & "     WHERE "
            sSQL &= vbCrLf & "     NVL(IDARTICOLO, 0) > 0 AND NVL(IDCATEGORIA, 0) = 0 "
            sSQL &= vbCrLf & "     UNION ALL"
            sSQL &= vbCrLf & "     SELECT "
            sSQL &= vbCrLf & "     ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & "     FROM"
            sSQL &= vbCrLf & "     ARTICOLI, "
            sSQL &= vbCrLf & "     (SELECT DISTINCT IDCATEGORIA FROM ARTICOLI_VARIANTI WHERE NVL(IDARTICOLO, 0) = 0 AND NVL(IDCATEGORIA, 0) > 0) VARIANTI_CATEGORIA"
            sSQL &= vbCrLf & "     WHERE"
            sSQL &= vbCrLf & "     VARIANTI_CATEGORIA.IDCATEGORIA = ARTICOLI.IDCATEGORIA"
            sSQL &= vbCrLf & "    )"
            sSQL &= vbCrLf & "   ) ARTICOLI, LISTINI_ARTICOLI, LISTINO"
            sSQL &= vbCrLf & "   WHERE"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & "   AND"
            ' Only price lists with IDTIPO_LISTINO = 0 feed the cost subquery, and the same filter
            ' is repeated in the component subquery and the main WHERE clause. All three must stay
            ' in step, or cost rows will not match price rows.
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
            sSQL &= vbCrLf & "   AND"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
            sSQL &= vbCrLf & "  ) COSTI_PRODOTTI"
            sSQL &= vbCrLf & " ) COSTI_RICETTE,"
            sSQL &= vbCrLf & " ("
            sSQL &= vbCrLf & "  SELECT"
            sSQL &= vbCrLf & "  LISTA_VARIANTI.INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  LISTA_VARIANTI.IDVARIANTE,"
            ' COSTI_VARIANTI costs each distinct (price start, component) pair with the same
            ' function. The price starts come from the type-0 lists of the articles the variant
            ' rows are attached to.
            sSQL &= vbCrLf & "  (SELECT COSTO_LORDO FROM TABLE(F_TABLE_COSTO_ARTICOLO(LISTA_VARIANTI.IDVARIANTE,LISTA_VARIANTI.INIZIO_IDPREZZO))) AS COSTO_VARIANTE"
            sSQL &= vbCrLf & "  FROM"
            sSQL &= vbCrLf & "  ("
            sSQL &= vbCrLf & "   SELECT"
            sSQL &= vbCrLf & "   DISTINCT"
            sSQL &= vbCrLf & "   LISTINO.INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "   ARTICOLI_VARIANTI.IDVARIANTE"
            sSQL &= vbCrLf & "   FROM"
            sSQL &= vbCrLf & "   ARTICOLI_VARIANTI, LISTINI_ARTICOLI, LISTINO"
            sSQL &= vbCrLf & "   WHERE"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
            sSQL &= vbCrLf & "   AND"
            sSQL &= vbCrLf & "   ARTICOLI_VARIANTI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & "   AND"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
            sSQL &= vbCrLf & "  ) LISTA_VARIANTI"
            sSQL &= vbCrLf & " ) COSTI_VARIANTI"
            sSQL &= vbCrLf & " WHERE"
            sSQL &= vbCrLf & " LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
            sSQL &= vbCrLf & " AND"
            ' GREATEST maps an IDANAGRAFICA of 0 or below to registry 1, so a list with
            ' IDANAGRAFICA 0 is reported under registry 1, while 7 stays 7.
            sSQL &= vbCrLf & " GREATEST(LISTINI_ARTICOLI.IDANAGRAFICA, 1)  = ANAGRAFICA.IDANAGRAFICA"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDARTICOLO = ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE = VARIANTI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
            sSQL &= vbCrLf & " AND"
            ' Component and product costs are both matched on the entry's INIZIO_IDPREZZO, so each
            ' row's costs and sale amount refer to the same period. The later conditions repeat
            ' some of these joins and do not change the result.
            sSQL &= vbCrLf & " LISTINO.INIZIO_IDPREZZO = COSTI_VARIANTI.INIZIO_IDPREZZO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE = COSTI_VARIANTI.IDVARIANTE "
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_RICETTE.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_RICETTE.INIZIO_IDPREZZO = LISTINO.INIZIO_IDPREZZO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_VARIANTI.IDVARIANTE = COMBINAZIONI_VARIANTI.IDVARIANTE"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_VARIANTI.INIZIO_IDPREZZO = LISTINO.INIZIO_IDPREZZO"
            ' The ORDER BY fixes the row order the view returns when it is queried without an
            ' ORDER BY of its own.
            sSQL &= vbCrLf & " ORDER BY"
            sSQL &= vbCrLf & " ANAGRAFICA.DESCR,"
            sSQL &= vbCrLf & " ARTICOLI.DESCR,"
            sSQL &= vbCrLf & " LISTINO.INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDCOMBINAZIONE,"
            sSQL &= vbCrLf & " VARIANTI.DESCR "

            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        rs.Close()

        sSQL = "select "
        sSQL &= " view_name "
        sSQL &= " from "
        sSQL &= " user_views "
        sSQL &= " where "
        sSQL &= " view_name = 'V_COMB_VARIANTI_DETT_COSTI_N'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            ' V_COMB_VARIANTI_DETT_COSTI_N has the same structure and joins as the gross view.
            ' Only the amounts it reads differ, so any structural change must be made in both
            ' views.
            sSQL = "CREATE OR REPLACE VIEW V_COMB_VARIANTI_DETT_COSTI_N AS "
            sSQL &= vbCrLf & " SELECT"
            sSQL &= vbCrLf & " ANAGRAFICA.IDANAGRAFICA,"
            sSQL &= vbCrLf & " ANAGRAFICA.DESCR AS ANAGRAFICA,"
            sSQL &= vbCrLf & " ARTICOLI.IDARTICOLO AS IDPRODOTTO,"
            sSQL &= vbCrLf & " ARTICOLI.DESCR AS DESCR_PRODOTTO,"
            sSQL &= vbCrLf & " LISTINI_ARTICOLI.IDLISTINO,"
            sSQL &= vbCrLf & " LISTINO.IDPREZZO,"
            sSQL &= vbCrLf & " LISTINO.INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & " DECODE(LISTINO.FINE_IDPREZZO, NULL, (SELECT MAX(L.FINE_IDPREZZO) FROM LISTINO L WHERE L.IDLISTINO = LISTINO.IDLISTINO AND L.INIZIO_IDPREZZO < LISTINO.INIZIO_IDPREZZO), LISTINO.FINE_IDPREZZO) AS FINE_IDPREZZO,"
            ' The sale amount here is LISTINO.IMPONIBILE, where the gross view uses
            ' LISTINO.IMPORTO.
            sSQL &= vbCrLf & " LISTINO.IMPONIBILE AS PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & " COSTI_RICETTE.COSTO_RICETTA,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDCOMBINAZIONE,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE AS IDCOMPONENTE,"
            sSQL &= vbCrLf & " VARIANTI.DESCR AS DESCR_COMPONENTE,"
            sSQL &= vbCrLf & " COSTI_VARIANTI.COSTO_VARIANTE"
            sSQL &= vbCrLf & " FROM"
            sSQL &= vbCrLf & " ARTICOLI, ANAGRAFICA, COMBINAZIONI_VARIANTI, ARTICOLI VARIANTI, LISTINI_ARTICOLI, LISTINO,"
            sSQL &= vbCrLf & " ("
            sSQL &= vbCrLf & "  SELECT"
            sSQL &= vbCrLf & "  COSTI_PRODOTTI.IDARTICOLO,"
            sSQL &= vbCrLf & "  COSTI_PRODOTTI.INIZIO_IDPREZZO,"
            ' The product cost here takes COSTO_NETTO from the same table function, where the
            ' gross view takes COSTO_LORDO.
            sSQL &= vbCrLf & "  (SELECT COSTO_NETTO FROM TABLE(F_TABLE_COSTO_ARTICOLO(COSTI_PRODOTTI.IDARTICOLO,COSTI_PRODOTTI.INIZIO_IDPREZZO))) AS COSTO_RICETTA"
            sSQL &= vbCrLf & "  FROM"
            sSQL &= vbCrLf & "  ("
            sSQL &= vbCrLf & "   SELECT"
            sSQL &= vbCrLf & "   DISTINCT"
            sSQL &= vbCrLf & "   ARTICOLI.IDARTICOLO, "
            sSQL &= vbCrLf & "   LISTINO.INIZIO_IDPREZZO"
            sSQL &= vbCrLf & "   FROM"
            sSQL &= vbCrLf & "   ("
            sSQL &= vbCrLf & "    SELECT DISTINCT IDARTICOLO FROM "
            sSQL &= vbCrLf & "    ("
            sSQL &= vbCrLf & "     SELECT "
            sSQL &= vbCrLf & "     DISTINCT IDARTICOLO "
            sSQL &= vbCrLf & "     FROM "
            sSQL &= vbCrLf & "     ARTICOLI_VARIANTI "
            sSQL &= vbCrLf & "     WHERE "
            sSQL &= vbCrLf & "     NVL(IDARTICOLO, 0) > 0 AND NVL(IDCATEGORIA, 0) = 0 "
            sSQL &= vbCrLf & "     UNION ALL"
            sSQL &= vbCrLf & "     SELECT "
            sSQL &= vbCrLf & "     ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & "     FROM"
            sSQL &= vbCrLf & "     ARTICOLI, "
            sSQL &= vbCrLf & "     (SELECT DISTINCT IDCATEGORIA FROM ARTICOLI_VARIANTI WHERE NVL(IDARTICOLO, 0) = 0 AND NVL(IDCATEGORIA, 0) > 0) VARIANTI_CATEGORIA"
            sSQL &= vbCrLf & "     WHERE"
            sSQL &= vbCrLf & "     VARIANTI_CATEGORIA.IDCATEGORIA = ARTICOLI.IDCATEGORIA"
            sSQL &= vbCrLf & "    )"
            sSQL &= vbCrLf & "   ) ARTICOLI, LISTINI_ARTICOLI, LISTINO"
            sSQL &= vbCrLf & "   WHERE"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & "   AND"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
            sSQL &= vbCrLf & "   AND"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
            sSQL &= vbCrLf & "  ) COSTI_PRODOTTI"
            sSQL &= vbCrLf & " ) COSTI_RICETTE,"
            sSQL &= vbCrLf & " ("
            sSQL &= vbCrLf & "  SELECT"
            sSQL &= vbCrLf & "  LISTA_VARIANTI.INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  LISTA_VARIANTI.IDVARIANTE,"
            ' The component cost likewise takes COSTO_NETTO, so every amount in this view is on
            ' the net basis.
            sSQL &= vbCrLf & "  (SELECT COSTO_NETTO FROM TABLE(F_TABLE_COSTO_ARTICOLO(LISTA_VARIANTI.IDVARIANTE,LISTA_VARIANTI.INIZIO_IDPREZZO))) AS COSTO_VARIANTE"
            sSQL &= vbCrLf & "  FROM"
            sSQL &= vbCrLf & "  ("
            sSQL &= vbCrLf & "   SELECT"
            sSQL &= vbCrLf & "   DISTINCT"
            sSQL &= vbCrLf & "   LISTINO.INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "   ARTICOLI_VARIANTI.IDVARIANTE"
            sSQL &= vbCrLf & "   FROM"
            sSQL &= vbCrLf & "   ARTICOLI_VARIANTI, LISTINI_ARTICOLI, LISTINO"
            sSQL &= vbCrLf & "   WHERE"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
            sSQL &= vbCrLf & "   AND"
            sSQL &= vbCrLf & "   ARTICOLI_VARIANTI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & "   AND"
            sSQL &= vbCrLf & "   LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
            sSQL &= vbCrLf & "  ) LISTA_VARIANTI"
            sSQL &= vbCrLf & " ) COSTI_VARIANTI"
            sSQL &= vbCrLf & " WHERE"
            sSQL &= vbCrLf & " LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " GREATEST(LISTINI_ARTICOLI.IDANAGRAFICA, 1)  = ANAGRAFICA.IDANAGRAFICA"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDARTICOLO = ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE = VARIANTI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " LISTINO.INIZIO_IDPREZZO = COSTI_VARIANTI.INIZIO_IDPREZZO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDVARIANTE = COSTI_VARIANTI.IDVARIANTE "
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_RICETTE.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_RICETTE.INIZIO_IDPREZZO = LISTINO.INIZIO_IDPREZZO"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_VARIANTI.IDVARIANTE = COMBINAZIONI_VARIANTI.IDVARIANTE"
            sSQL &= vbCrLf & " AND"
            sSQL &= vbCrLf & " COSTI_VARIANTI.INIZIO_IDPREZZO = LISTINO.INIZIO_IDPREZZO"
            sSQL &= vbCrLf & " ORDER BY"
            sSQL &= vbCrLf & " ANAGRAFICA.DESCR,"
            sSQL &= vbCrLf & " ARTICOLI.DESCR,"
            sSQL &= vbCrLf & " LISTINO.INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & " COMBINAZIONI_VARIANTI.IDCOMBINAZIONE,"
            sSQL &= vbCrLf & " VARIANTI.DESCR "

            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        rs.Close()

        sSQL = "select "
        sSQL &= " view_name "
        sSQL &= " from "
        sSQL &= " user_views "
        sSQL &= " where "
        sSQL &= " view_name = 'V_COMB_VARIANTI_COSTI'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            ' V_COMB_VARIANTI_COSTI reads V_COMB_VARIANTI_DETT_COSTI, which must already exist, so
            ' this block has to stay after that view's creation. The inner query collapses the
            ' component rows to one row per combination, and the outer query adds margins and
            ' percentages.
            sSQL = "CREATE OR REPLACE VIEW V_COMB_VARIANTI_COSTI AS "
            sSQL &= vbCrLf & " SELECT "
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE,"
            sSQL &= vbCrLf & "  COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  COSTO_TOTALE,"
            ' Each percentage is guarded against division by zero. With a sale amount of 0, it is
            ' 100 when the cost is non-zero and 0 otherwise. Otherwise it is cost * 100 / price,
            ' rounded to 2 decimals. For example, price 12.50 and cost 3.75 give 30.
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_RICETTA, 0, 0, 100), DECODE(COSTO_RICETTA, 0, 0, COSTO_RICETTA * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_RICETTA,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - COSTO_RICETTA AS MARGINE_RICETTA,"
            ' The margin percentage uses the same guard. Price 12.50 and cost 3.75 give a margin
            ' of 8.75 and 70 percent, while a zero price with a non-zero cost gives 100.
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_RICETTA, 0, 0, 100), DECODE(PREZZO_DI_VENDITA - COSTO_RICETTA, 0, 0, (PREZZO_DI_VENDITA - COSTO_RICETTA) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_RICETTA,"
            ' The same formulas are applied to the summed component cost and, two lines down, to
            ' the total cost.
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_VARIANTI, 0, 0, 100), DECODE(COSTO_VARIANTI, 0, 0, COSTO_VARIANTI * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - COSTO_VARIANTI AS MARGINE_VARIANTI,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_VARIANTI, 0, 0, 100), DECODE(PREZZO_DI_VENDITA - COSTO_VARIANTI, 0, 0, (PREZZO_DI_VENDITA - COSTO_VARIANTI) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_VARIANTI,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_TOTALE, 0, 0, 100), DECODE(COSTO_TOTALE, 0, 0, COSTO_TOTALE * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_TOTALE,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - COSTO_TOTALE AS MARGINE_TOTALE,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_TOTALE, 0, 0, 100), DECODE(PREZZO_DI_VENDITA - COSTO_TOTALE, 0, 0, (PREZZO_DI_VENDITA - COSTO_TOTALE) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_TOTALE"
            sSQL &= vbCrLf & "  FROM"
            sSQL &= vbCrLf & "  ( "
            sSQL &= vbCrLf & "  SELECT "
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE,"
            ' NVL counts a missing component cost as 0, and COSTO_TOTALE also counts a missing
            ' recipe cost as 0. Component costs 1.20, 0.80 and NULL with a recipe cost of 3.00
            ' give COSTO_VARIANTI 2.00 and COSTO_TOTALE 5.00.
            sSQL &= vbCrLf & "  SUM(NVL(COSTO_VARIANTE, 0)) AS COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  SUM(NVL(COSTO_VARIANTE, 0)) + NVL(COSTO_RICETTA,0) AS COSTO_TOTALE"
            sSQL &= vbCrLf & "  FROM "
            sSQL &= vbCrLf & "  V_COMB_VARIANTI_DETT_COSTI"
            ' The grouping includes every non-aggregated column, so each combination yields one
            ' row per registry, product, price start and sale amount.
            sSQL &= vbCrLf & "  GROUP BY"
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE"
            sSQL &= vbCrLf & "  ORDER BY"
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE"
            sSQL &= vbCrLf & "  ) "

            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        rs.Close()

        sSQL = "select "
        sSQL &= " view_name "
        sSQL &= " from "
        sSQL &= " user_views "
        sSQL &= " where "
        sSQL &= " view_name = 'V_COMB_VARIANTI_COSTI_N'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            ' V_COMB_VARIANTI_COSTI_N applies the same margin and percentage formulas to
            ' V_COMB_VARIANTI_DETT_COSTI_N, so it must be created after that view.
            sSQL = "CREATE OR REPLACE VIEW V_COMB_VARIANTI_COSTI_N AS "
            sSQL &= vbCrLf & " SELECT "
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE,"
            sSQL &= vbCrLf & "  COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  COSTO_TOTALE,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_RICETTA, 0, 0, 100), DECODE(COSTO_RICETTA, 0, 0, COSTO_RICETTA * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_RICETTA,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - COSTO_RICETTA AS MARGINE_RICETTA,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_RICETTA, 0, 0, 100), DECODE(PREZZO_DI_VENDITA - COSTO_RICETTA, 0, 0, (PREZZO_DI_VENDITA - COSTO_RICETTA) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_RICETTA,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_VARIANTI, 0, 0, 100), DECODE(COSTO_VARIANTI, 0, 0, COSTO_VARIANTI * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - COSTO_VARIANTI AS MARGINE_VARIANTI,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_VARIANTI, 0, 0, 100), DECODE(PREZZO_DI_VENDITA - COSTO_VARIANTI, 0, 0, (PREZZO_DI_VENDITA - COSTO_VARIANTI) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_VARIANTI,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_TOTALE, 0, 0, 100), DECODE(COSTO_TOTALE, 0, 0, COSTO_TOTALE * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_TOTALE,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - COSTO_TOTALE AS MARGINE_TOTALE,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_TOTALE, 0, 0, 100), DECODE(PREZZO_DI_VENDITA - COSTO_TOTALE, 0, 0, (PREZZO_DI_VENDITA - COSTO_TOTALE) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_TOTALE"
            sSQL &= vbCrLf & "  FROM"
            sSQL &= vbCrLf & "  ( "
            sSQL &= vbCrLf & "  SELECT "
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE,"
            ' The net per-combination sums are computed the same way as on the gross side, with
            ' NULL costs counted as 0.
            sSQL &= vbCrLf & "  SUM(NVL(COSTO_VARIANTE, 0)) AS COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  SUM(NVL(COSTO_VARIANTE, 0)) + NVL(COSTO_RICETTA,0) AS COSTO_TOTALE"
            sSQL &= vbCrLf & "  FROM "
            sSQL &= vbCrLf & "  V_COMB_VARIANTI_DETT_COSTI_N"
            sSQL &= vbCrLf & "  GROUP BY"
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE"
            sSQL &= vbCrLf & "  ORDER BY"
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE"
            sSQL &= vbCrLf & "  ) "

            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        rs.Close()

        sSQL = "select "
        sSQL &= " view_name "
        sSQL &= " from "
        sSQL &= " user_views "
        sSQL &= " where "
        sSQL &= " view_name = 'V_COMB_VARIANTI_COSTI_MEDI'"
        rs = oConnection.ExecuteQuery(sSQL)

        If rs.EOF Then
            ' V_COMB_VARIANTI_COSTI_MEDI first sums each combination's component costs from the
            ' gross detail view, then averages across combinations per registry, product and price
            ' start. Two combinations with component costs 2.00 and 4.00 average to 3.00, and
            ' against a price of 10 that gives PERC_COSTO_VARIANTI 30.
            sSQL = "CREATE OR REPLACE VIEW V_COMB_VARIANTI_COSTI_MEDI AS "
            sSQL &= vbCrLf & " SELECT "
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            ' The recipe cost is a grouping column here, so it passes through unchanged, while the
            ' component and total costs are averaged.
            sSQL &= vbCrLf & "  AVG(COSTO_VARIANTI) AS COSTO_VARIANTI_MEDIO,"
            sSQL &= vbCrLf & "  AVG(COSTO_TOTALE) AS COSTO_TOTALE_MEDIO,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_RICETTA, 0, 0, 100), DECODE(COSTO_RICETTA, 0, 0, COSTO_RICETTA * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_RICETTA,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - COSTO_RICETTA AS MARGINE_RICETTA,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(COSTO_RICETTA, 0, 0, 100), DECODE(PREZZO_DI_VENDITA - COSTO_RICETTA, 0, 0, (PREZZO_DI_VENDITA - COSTO_RICETTA) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_RICETTA,"
            ' SQL does not allow a column alias to be referenced in the same SELECT list, so the
            ' AVG expressions are written out again inside each DECODE. The zero-price guard is
            ' the same as in the other cost views.
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(AVG(COSTO_VARIANTI), 0, 0, 100), DECODE(AVG(COSTO_VARIANTI), 0, 0, AVG(COSTO_VARIANTI) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - AVG(COSTO_VARIANTI) AS MARGINE_VARIANTI,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(AVG(COSTO_VARIANTI), 0, 0, 100), DECODE(PREZZO_DI_VENDITA - AVG(COSTO_VARIANTI), 0, 0, (PREZZO_DI_VENDITA - AVG(COSTO_VARIANTI)) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_VARIANTI,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(AVG(COSTO_TOTALE), 0, 0, 100), DECODE(AVG(COSTO_TOTALE), 0, 0, AVG(COSTO_TOTALE) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_COSTO_TOTALE,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA - AVG(COSTO_TOTALE) AS MARGINE_TOTALE,"
            sSQL &= vbCrLf & "  ROUND(DECODE(PREZZO_DI_VENDITA, 0, DECODE(AVG(COSTO_TOTALE), 0, 0, 100), DECODE(PREZZO_DI_VENDITA - AVG(COSTO_TOTALE), 0, 0, (PREZZO_DI_VENDITA - AVG(COSTO_TOTALE)) * 100 / PREZZO_DI_VENDITA)), 2) AS PERC_MARGINE_TOTALE"
            sSQL &= vbCrLf & "  FROM"
            sSQL &= vbCrLf & "  ( "
            sSQL &= vbCrLf & "  SELECT "
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE,"
            sSQL &= vbCrLf & "  SUM(NVL(COSTO_VARIANTE, 0)) AS COSTO_VARIANTI,"
            sSQL &= vbCrLf & "  SUM(NVL(COSTO_VARIANTE, 0)) + NVL(COSTO_RICETTA,0) AS COSTO_TOTALE"
            sSQL &= vbCrLf & "  FROM "
            ' The average view reads the gross detail view. No net counterpart of this view is
            ' created here.
            sSQL &= vbCrLf & "  V_COMB_VARIANTI_DETT_COSTI"
            sSQL &= vbCrLf & "  GROUP BY"
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE"
            sSQL &= vbCrLf & "  ORDER BY"
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA,"
            sSQL &= vbCrLf & "  IDCOMBINAZIONE"
            sSQL &= vbCrLf & "  )"
            ' The outer GROUP BY omits IDCOMBINAZIONE, which is what merges all combinations of a
            ' product and price period into one averaged row.
            sSQL &= vbCrLf & "  GROUP BY"
            sSQL &= vbCrLf & "  IDANAGRAFICA,"
            sSQL &= vbCrLf & "  ANAGRAFICA,"
            sSQL &= vbCrLf & "  IDPRODOTTO,"
            sSQL &= vbCrLf & "  DESCR_PRODOTTO,"
            sSQL &= vbCrLf & "  INIZIO_IDPREZZO,"
            sSQL &= vbCrLf & "  PREZZO_DI_VENDITA,"
            sSQL &= vbCrLf & "  COSTO_RICETTA "

            oConnection.ExecuteNonQuery(sSQL, False)
        End If
        ' Closes the last lookup recordset.
        rs.Close()

    End Sub

#End Region


End Module
