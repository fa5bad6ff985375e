' Reads and writes the content items attached to an article. Each item is a row of
' CONTENUTI_ARTICOLI with a category, a type, a content type, an order and a binary CONTENT
' column, and each article's category order is kept in CONTENUTI_ARTCAT_ORDINE. Instances only
' carry row values, and the shared methods do all database work through the IConnection passed in.
' Loading returns metadata in category order, then item order, while the bytes are fetched per
' item with LeggiContenuto; saving writes the row first and then streams Contenuto into CONTENT.
' Each shared method wraps its work in Try/Catch and reports failure through its return value
' instead of throwing.
Imports Priradex.Data
Namespace ClassiArticoli
    Public Class clsContenutoArticolo
        ''' <summary>
        ''' Category, type and content type start as empty instances so a new item can be filled in
        ''' field by field; the copy constructor and the loader replace them with populated ones.
        ''' </summary>
        Public TipoContenuto As New clsTipoContenutoArticolo
        Public CategoriaContenuto As New clsCategoriaContenutoArticolo
        Public ContentType As New clsContentTypeArticolo
        Public IdArticolo As Long = 0
        ''' <summary>
        ''' A value of 0 or below makes SaveContenutoArticolo insert a new row; after an insert it
        ''' holds the id stored back from that insert.
        ''' </summary>
        Public IdContenuto As Long = 0
        Public IdModello As Long = 0
        ''' <summary>
        ''' Position of the item within its category; LoadContenutiArticolo sorts by the category
        ''' order first and by this value second.
        ''' </summary>
        Public Ordine As Long = 0
        ''' <summary>
        ''' Bytes stored in the CONTENT column. LoadContenutiArticolo never fills it, and
        ''' SaveContenutoArticolo needs it set before saving.
        ''' </summary>
        Public Contenuto() As Byte
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Used by the loader, it sets only the keys and the order and leaves the descriptive
        ''' objects at their empty defaults until the caller assigns them.
        ''' </summary>
        Public Sub New(ByVal nIdArticolo As Long, ByVal nIdContenuto As Long, ByVal nOrdine As Long)
            Me.IdArticolo = nIdArticolo
            Me.IdContenuto = nIdContenuto
            Me.Ordine = nOrdine
        End Sub
        ''' <summary>
        ''' Builds a duplicate of oContenuto for the article nIdArticolo. IdContenuto stays 0, so
        ''' saving the result inserts a new row instead of overwriting the source. The descriptive
        ''' objects are rebuilt from the source values and the byte array is cloned into a new
        ''' array, so later edits to the copy do not reach the source. Where a source member is
        ''' Nothing, the empty default is kept.
        ''' </summary>
        Public Sub New(ByVal nIdArticolo As Long, ByVal oContenuto As ClassiArticolo.ClassiArticoli.clsContenutoArticolo, ByVal nOrdine As Long)
            Me.IdArticolo = nIdArticolo
            Me.IdModello = oContenuto.IdModello
            If Not (oContenuto.TipoContenuto Is Nothing) Then
                TipoContenuto = New clsTipoContenutoArticolo(oContenuto.TipoContenuto.IdTipoContenuto, oContenuto.TipoContenuto.DescTipoContenuto)
            End If
            If Not (oContenuto.CategoriaContenuto Is Nothing) Then
                CategoriaContenuto = New clsCategoriaContenutoArticolo(oContenuto.CategoriaContenuto.IdCategoriaContenuto, oContenuto.CategoriaContenuto.DescCategoriaContenuto)
            End If
            If Not (oContenuto.ContentType Is Nothing) Then
                ContentType = New clsContentTypeArticolo(oContenuto.ContentType.ContentType, oContenuto.ContentType.Estensione, oContenuto.ContentType.Descrizione)
            End If
            If Not (oContenuto.Contenuto Is Nothing) Then
                Me.Contenuto = oContenuto.Contenuto.Clone
            End If
            Me.Ordine = nOrdine
        End Sub

        ''' <summary>
        ''' Returns the article's items with CONTENT left out, so every Contenuto stays Nothing. On
        ''' an error the list built so far is returned, which means an empty list can mean either no
        ''' items or a failed query.
        ''' </summary>
        Public Shared Function LoadContenutiArticolo(ByVal IdArticolo As Long, ByVal Connection As IConnection) As List(Of clsContenutoArticolo)
            Dim Contenuti As New List(Of ClassiArticolo.ClassiArticoli.clsContenutoArticolo)
            Try
                Dim sSQL As New Text.StringBuilder
                sSQL.Append("SELECT")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDARTICOLO,")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDCAT_CONTENUTO,")
                sSQL.Append(" CONTENUTI_ARTCAT_ORDINE.ORDINE_CATEGORIA,")
                sSQL.Append(" CONTENUTI_ARTICOLI.ORDINE,")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDMODELLO,")
                sSQL.Append(" CATCONT_ARTICOLI.DESCR AS CATEGORIA_CONTENUTO,")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDTIP_CONTENUTO,")
                sSQL.Append(" TIPCONT_ARTICOLI.DESCR AS TIPO_CONTENUTO,")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDCONTENUTO,")
                sSQL.Append(" CONTENUTI_ARTICOLI.DATA_INS,")
                sSQL.Append(" CONTENUTI_ARTICOLI.CONTENT_TYPE ")
                sSQL.Append(" FROM ")
                ' The content type view is outer-joined with (+), so a content type missing from
                ' TIPCONTENT_TYPE_ARTICOLI does not drop the item. DISTINCT stops a content type
                ' that is listed several times from repeating the item.
                sSQL.Append(" CONTENUTI_ARTICOLI, CATCONT_ARTICOLI, TIPCONT_ARTICOLI, CONTENUTI_ARTCAT_ORDINE, (SELECT DISTINCT CONTENT_TYPE FROM TIPCONTENT_TYPE_ARTICOLI) TIPCONTENT_TYPE_ARTICOLI")
                sSQL.Append(" WHERE")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDARTICOLO = :pIDARTICOLO")
                sSQL.Append(" AND")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDCAT_CONTENUTO = CATCONT_ARTICOLI.IDCAT_CONTENUTO")
                sSQL.Append(" AND")
                ' This join to CONTENUTI_ARTCAT_ORDINE is an inner join, so an item is not
                ' returned until its category has an order row for this article. ReorderCategorie
                ' adds the missing rows.
                sSQL.Append(" CONTENUTI_ARTICOLI.IDARTICOLO = CONTENUTI_ARTCAT_ORDINE.IDARTICOLO")
                sSQL.Append(" AND")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDCAT_CONTENUTO = CONTENUTI_ARTCAT_ORDINE.IDCAT_CONTENUTO")
                sSQL.Append(" AND")
                sSQL.Append(" CONTENUTI_ARTICOLI.IDTIP_CONTENUTO = TIPCONT_ARTICOLI.IDTIP_CONTENUTO ")
                sSQL.Append(" AND")
                sSQL.Append(" CONTENUTI_ARTICOLI.CONTENT_TYPE = TIPCONTENT_TYPE_ARTICOLI.CONTENT_TYPE(+)")
                sSQL.Append(" ORDER BY")
                sSQL.Append(" CONTENUTI_ARTCAT_ORDINE.ORDINE_CATEGORIA,")
                sSQL.Append(" CONTENUTI_ARTICOLI.ORDINE")
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString, New clsParameters(":pIDARTICOLO", IdArticolo))
                Do While Not (oRs.EOF)
                    Dim oContenuto As New clsContenutoArticolo(Long.Parse(oRs.Fields("idarticolo").Value.ToString), Long.Parse(oRs.Fields("idcontenuto").Value.ToString), Long.Parse(oRs.Fields("ordine").Value.ToString))
                    oContenuto.CategoriaContenuto = New clsCategoriaContenutoArticolo(CLng(oRs.Fields("idcat_contenuto").Value), oRs.Fields("categoria_contenuto").Value.ToString)
                    oContenuto.CategoriaContenuto.OrdineCategoria = CLng(oRs.Fields("ordine_categoria").Value)
                    oContenuto.TipoContenuto = New clsTipoContenutoArticolo(CLng(oRs.Fields("idtip_contenuto").Value), oRs.Fields("tipo_contenuto").Value.ToString)
                    ' Only the content type code is read here; the extension and description are
                    ' left as empty strings.
                    oContenuto.ContentType = New clsContentTypeArticolo(oRs.Fields("content_type").Value.ToString, "", "")
                    Dim nIdModello As Long = 0
                    ' IDMODELLO is optional: a NULL or non-numeric value leaves IdModello at 0.
                    If Not (oRs.Fields("idmodello").IsNull) AndAlso Long.TryParse(oRs.Fields("idmodello").Value.ToString, nIdModello) = True Then
                        oContenuto.IdModello = nIdModello
                    End If
                    Contenuti.Add(oContenuto)
                    oRs.MoveNext()
                Loop
                oRs.Close()
            Catch ex As Exception

            End Try
            Return Contenuti
        End Function
        ''' <summary>
        ''' Inserts or updates the item's row and then writes Contenuto into CONTENT, returning True
        ''' only when both steps succeed. The insert uses the IdArticolo argument, not the object's
        ''' field, and the update leaves IDARTICOLO unchanged.
        ''' </summary>
        Public Shared Function SaveContenutoArticolo(ByVal IdArticolo As Long, ByVal Contenuto As clsContenutoArticolo, ByVal Connection As IConnection) As Boolean
            Dim bRet As Boolean = False
            Dim nIdInserito As Long = 0
            Try
                Dim sSQL As Text.StringBuilder
                Dim oParameters As clsParameters
                Dim bInsert As Boolean = False
                ' A positive id is checked against the table first. For example, IdContenuto 57
                ' with no matching row still takes the insert path, and the object ends up with
                ' the id returned by the insert instead of 57.
                If (Contenuto.IdContenuto > 0) Then
                    Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT IDCONTENUTO FROM CONTENUTI_ARTICOLI WHERE IDCONTENUTO = :pIDCONTENUTO", New clsParameters(":pIDCONTENUTO", Contenuto.IdContenuto))
                    bInsert = oRs.EOF
                    oRs.Close()
                Else
                    bInsert = True
                End If
                If bInsert = True Then
                    sSQL = New Text.StringBuilder
                    sSQL.Append("INSERT INTO CONTENUTI_ARTICOLI")
                    sSQL.Append(" (")
                    sSQL.Append(" IDARTICOLO,")
                    sSQL.Append(" IDCAT_CONTENUTO,")
                    sSQL.Append(" ORDINE,")
                    sSQL.Append(" IDTIP_CONTENUTO,")
                    sSQL.Append(" IDMODELLO,")
                    sSQL.Append(" DATA_INS,")
                    sSQL.Append(" CONTENT_TYPE")
                    sSQL.Append(" )")
                    sSQL.Append(" VALUES")
                    sSQL.Append(" (")
                    sSQL.Append(" :pIDARTICOLO,")
                    sSQL.Append(" :pIDCAT_CONTENUTO,")
                    sSQL.Append(" :pORDINE,")
                    sSQL.Append(" :pIDTIP_CONTENUTO,")
                    sSQL.Append(" :pIDMODELLO,")
                    sSQL.Append(" SYSDATE,")
                    sSQL.Append(" :pCONTENT_TYPE")
                    sSQL.Append(" )")
                    oParameters = New clsParameters
                    oParameters.Add(":pIDARTICOLO", IdArticolo)
                    oParameters.Add(":pIDCAT_CONTENUTO", Contenuto.CategoriaContenuto.IdCategoriaContenuto)
                    oParameters.Add(":pORDINE", Contenuto.Ordine)
                    oParameters.Add(":pIDTIP_CONTENUTO", Contenuto.TipoContenuto.IdTipoContenuto)
                    oParameters.Add(":pIDMODELLO", Contenuto.IdModello)
                    oParameters.Add(":pCONTENT_TYPE", Contenuto.ContentType.ContentType)
                    ' The value that ExecuteNonQuery returns for the IDCONTENUTO column is parsed
                    ' and stored back in the object, so the stream write below and the caller both
                    ' use the new row's id.
                    Contenuto.IdContenuto = Long.Parse(Connection.ExecuteNonQuery(sSQL.ToString, "IDCONTENUTO", oParameters, True).ToString)
                    ' This is set only after the insert succeeds. The Catch block uses it to
                    ' delete the new row if writing the bytes fails, so a failed save leaves no
                    ' row without content. The update path leaves it at 0, so an existing row is
                    ' never deleted on failure.
                    nIdInserito = Contenuto.IdContenuto
                Else
                    sSQL = New Text.StringBuilder
                    sSQL.Append("UPDATE CONTENUTI_ARTICOLI")
                    sSQL.Append(" SET ")
                    sSQL.Append(" IDCAT_CONTENUTO = :pIDCAT_CONTENUTO,")
                    sSQL.Append(" ORDINE = :pORDINE,")
                    sSQL.Append(" IDTIP_CONTENUTO = :pIDTIP_CONTENUTO,")
                    sSQL.Append(" IDMODELLO = :pIDMODELLO,")
                    sSQL.Append(" CONTENT_TYPE = :pCONTENT_TYPE")
                    sSQL.Append(" WHERE IDCONTENUTO = :pIDCONTENUTO")
                    oParameters = New clsParameters
                    oParameters.Add(":pIDCONTENUTO", Contenuto.IdContenuto)
                    oParameters.Add(":pIDCAT_CONTENUTO", Contenuto.CategoriaContenuto.IdCategoriaContenuto)
                    oParameters.Add(":pORDINE", Contenuto.Ordine)
                    oParameters.Add(":pIDTIP_CONTENUTO", Contenuto.TipoContenuto.IdTipoContenuto)
                    oParameters.Add(":pIDMODELLO", Contenuto.IdModello)
                    oParameters.Add(":pCONTENT_TYPE", Contenuto.ContentType.ContentType)
                    Connection.ExecuteNonQuery(sSQL.ToString, oParameters, True)
                End If
                ' Contenuto must not be Nothing. MemoryStream throws on a null array, False is
                ' then returned and a row inserted above is removed again.
                Dim oStream As New System.IO.MemoryStream(Contenuto.Contenuto)
                ' This has to run after the row exists and its id is known, because the filter
                ' that selects the row to receive the stream is built from IdContenuto.
                Connection.SaveStream("CONTENUTI_ARTICOLI", "CONTENT", "IDCONTENUTO = " & Contenuto.IdContenuto.ToString, oStream)
                bRet = True
            Catch ex As Exception
                If nIdInserito > 0 Then
                    EliminaContenuto(nIdInserito, Connection)
                End If
            End Try
            Return bRet
        End Function
        ''' <summary>
        ''' Deletes one item by id and returns True whenever the statement runs, even if no row
        ''' matched. The category's order row is left in place; ReorderCategorie removes order rows
        ''' that are no longer used.
        ''' </summary>
        Public Shared Function EliminaContenuto(ByVal IdContenuto As Long, ByVal Connection As IConnection) As Boolean
            Dim bRet As Boolean = False
            Try
                Connection.ExecuteNonQuery("DELETE FROM CONTENUTI_ARTICOLI WHERE IDCONTENUTO = :pIDCONTENUTO", New clsParameters(":pIDCONTENUTO", IdContenuto), True)
                bRet = True
            Catch ex As Exception

            End Try
            Return bRet
        End Function
        ''' <summary>
        ''' Deletes all items of the article. The order rows in CONTENUTI_ARTCAT_ORDINE are left for
        ''' ReorderCategorie to clear.
        ''' </summary>
        Public Shared Function EliminaContenutiArticolo(ByVal IdArticolo As Long, ByVal Connection As IConnection) As Boolean
            Dim bRet As Boolean = False
            Try
                Connection.ExecuteNonQuery("DELETE FROM CONTENUTI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO", New clsParameters(":pIDARTICOLO", IdArticolo), True)
                bRet = True
            Catch ex As Exception

            End Try
            Return bRet
        End Function
        ''' <summary>
        ''' Returns Nothing when there is no such row, when CONTENT is NULL, or when an error
        ''' occurs, and callers cannot tell these cases apart.
        ''' </summary>
        Public Shared Function LeggiContenuto(ByVal IdContenuto As Long, ByVal Connection As IConnection) As Byte()
            Dim bContenuto As Byte() = Nothing
            Try
                Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT CONTENT FROM CONTENUTI_ARTICOLI WHERE IDCONTENUTO = :pIDCONTENUTO", New clsParameters(":pIDCONTENUTO", IdContenuto))
                If Not (oRs.EOF) AndAlso Not (oRs.Fields("content").IsNull) Then
                    bContenuto = oRs.Fields("CONTENT").Value
                End If
                oRs.Close()
            Catch ex As Exception
                bContenuto = Nothing
            End Try
            Return bContenuto
        End Function
        ''' <summary>
        ''' Writes only Ordine, keyed by IdContenuto; the object's other values are ignored. An
        ''' unknown id changes nothing but still returns True.
        ''' </summary>
        Public Shared Function ChangeOrdineContenutoArticolo(ByVal Contenuto As clsContenutoArticolo, ByVal Connection As IConnection) As Boolean
            Dim bRet As Boolean = False
            Try
                Dim sSQL As New Text.StringBuilder
                sSQL.Append("UPDATE CONTENUTI_ARTICOLI")
                sSQL.Append(" SET ")
                sSQL.Append(" ORDINE = :pORDINE")
                sSQL.Append(" WHERE IDCONTENUTO = :pIDCONTENUTO")
                Dim oParameters As New clsParameters
                oParameters.Add(":pIDCONTENUTO", Contenuto.IdContenuto)
                oParameters.Add(":pORDINE", Contenuto.Ordine)
                Connection.ExecuteNonQuery(sSQL.ToString, oParameters, True)
                bRet = True
            Catch ex As Exception

            End Try
            Return bRet
        End Function
        ''' <summary>
        ''' Updates only an existing order row for this article and category. If the row is missing,
        ''' nothing is inserted and True is still returned; ReorderCategorie creates missing rows.
        ''' </summary>
        Public Shared Function ChangeOrdineCategoriaArticolo(ByVal IdArticolo As Long, ByVal Categoria As clsCategoriaContenutoArticolo, ByVal Connection As IConnection) As Boolean
            Dim bRet As Boolean = False
            Try
                Dim sSQL As New Text.StringBuilder
                sSQL.Append("UPDATE CONTENUTI_ARTCAT_ORDINE")
                sSQL.Append(" SET ")
                sSQL.Append(" ORDINE_CATEGORIA = :pORDINE_CATEGORIA")
                sSQL.Append(" WHERE IDARTICOLO = :pIDARTICOLO AND IDCAT_CONTENUTO = :pIDCAT_CONTENUTO")
                Dim oParameters As New clsParameters
                oParameters.Add(":pIDARTICOLO", IdArticolo)
                oParameters.Add(":pIDCAT_CONTENUTO", Categoria.IdCategoriaContenuto)
                oParameters.Add(":pORDINE_CATEGORIA", Categoria.OrdineCategoria)
                Connection.ExecuteNonQuery(sSQL.ToString, oParameters, True)
                bRet = True
            Catch ex As Exception

            End Try
            Return bRet
        End Function
        ''' <summary>
        ''' Rebuilds one article's category order in three steps inside a single transaction. It
        ''' returns True after EndTransaction; any exception triggers RollBack and returns False.
        ''' </summary>
        Public Shared Function ReorderCategorie(ByVal IdArticolo As Long, ByVal Connection As IConnection) As Boolean
            Dim bRet As Boolean = False
            Try
                'eliminazione di quelle non valide
                Connection.BeginTransaction()
                Dim sSQL As New Text.StringBuilder
                sSQL = New Text.StringBuilder
                ' Order rows for categories with no remaining items are deleted first. This step
                ' must come before the renumbering, because for such rows the UPDATE's subquery
                ' finds no value and would set ORDINE_CATEGORIA to NULL.
                sSQL.Append("DELETE FROM CONTENUTI_ARTCAT_ORDINE WHERE IDARTICOLO = :pIDARTICOLO AND NOT EXISTS (SELECT NULL FROM CONTENUTI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDARTICOLO = CONTENUTI_ARTCAT_ORDINE.IDARTICOLO AND IDCAT_CONTENUTO = CONTENUTI_ARTCAT_ORDINE.IDCAT_CONTENUTO)")
                ' The statements in this transaction pass False as the last argument of
                ' ExecuteNonQuery, while the standalone statements elsewhere in the class pass
                ' True.
                Connection.ExecuteNonQuery(sSQL.ToString, New clsParameters(":pIDARTICOLO", IdArticolo), False)
                'Reorder degli esistenti
                sSQL = New Text.StringBuilder
                ' Renumbers the remaining rows 1..n while keeping their relative order, so orders
                ' 2, 5 and 9 become 1, 2 and 3. DISTINCT collapses several items of one category
                ' into a single row, so ROWNUM counts categories. ROWNUM is applied outside the
                ' ordered inline view, so it follows ORDINE_CATEGORIA. Categories that share an
                ' order value get consecutive numbers in no defined order.
                sSQL.Append("UPDATE CONTENUTI_ARTCAT_ORDINE Z")
                sSQL.Append(" SET")
                sSQL.Append(" Z.ORDINE_CATEGORIA = ")
                sSQL.Append(" (")
                sSQL.Append(" SELECT ORDINE_CATEGORIA FROM (")
                sSQL.Append("  SELECT IDCAT_CONTENUTO, ROWNUM AS ORDINE_CATEGORIA")
                sSQL.Append("  FROM ")
                sSQL.Append("  (")
                sSQL.Append("   SELECT")
                sSQL.Append("   DISTINCT  ")
                sSQL.Append("   CONTENUTI_ARTICOLI.IDARTICOLO, ")
                sSQL.Append("   CONTENUTI_ARTICOLI.IDCAT_CONTENUTO,")
                sSQL.Append("   CONTENUTI_ARTCAT_ORDINE.ORDINE_CATEGORIA")
                sSQL.Append("   FROM ")
                sSQL.Append("   CONTENUTI_ARTICOLI,")
                sSQL.Append("   CONTENUTI_ARTCAT_ORDINE")
                sSQL.Append("   WHERE")
                sSQL.Append("   CONTENUTI_ARTICOLI.IDARTICOLO = :pIDARTICOLO")
                sSQL.Append("   AND")
                sSQL.Append("   CONTENUTI_ARTICOLI.IDARTICOLO = CONTENUTI_ARTCAT_ORDINE.IDARTICOLO")
                sSQL.Append("   AND")
                sSQL.Append("   CONTENUTI_ARTICOLI.IDCAT_CONTENUTO = CONTENUTI_ARTCAT_ORDINE.IDCAT_CONTENUTO")
                sSQL.Append("   ORDER BY")
                sSQL.Append("   CONTENUTI_ARTICOLI.IDARTICOLO,")
                sSQL.Append("   CONTENUTI_ARTCAT_ORDINE.ORDINE_CATEGORIA")
                sSQL.Append("  )")
                sSQL.Append(" ) ")
                sSQL.Append(" WHERE IDCAT_CONTENUTO = Z.IDCAT_CONTENUTO ")
                sSQL.Append(" )")
                sSQL.Append(" WHERE Z.IDARTICOLO = :pIDARTICOLO")
                Connection.ExecuteNonQuery(sSQL.ToString, New clsParameters(":pIDARTICOLO", IdArticolo), False)
                'Copia da contenuti delle categorie non presenti 
                sSQL = New Text.StringBuilder
                ' After renumbering, the maximum equals the number of order rows. A NULL maximum,
                ' meaning no rows, is treated as 0, so the first appended category gets 1.
                Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT MAX(ORDINE_CATEGORIA) AS MAX_ORDINE FROM CONTENUTI_ARTCAT_ORDINE WHERE IDARTICOLO = :pIDARTICOLO", New clsParameters(":pIDARTICOLO", IdArticolo))
                Dim nOrdine As Long = 0
                If Not (oRs.EOF) Then
                    If oRs.Fields("max_ordine").IsNull Then
                        nOrdine = 0
                    Else
                        nOrdine = CLng(oRs.Fields("max_ordine").Value)
                    End If
                Else
                    nOrdine = 0
                End If
                oRs.Close()
                ' Categories that are used by items but have no order row are appended after the
                ' maximum. With a maximum of 3 and two missing categories, they get 4 and 5, in
                ' whatever order this unsorted query returns them.
                oRs = Connection.ExecuteQuery("SELECT DISTINCT IDCAT_CONTENUTO FROM CONTENUTI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDCAT_CONTENUTO NOT IN (SELECT IDCAT_CONTENUTO FROM CONTENUTI_ARTCAT_ORDINE WHERE IDARTICOLO = :pIDARTICOLO)", New clsParameters(":pIDARTICOLO", IdArticolo))
                Do While Not (oRs.EOF)
                    Dim oParamCat As New clsParameters()
                    nOrdine += 1
                    oParamCat.Add(":pIDARTICOLO", IdArticolo)
                    oParamCat.Add(":pIDCAT_CONTENUTO", oRs.Fields("IDCAT_CONTENUTO").Value)
                    oParamCat.Add(":pORDINE", nOrdine)
                    Connection.ExecuteNonQuery("INSERT INTO CONTENUTI_ARTCAT_ORDINE (IDARTICOLO, IDCAT_CONTENUTO, ORDINE_CATEGORIA) VALUES (:pIDARTICOLO, :pIDCAT_CONTENUTO, :pORDINE)", oParamCat, False)
                    oRs.MoveNext()
                Loop
                oRs.Close()
                ' The results of all three steps become permanent together here; an exception
                ' before this point rolls all of them back.
                Connection.EndTransaction()
                bRet = True
            Catch ex As Exception
                Connection.RollBack()
            End Try
            Return bRet
        End Function
    End Class
End Namespace
