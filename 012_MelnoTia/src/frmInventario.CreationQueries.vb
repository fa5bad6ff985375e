' Builds the Oracle SELECT texts that fill in an inventory's movement quantities, one function per
' movement kind: outgoing, transfers, spoilage, consumption through bills of materials, and direct
' sales. Each function returns one row per distinct article already listed in INV_ARTICOLI for
' inventory IdDoc. That row holds the quantity moved between the previous inventory date and this
' one, with the price and discount columns fixed at zero. The functions share no state and only
' build strings, so INV_ARTICOLI must already hold the inventory's articles and both dates when
' the text runs. The consumption and sales texts split sale lines of the same document types, so a
' line counts either through its components or as itself, never both.
Imports System.Data.OleDb
Imports ClassiArticolo.Utility
Imports ClassiInterfaccia.Utility
Imports ClassiArticolo.Anagrafica
Imports ClasseOperatore
Imports ClassiArticolo.Prezzi
Imports ClassiAnagrafica.Anagrafica
Imports ClassiAnagrafica.Utility
Imports EvAnagrafica.clsInterrogazione
Imports MelnoTia.clsInterrogazione

Imports rep = ClassiArticolo.Reports

Imports Ev
Imports Ev.Classi
Imports ClassiInterfaccia


Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase


#Region "Privata - Query: Creazione Inventario"

    ' Creazione INV_ARTICOLI.

    Private Shared Function QueryCreateInventarioINV_USCITE(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String

        ' Sintassi Oracle.
        Dim txt As String = ""

        ' The outer select uses the column order IDINVENTARIO, IDARTICOLO, QTA, IDPREZZO,
        ' PRC_SCONTO1, PRC_SCONTO2 in all five queries, so their results have the same shape.
        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        ' DETTAGLIO is outer-joined, so an article with no matching movement gets a null here; NVL
        ' turns it into 0 and the article still gets its row.
        txt &= vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        txt &= vbCrLf & " 0 AS IDPREZZO,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO1,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO2"
        txt &= vbCrLf & " FROM"
        ' DISTINCT collapses rows that repeat the same article with the same dates into one, so
        ' the join cannot multiply an article's total by its number of repeated rows.
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " ("
        txt &= vbCrLf & " SELECT"
        ' The inventory id is written in as a constant; the final join matches only on IDARTICOLO,
        ' so this column is carried along and not used to join.
        txt &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        ' Each quantity is rescaled from the line's unit scale to the article's. With
        ' VENDITE.SCALA_UDM 3 and ARTICOLI.SCALA_UDM 0, a QTA of 2 adds 2 × 10^3 = 2000; with the
        ' scales swapped it adds 0.002.
        txt &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " DOCUMENTI DOCUMENTI,"
        txt &= vbCrLf & " VENDITE VENDITE, ARTICOLI"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " DOCUMENTI.IDTIP_DOC = 26"
        txt &= vbCrLf & " AND"
        ' The window runs from the previous inventory date, inclusive, to this inventory's date,
        ' exclusive, both read from the inventory's own rows. If DATA_INVENTARIO_PRECEDENTE is
        ' null the comparison is never true, so every article gets 0.
        txt &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        txt &= vbCrLf & " AND"
        ' Both the line and its document must have IDSTATO 0; a line in any other status is left
        ' out even when its document qualifies.
        txt &= vbCrLf & " VENDITE.IDSTATO = 0"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.IDSTATO = 0"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        txt &= vbCrLf & " AND"
        ' The sold article is tied both to the inventory article and to ARTICOLI, which supplies
        ' the target scale above; a sale of an article missing from ARTICOLI adds nothing.
        txt &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        ' Grouping by article gives one total per article, which the outer query joins by
        ' IDARTICOLO.
        txt &= vbCrLf & " GROUP BY"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " ) DETTAGLIO"
        txt &= vbCrLf & " WHERE"
        ' (+) is Oracle's outer-join marker on the DETTAGLIO side, so inventory articles without
        ' movements are kept rather than dropped.
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        Return txt

    End Function

    ''' <summary>
    ''' Builds the same per-article total as the outgoing query over documents of type 32, but it
    ''' checks IDSTATO only on the line, not on the document.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_TRASFERIMENTI(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String

        ' Sintassi Oracle.
        Dim txt As String = ""

        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        txt &= vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        txt &= vbCrLf & " 0 AS IDPREZZO,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO1,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO2"
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " ("
        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        txt &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " DOCUMENTI DOCUMENTI,"
        txt &= vbCrLf & " VENDITE VENDITE, ARTICOLI"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " DOCUMENTI.IDTIP_DOC = 32"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDSTATO = 0"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        txt &= vbCrLf & " GROUP BY"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " ) DETTAGLIO"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        Return txt

    End Function

    ''' <summary>
    ''' Same shape, window, rescaling and status checks on line and document as the outgoing query,
    ''' applied to documents of type 30.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_DEPERITO(ByVal IdTipDoc As Long, ByVal IdDoc As Long) As String

        ' Sintassi Oracle.
        Dim txt As String = ""

        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        txt &= vbCrLf & " NVL(DETTAGLIO.QTA,0) AS QTA,"
        txt &= vbCrLf & " 0 AS IDPREZZO,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO1,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO2"
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " ("
        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        txt &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA "
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " DOCUMENTI DOCUMENTI,"
        txt &= vbCrLf & " VENDITE VENDITE, ARTICOLI"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " DOCUMENTI.IDTIP_DOC = 30"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDSTATO = 0"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.IDSTATO = 0"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        txt &= vbCrLf & " GROUP BY"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " ) DETTAGLIO"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        Return txt

    End Function

    ''' <summary>
    ''' Computes how much of each inventory article was consumed as a component of sold articles by
    ''' expanding each sale line through DISTINTA_BASE_ESPANSA. When flagScaricoImmediato is true,
    ''' the status filters are dropped.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_CONSUMI(ByVal IdTipDoc As Long, ByVal IdDoc As Long, ByVal flagScaricoImmediato As Boolean) As String

        ' Sintassi Oracle.
        Dim txt As String = ""

        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        ' The inner total is named QTA_CONSUMATA and renamed QTA here to keep the column layout
        ' shared by the other queries.
        txt &= vbCrLf & " NVL(DETTAGLIO.QTA_CONSUMATA,0) AS QTA,"
        txt &= vbCrLf & " 0 AS IDPREZZO,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO1,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO2"
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " ("
        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        ' Each matching bill row adds bill quantity × sold quantity × scale factor. A parent sold
        ' 3 times with a bill quantity of 0.2 and equal scales adds 0.6 of the component. The
        ' factor uses the sold article's SCALA_UDM, not the component's.
        txt &= vbCrLf & " NVL(SUM(DISTINTA_BASE_ESPANSA.QTA * VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA_CONSUMATA "
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " DOCUMENTI DOCUMENTI,"
        txt &= vbCrLf & " VENDITE VENDITE, ARTICOLI,"
        txt &= vbCrLf & " DISTINTA_BASE_ESPANSA"
        txt &= vbCrLf & " WHERE"
        ' Documents of type 10 and 2 are both summed; the parentheses keep the OR from binding
        ' with the AND conditions that follow.
        txt &= vbCrLf & " (DOCUMENTI.IDTIP_DOC = 10 OR DOCUMENTI.IDTIP_DOC = 2)"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        txt &= vbCrLf & " AND"
        ' The upper bound is strict, as in the movement queries. A document inserted exactly
        ' at this count's time is left for the next count.
        txt &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        ' When the flag is false, only lines and documents with IDSTATO 0 count; when true, status
        ' is not checked at all.
        If Not flagScaricoImmediato Then
            txt &= vbCrLf & " AND"
            txt &= vbCrLf & " VENDITE.IDSTATO = 0"
            txt &= vbCrLf & " AND"
            txt &= vbCrLf & " DOCUMENTI.IDSTATO = 0"
        End If
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        txt &= vbCrLf & " AND"
        ' The sold article is matched as the parent of a bill row, so the rows summed are that
        ' parent's components.
        txt &= vbCrLf & " VENDITE.IDARTICOLO = DISTINTA_BASE_ESPANSA.IDARTICOLO_PADRE AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " AND"
        ' A bill row applies only if the line's insertion date falls inside its validity, and a
        ' null FINE_VALIDITA leaves the end open. If two rows for the same parent and component
        ' are valid on one date, both add to the total.
        txt &= vbCrLf & " VENDITE.DATA_INS >= DISTINTA_BASE_ESPANSA.INIZIO_VALIDITA"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " (DISTINTA_BASE_ESPANSA.FINE_VALIDITA IS NULL OR VENDITE.DATA_INS <= DISTINTA_BASE_ESPANSA.FINE_VALIDITA)"
        txt &= vbCrLf & " AND"
        ' Only components that are among this inventory's articles are kept; consumption of any
        ' other component is not computed.
        txt &= vbCrLf & " DISTINTA_BASE_ESPANSA.IDARTICOLO = INV_ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        txt &= vbCrLf & " GROUP BY"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " ) DETTAGLIO"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        Return txt

    End Function

    ''' <summary>
    ''' Sums direct sales of each inventory article over documents of type 10 or 2. It uses the same
    ''' window and flag handling as the consumption query, but leaves out lines whose article has a
    ''' bill of materials valid on the sale date.
    ''' </summary>
    Private Shared Function QueryCreateInventarioINV_VENDUTO(ByVal IdTipDoc As Long, ByVal IdDoc As Long, ByVal flagScaricoImmediato As Boolean) As String

        ' Sintassi Oracle.
        Dim txt As String = ""

        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        ' As in the consumption query, QTA_CONSUMATA is renamed QTA to keep the common layout.
        txt &= vbCrLf & " NVL(DETTAGLIO.QTA_CONSUMATA,0) AS QTA,"
        txt &= vbCrLf & " 0 AS IDPREZZO,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO1,"
        txt &= vbCrLf & " 0 AS PRC_SCONTO2"
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " ("
        txt &= vbCrLf & " SELECT"
        txt &= vbCrLf & " " & IdDoc.ToString & " AS IDINVENTARIO,"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO,"
        txt &= vbCrLf & " NVL(SUM(VENDITE.QTA * POWER(10, VENDITE.SCALA_UDM - ARTICOLI.SCALA_UDM)),0) AS QTA_CONSUMATA "
        txt &= vbCrLf & " FROM"
        txt &= vbCrLf & " (SELECT DISTINCT IDINVENTARIO, IDARTICOLO, DATA_INVENTARIO, IDTIP_DOC_INVENTARIO, DATA_INVENTARIO_PRECEDENTE, IDINVENTARIO_PRECEDENTE FROM INV_ARTICOLI WHERE IDINVENTARIO = " & IdDoc.ToString & ") INV_ARTICOLI,"
        txt &= vbCrLf & " DOCUMENTI DOCUMENTI,"
        txt &= vbCrLf & " VENDITE VENDITE, ARTICOLI"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " (DOCUMENTI.IDTIP_DOC = 10 OR DOCUMENTI.IDTIP_DOC = 2)"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS >= INV_ARTICOLI.DATA_INVENTARIO_PRECEDENTE"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " DOCUMENTI.DATA_INS < INV_ARTICOLI.DATA_INVENTARIO"
        ' True counts lines and documents in any status; false keeps only those with IDSTATO 0.
        If Not flagScaricoImmediato Then
            txt &= vbCrLf & " AND"
            txt &= vbCrLf & " VENDITE.IDSTATO = 0"
            txt &= vbCrLf & " AND"
            txt &= vbCrLf & " DOCUMENTI.IDSTATO = 0"
        End If
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " VENDITE.IDDOC = DOCUMENTI.IDDOC"
        txt &= vbCrLf & " AND"
        ' Uses the same validity test as the consumption query's bill join, so a line counted
        ' there through its components is never counted here. Any valid bill row excludes the
        ' line, even one whose components are not in the inventory.
        txt &= vbCrLf & " NOT EXISTS (SELECT NULL FROM DISTINTA_BASE_ESPANSA WHERE IDARTICOLO_PADRE = VENDITE.IDARTICOLO AND VENDITE.DATA_INS >= INIZIO_VALIDITA AND (VENDITE.DATA_INS <= FINE_VALIDITA OR FINE_VALIDITA IS NULL))"
        txt &= vbCrLf & " AND"
        ' Here the sold article is the inventory article itself, whereas the consumption query
        ' matches it as the parent.
        txt &= vbCrLf & " VENDITE.IDARTICOLO = INV_ARTICOLI.IDARTICOLO AND VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " AND"
        txt &= vbCrLf & " INV_ARTICOLI.IDINVENTARIO = " & IdDoc.ToString
        txt &= vbCrLf & " GROUP BY"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO"
        txt &= vbCrLf & " ) DETTAGLIO"
        txt &= vbCrLf & " WHERE"
        txt &= vbCrLf & " INV_ARTICOLI.IDARTICOLO = DETTAGLIO.IDARTICOLO(+)"

        ' Every fragment starts with vbCrLf, so the text begins with a line break. IdDoc is a
        ' Long, so the id written into the text is digits only.
        Return txt

    End Function

#End Region

End Class
