' Builds the Oracle SQL text that loads one article, identified by the :pIDARTICOLO bind variable,
' together with its unit of measure, category, stock flags, warehouse reasons, printer, sale
' variants, coupon and several per-article marker tables. The base ARTICOLI row is inner-joined to
' its category. Every other source is an inline view that filters ARTICOLI by the same bind
' variable itself and outer-joins its own table with the Oracle (+) syntax, so it still yields a
' row when that table has none. The views are listed in FROM with no join conditions between them,
' so the result is their cross product: one row when each view returns one row, more when any view
' returns several.
Imports MultiLanguage
Imports System.Drawing
Imports System.Data.OleDb
Imports Oracle.DataAccess.Client
Imports Oracle.DataAccess.Client.OracleConnection
Imports Oracle.DataAccess.Client.OracleDataReader
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ClassiInterfaccia.Notifiche.Config
Imports System.Security.Cryptography
Imports System.Web.HttpUtility

Namespace ClassiArticoli
Partial Public Class clsArticolo

#Region "Metodi"
    ''' <summary>
    ''' Returns the query as text only and opens no connection, so whoever executes it must supply
    ''' :pIDARTICOLO. The placeholder occurs many times, so it must either be bound by name
    ''' (OracleCommand.BindByName) or be given once per occurrence, because ODP.NET binds by
    ''' position by default.
    ''' </summary>
    Private Function GetQueryArticoloOttimizzata() As String
        Dim Q As New StringBuilder
        Q.Append(vbCrLf & " SELECT")

        'ARTICOLI
        Q.Append(vbCrLf & " ARTICOLI.IDARTICOLO, ")
        Q.Append(vbCrLf & " ARTICOLI.DESCR, ")
        Q.Append(vbCrLf & " ARTICOLI.NOME, ")
        Q.Append(vbCrLf & " ARTICOLI.BAR_CODE, ")
        Q.Append(vbCrLf & " ARTICOLI.IDUDM, ")
        Q.Append(vbCrLf & " ARTICOLI.SCALA_UDM, ")
        'UNITA DI MISURA
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_DESCR, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_DESCR_SCALA, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_SIGLA, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_COD_EXTERN, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_BILANCIA, ")

        'ARTICOLI
        Q.Append(vbCrLf & " ARTICOLI.IDCATEGORIA, ")
        'CATEGORIA ARTICOLI
        Q.Append(vbCrLf & " CATEGORIA_ARTICOLI.DESCR As DESCR_CATEGORIA, ")
        'ARTICOLI
        Q.Append(vbCrLf & " ARTICOLI.IDMODELLO_ARTICOLO, ")
        Q.Append(vbCrLf & " ARTICOLI.IDMODELLO_LISTINO, ")
        Q.Append(vbCrLf & " ARTICOLI.IDSTATO, ")
        Q.Append(vbCrLf & " ARTICOLI.IDTIPO_GIACENZA, ")
        'TIPO GIACENZA
        Q.Append(vbCrLf & " ART_TIPO_GIACENZA.IDTIPO_GIACENZA_DESCR, ")
        'ARTICOLI
        Q.Append(vbCrLf & " ARTICOLI.IDFLAG_SERIALE, ")
        Q.Append(vbCrLf & " ARTICOLI.IDCRITERIO, ")
        Q.Append(vbCrLf & " ARTICOLI.DATA_INS, ")
        Q.Append(vbCrLf & " ARTICOLI.DATA_AGG, ")
        Q.Append(vbCrLf & " ARTICOLI.VENDIBILE, ")
        Q.Append(vbCrLf & " ARTICOLI.DECIMALI, ")
        Q.Append(vbCrLf & " ARTICOLI.PREZZO_VARIABILE, ")
        Q.Append(vbCrLf & " ARTICOLI.VALORE_BOLLATO, ")
        Q.Append(vbCrLf & " ARTICOLI.ARROTONDAMENTO_CENT, ")
        Q.Append(vbCrLf & " ARTICOLI.VALIDITA_ARTICOLO, ")
        Q.Append(vbCrLf & " ARTICOLI.CODICE, ")
        Q.Append(vbCrLf & " ARTICOLI.QTA_CONFEZIONE, ")

        'ARTICOLI FLAGS GIACENZA
        Q.Append(vbCrLf & " ARTICOLI_FLAGS_GIACENZA.SCARICO_IMMEDIATO, ")
        Q.Append(vbCrLf & " ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MINIMA, ")
        Q.Append(vbCrLf & " ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MASSIMA, ")
        Q.Append(vbCrLf & " ARTICOLI_FLAGS_GIACENZA.TEMPO_RIORDINO, ")

        'CAUSALI_ART
        Q.Append(vbCrLf & " CAUSALI_ART.ENT_IDTIPO_CAUSALE, ")
        Q.Append(vbCrLf & " CAUSALI_ART.ENT_CAUSALE_DESCR, ")
        Q.Append(vbCrLf & " CAUSALI_ART.ENT_CAUSALE_TIPO_MOVIMENTO, ")
        Q.Append(vbCrLf & " CAUSALI_ART.ENT_CARICO, ")
        Q.Append(vbCrLf & " CAUSALI_ART.ENT_SCARICO, ")
        Q.Append(vbCrLf & " CAUSALI_ART.USC_IDTIPO_CAUSALE, ")
        Q.Append(vbCrLf & " CAUSALI_ART.USC_CAUSALE_DESCR, ")
        Q.Append(vbCrLf & " CAUSALI_ART.USC_CAUSALE_TIPO_MOVIMENTO, ")
        Q.Append(vbCrLf & " CAUSALI_ART.USC_CARICO, ")
        Q.Append(vbCrLf & " CAUSALI_ART.USC_SCARICO, ")

        'STAMPANTI_ARTICOLI
        Q.Append(vbCrLf & " STAMPANTI_ARTICOLI.IDPRINT, ")
        'ARTICOLI_DA_PESARE
        Q.Append(vbCrLf & " ARTICOLI_DA_PESARE.IDARTICOLO_DA_PESARE, ")


        'MOD_ARTICOLO_VARIANTI_VENDITA - IN BASE ALL'ARTICOLO
        Q.Append(vbCrLf & " MOD_ARTICOLO_VARIANTI_VENDITA.VAR_ART_IDARTICOLO, ")
        Q.Append(vbCrLf & " MOD_ARTICOLO_VARIANTI_VENDITA.VAR_ART_QTA_MINIMA, ")
        Q.Append(vbCrLf & " MOD_ARTICOLO_VARIANTI_VENDITA.VAR_ART_QTA_MASSIMA, ")

        'MOD_CATEGORIA_VARIANTI_VENDITA - IN BASE ALLA CATEGORIA
        Q.Append(vbCrLf & " MOD_CATEGORIA_VARIANTI_VENDITA.VAR_CAT_IDCATEGORIA, ")
        Q.Append(vbCrLf & " MOD_CATEGORIA_VARIANTI_VENDITA.VAR_CAT_QTA_MINIMA, ")
        Q.Append(vbCrLf & " MOD_CATEGORIA_VARIANTI_VENDITA.VAR_CAT_QTA_MASSIMA, ")

        'ART_VIEW_DIBA_VEN - In base all'articolo
        Q.Append(vbCrLf & " ART_VIEW_DIBA_VEN.IDARTICOLO_VIEW_DIBA, ")
        'ART_PROPONI_MENU - In base all'articolo
        Q.Append(vbCrLf & " ART_PROPONI_MENU.MODO, ")
        'ARTICOLI_PROTETTI - In base all'articolo
        Q.Append(vbCrLf & " ARTICOLI_PROTETTI.IDARTICOLO_PROTETTO, ")
        'ARTICOLI_GIACENZA_NEGATIVA - In base all'articolo
        Q.Append(vbCrLf & " ARTICOLI_GIACENZA_NEGATIVA.IDARTICOLO_GIACENZA_NEGATIVA, ")

        'ARTICOLI_COUPON - In base all'articolo
        Q.Append(vbCrLf & " ARTICOLI_COUPON.IDARTICOLO_COUPON, ")
        Q.Append(vbCrLf & " ARTICOLI_COUPON.PERC_COUPON, ")
        Q.Append(vbCrLf & " ARTICOLI_COUPON.VALUE_COUPON, ")

        'IMMAGINI_ARTICOLO - In base all'articolo
        Q.Append(vbCrLf & " IMMAGINI_ARTICOLO.DATA_AGG_IMAGE,")

        'FORNITORI_ABITUALI
        Q.Append(vbCrLf & " (SELECT NVL(MAX(IDFORNITORE), 0) FROM FORNITORI_ABITUALI WHERE IDARTICOLO = ARTICOLI.IDARTICOLO) AS IDFORNITORE_DEFAULT")
        Q.Append(vbCrLf & " FROM")

        'ARTICOLI
        Q.Append(vbCrLf & " ARTICOLI, CATEGORIA_ARTICOLI, ")

        'UNITA_DI_MISURA
        Q.Append(vbCrLf & "(")
        Q.Append(vbCrLf & " Select")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_DESCR, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_DESCR_SCALA, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_SIGLA, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_COD_EXTERN, ")
        Q.Append(vbCrLf & " UNITA_DI_MISURA.UDM_BILANCIA")
        Q.Append(vbCrLf & " FROM")
        Q.Append(vbCrLf & " ARTICOLI, ")
        Q.Append(vbCrLf & "(")
        Q.Append(vbCrLf & " Select ")
        Q.Append(vbCrLf & " SCALA_UDM.IDUDM, ")
        Q.Append(vbCrLf & " SCALA_UDM.SCALA_UDM, ")
        Q.Append(vbCrLf & " UDM.DESCR As UDM_DESCR, ")
        Q.Append(vbCrLf & " SCALA_UDM.DESCR As UDM_DESCR_SCALA, ")
        Q.Append(vbCrLf & " SCALA_UDM.SIGLA As UDM_SIGLA, ")
        ' Yields the unit's own IDUDM when it appears in UDM_BILANCIA and 0 otherwise. For
        ' example, listed unit 3 gives 3, and an unlisted unit gives 0.
        Q.Append(vbCrLf & "(SELECT NVL(MAX(IDUDM), 0) FROM UDM_BILANCIA WHERE IDUDM = SCALA_UDM.IDUDM) As UDM_BILANCIA, ")
        Q.Append(vbCrLf & " NVL(DECODE_UDM.COD_EXTERN,'') AS UDM_COD_EXTERN")
        Q.Append(vbCrLf & " FROM")
        Q.Append(vbCrLf & " SCALA_UDM, UDM, DECODE_UDM")
        Q.Append(vbCrLf & " WHERE")
        Q.Append(vbCrLf & " SCALA_UDM.IDUDM = UDM.IDUDM")
        Q.Append(vbCrLf & " AND")
        ' DECODE_UDM is outer-joined on both IDUDM and SCALA_UDM, so a scale without an external
        ' code is kept rather than dropped.
        Q.Append(vbCrLf & " SCALA_UDM.IDUDM = DECODE_UDM.IDUDM(+)")
        Q.Append(vbCrLf & " AND")
        Q.Append(vbCrLf & " SCALA_UDM.SCALA_UDM = DECODE_UDM.SCALA_UDM(+)")
        Q.Append(vbCrLf & " ) UNITA_DI_MISURA")
        Q.Append(vbCrLf & " WHERE")
        ' Filtering by the article id here keeps the view to the matching unit/scale pair instead
        ' of the whole catalogue.
        Q.Append(vbCrLf & " ARTICOLI.IDARTICOLO = :pIDARTICOLO")
        Q.Append(vbCrLf & " AND")
        Q.Append(vbCrLf & " ARTICOLI.IDUDM = UNITA_DI_MISURA.IDUDM(+)")
        Q.Append(vbCrLf & " AND")
        Q.Append(vbCrLf & " ARTICOLI.SCALA_UDM = UNITA_DI_MISURA.SCALA_UDM(+)")
        Q.Append(vbCrLf & " ) UNITA_DI_MISURA,")

        'ARTICOLI FLAGS GIACENZA
        Q.Append(vbCrLf & " (")
        Q.Append(vbCrLf & " SELECT")
        Q.Append(vbCrLf & " NVL(ARTICOLI_FLAGS_GIACENZA.SCARICO_IMMEDIATO, 0) AS SCARICO_IMMEDIATO,")
        Q.Append(vbCrLf & " NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MINIMA, 0) AS QTA_SCORTA_MINIMA,")
        Q.Append(vbCrLf & " NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MASSIMA, 0) AS QTA_SCORTA_MASSIMA,")
        ' Each NVL gives the article a value when it has no ARTICOLI_FLAGS_GIACENZA row: zero for
        ' the flag and the quantities, and a fixed date for the reorder time. As a result, none of
        ' these four columns comes back null.
        Q.Append(vbCrLf & " NVL(ARTICOLI_FLAGS_GIACENZA.TEMPO_RIORDINO,TO_DATE('01-01-2000','DD-MM-YYYY')) AS TEMPO_RIORDINO")
        Q.Append(vbCrLf & " FROM ARTICOLI, ARTICOLI_FLAGS_GIACENZA WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ARTICOLI_FLAGS_GIACENZA.IDARTICOLO(+)")
        Q.Append(vbCrLf & " ) ARTICOLI_FLAGS_GIACENZA,")

        'CAUSALI_ART
        Q.Append(vbCrLf & " (")
        Q.Append(vbCrLf & " SELECT")
        Q.Append(vbCrLf & " CAUSALI_MAG.ENT_IDTIPO_CAUSALE,")
        Q.Append(vbCrLf & " ENT_TC.DESCR AS ENT_CAUSALE_DESCR,")
        Q.Append(vbCrLf & " ENT_TC.TIPO_MOVIMENTO AS ENT_CAUSALE_TIPO_MOVIMENTO,")
        Q.Append(vbCrLf & " ENT_TC.CARICO AS ENT_CARICO,")
        Q.Append(vbCrLf & " ENT_TC.SCARICO AS ENT_SCARICO,")
        Q.Append(vbCrLf & " CAUSALI_MAG.USC_IDTIPO_CAUSALE,")
        Q.Append(vbCrLf & " USC_TC.DESCR AS USC_CAUSALE_DESCR,")
        Q.Append(vbCrLf & " USC_TC.TIPO_MOVIMENTO AS USC_CAUSALE_TIPO_MOVIMENTO,")
        Q.Append(vbCrLf & " USC_TC.CARICO AS USC_CARICO,")
        Q.Append(vbCrLf & " USC_TC.SCARICO AS USC_SCARICO")
        Q.Append(vbCrLf & " FROM")
        Q.Append(vbCrLf & " (")
        Q.Append(vbCrLf & "  SELECT")
        Q.Append(vbCrLf & "  NVL(ENT_IDTIPO_CAUSALE, 0) AS ENT_IDTIPO_CAUSALE,")
        Q.Append(vbCrLf & "  NVL(USC_IDTIPO_CAUSALE, 0) AS USC_IDTIPO_CAUSALE")
        Q.Append(vbCrLf & "  FROM")
        ' Lists the article's reason rows with their movement type; the outer join keeps one
        ' all-null row when the article has none.
        Q.Append(vbCrLf & "  (SELECT ARTICOLI_TIPO_CAUSALE.IDARTICOLO, ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO, ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE")
        Q.Append(vbCrLf & "   FROM ARTICOLI, ARTICOLI_TIPO_CAUSALE WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO(+))")
        ' PIVOT turns those rows into two columns: the 'E' row feeds ENT_IDTIPO_CAUSALE and the
        ' 'U' row feeds USC_IDTIPO_CAUSALE. For example, rows (E,5) and (U,7) become 5 and 7. If
        ' only E exists, USC is null and becomes 0 through the NVL above. MAX picks a single id
        ' when a type has several rows.
        Q.Append(vbCrLf & "  PIVOT (MAX(IDTIPO_CAUSALE) AS IDTIPO_CAUSALE FOR (TIPO_MOVIMENTO) IN ('E' AS ENT, 'U' AS USC))")
        Q.Append(vbCrLf & " ) CAUSALI_MAG, TIPO_CAUSALE ENT_TC, TIPO_CAUSALE USC_TC")
        Q.Append(vbCrLf & " WHERE")
        ' Both TIPO_CAUSALE joins are inner. This view, and with it the whole cross product,
        ' therefore has a row only when TIPO_CAUSALE holds a row for each of the two ids,
        ' including 0 when a direction has no reason.
        Q.Append(vbCrLf & " CAUSALI_MAG.ENT_IDTIPO_CAUSALE = ENT_TC.IDTIPO_CAUSALE")
        Q.Append(vbCrLf & " AND")
        Q.Append(vbCrLf & " CAUSALI_MAG.USC_IDTIPO_CAUSALE = USC_TC.IDTIPO_CAUSALE")
        Q.Append(vbCrLf & " ) CAUSALI_ART,")

        'TIPO GIACENZA
        Q.Append(vbCrLf & " (SELECT NVL(TIPO_GIACENZA.DESCR, '') AS IDTIPO_GIACENZA_DESCR FROM ARTICOLI, TIPO_GIACENZA WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDTIPO_GIACENZA = TIPO_GIACENZA.IDTIPO_GIACENZA(+)) ART_TIPO_GIACENZA,")

        'STAMPANTI_ARTICOLI
        Q.Append(vbCrLf & " (SELECT NVL(STAMPANTI_ARTICOLI.IDPRINT, 0) AS IDPRINT FROM ARTICOLI, STAMPANTI_ARTICOLI WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = STAMPANTI_ARTICOLI.IDARTICOLO(+)) STAMPANTI_ARTICOLI,")
        'ARTICOLI_DA_PESARE
        Q.Append(vbCrLf & " (SELECT NVL(ARTICOLI_DA_PESARE.IDARTICOLO, 0) AS IDARTICOLO_DA_PESARE FROM ARTICOLI, ARTICOLI_DA_PESARE WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ARTICOLI_DA_PESARE.IDARTICOLO(+)) ARTICOLI_DA_PESARE,")

        'MOD_ARTICOLO_VARIANTI_VENDITA - IN BASE ALL'ARTICOLO
        Q.Append(vbCrLf & " (SELECT NVL(MOD_ARTICOLO_VARIANTI_VENDITA.IDARTICOLO, 0) AS VAR_ART_IDARTICOLO,")
        Q.Append(vbCrLf & "         NVL(MOD_ARTICOLO_VARIANTI_VENDITA.QTA_MINIMA, 0) AS VAR_ART_QTA_MINIMA,")
        Q.Append(vbCrLf & "         NVL(MOD_ARTICOLO_VARIANTI_VENDITA.QTA_MASSIMA, 0) AS VAR_ART_QTA_MASSIMA")
        Q.Append(vbCrLf & "  FROM ARTICOLI, MOD_ARTICOLO_VARIANTI_VENDITA WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = MOD_ARTICOLO_VARIANTI_VENDITA.IDARTICOLO(+)) MOD_ARTICOLO_VARIANTI_VENDITA,")

        'MOD_CATEGORIA_VARIANTI_VENDITA - IN BASE ALLA CATEGORIA
        Q.Append(vbCrLf & " (SELECT NVL(MOD_ARTICOLO_VARIANTI_VENDITA.IDCATEGORIA, 0) AS VAR_CAT_IDCATEGORIA,")
        Q.Append(vbCrLf & "         NVL(MOD_ARTICOLO_VARIANTI_VENDITA.QTA_MINIMA, 0) AS VAR_CAT_QTA_MINIMA,")
        Q.Append(vbCrLf & "         NVL(MOD_ARTICOLO_VARIANTI_VENDITA.QTA_MASSIMA, 0) AS VAR_CAT_QTA_MASSIMA")
        Q.Append(vbCrLf & "  FROM ARTICOLI, MOD_ARTICOLO_VARIANTI_VENDITA WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDCATEGORIA = MOD_ARTICOLO_VARIANTI_VENDITA.IDCATEGORIA(+)) MOD_CATEGORIA_VARIANTI_VENDITA,")

        'ART_VIEW_DIBA_VEN - In base all'articolo
        Q.Append(vbCrLf & " (SELECT NVL(ART_VIEW_DIBA_VEN.IDARTICOLO, 0) AS IDARTICOLO_VIEW_DIBA FROM ARTICOLI, ART_VIEW_DIBA_VEN WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ART_VIEW_DIBA_VEN.IDARTICOLO(+)) ART_VIEW_DIBA_VEN,")
        'ART_PROPONI_MENU - In base all'articolo
        Q.Append(vbCrLf & " (SELECT NVL(ART_PROPONI_MENU.MODO, -99) AS MODO FROM ARTICOLI, ART_PROPONI_MENU WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ART_PROPONI_MENU.IDARTICOLO(+)) ART_PROPONI_MENU,")
        'ARTICOLI_PROTETTI - In base all'articolo
        Q.Append(vbCrLf & " (SELECT NVL(ARTICOLI_PROTETTI.IDARTICOLO, 0) AS IDARTICOLO_PROTETTO FROM ARTICOLI, ARTICOLI_PROTETTI WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ARTICOLI_PROTETTI.IDARTICOLO(+)) ARTICOLI_PROTETTI,")
        'ARTICOLI_GIACENZA_NEGATIVA - In base all'articolo
        Q.Append(vbCrLf & " (SELECT NVL(ARTICOLI_GIACENZA_NEGATIVA.IDARTICOLO, 0) AS IDARTICOLO_GIACENZA_NEGATIVA FROM ARTICOLI, ARTICOLI_GIACENZA_NEGATIVA WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ARTICOLI_GIACENZA_NEGATIVA.IDARTICOLO(+)) ARTICOLI_GIACENZA_NEGATIVA,")

        'ARTICOLI_COUPON - In base all'articolo
        Q.Append(vbCrLf & " (SELECT NVL(ARTICOLI_COUPON.IDARTICOLO, 0) AS IDARTICOLO_COUPON, NVL(ARTICOLI_COUPON.PERC, 0) AS PERC_COUPON, NVL(ARTICOLI_COUPON.VALUE, 0) AS VALUE_COUPON")
        Q.Append(vbCrLf & "  FROM ARTICOLI, ARTICOLI_COUPON WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = ARTICOLI_COUPON.IDARTICOLO(+)) ARTICOLI_COUPON,")

        ' Unlike the other views, this one has no NVL, so DATA_AGG_IMAGE is null for an article
        ' without an image row. It is the last FROM item, hence no trailing comma.
        Q.Append(vbCrLf & " (SELECT IMMAGINI_ARTICOLO.DATA_AGG AS DATA_AGG_IMAGE FROM ARTICOLI, IMMAGINI_ARTICOLO WHERE ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDARTICOLO = IMMAGINI_ARTICOLO.IDARTICOLO(+)) IMMAGINI_ARTICOLO")

        Q.Append(vbCrLf & " WHERE")
        ' Only the base ARTICOLI row is constrained here. The category join is inner, so an
        ' article whose IDCATEGORIA matches no CATEGORIA_ARTICOLI row returns nothing, and so does
        ' an unknown article id.
        Q.Append(vbCrLf & " ARTICOLI.IDARTICOLO = :pIDARTICOLO AND ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")

        ' Removing the CR/LF pairs yields a single-line statement. Fragments are then kept apart
        ' only by their own leading or trailing spaces, so any new fragment needs one or adjacent
        ' tokens will fuse.
        Return Q.ToString.Replace(vbCrLf, "")
    End Function
#End Region

End Class
End Namespace
