' Represents one article category and its chain of parent categories, loaded from the database
' either by id or from a DataRow of a preloaded table, and carries its statistical code, external
' code, printer id, category-level variants, property models and image. Loading needs a
' connection: the id-plus-connection constructors call InitCategoriaArticolo, which opens it if
' needed and then reads variants and the image. The save methods write variants, the printer
' mapping and the image back with SQL on that same connection. Image reads go through an in-memory
' buffer and a file cache keyed on the image's update date. GetCategoriaArticolo adds a
' per-process cache that hands out clones.
Imports Priradex.Data
Imports ClassiArticolo.ClassiProprieta

Namespace ClassiArticoli
    Public Class clsCategoriaArticolo

        ''' <summary>
        ''' Primary key of the category. 0 stands for no category: InitCategoriaArticolo only
        ''' queries when it is greater than zero.
        ''' </summary>
        Dim nIdCategoria As Long = 0
        Dim cDescr As String = ""
        ''' <summary>
        ''' Parent category, built recursively by the loaders, so a loaded category holds its whole
        ''' ancestor chain. A root category can end up with a placeholder parent whose IdCategoria
        ''' is 0.
        ''' </summary>
        Dim oCategoriaPadre As clsCategoriaArticolo
        Dim oImage As System.Drawing.Image
        Dim oCon As Priradex.Data.IConnection
        ''' <summary>
        ''' Category-level variants keyed by the variant's article id as a string, so adding the
        ''' same variant twice throws on Add.
        ''' </summary>
        Dim oVarianti As Collection = New Collection
        Dim nIdPrint As Long = 0
        Dim nIdStatistico As Long = 0
        Dim cDescrStatistico As String = ""
        Dim cCodStatistico As String = ""
        Dim lRiepilogoEnabled As Boolean = False
        Dim cCodExtern As String = ""
        Dim nIdModelloArticolo As Long = 0
        ''' <summary>
        ''' Filled by the IdModelloArticolo setter whenever a connection is present, not by a
        ''' separate load call.
        ''' </summary>
        Dim oModelloArticolo As clsModelloProprieta = Nothing
        Dim nIdModelloListino As Long = 0
        Dim oModelloListino As clsModelloProprieta = Nothing
        ''' <summary>
        ''' True when the IDPRINT_SOFT column holds 1; every other value, including the NVL default
        ''' 0, gives False.
        ''' </summary>
        Dim lComandeSoft As Boolean = False


        ''' <summary>
        ''' Releases the image and empties the variant list, ignoring any error from either step.
        ''' Clone shares the image object, so disposing either copy also disposes the other's image.
        ''' </summary>
        Public Sub Dispose()
            Try
                If oImage IsNot Nothing Then
                    oImage.Dispose()
                End If
            Catch ex As Exception
            End Try
            Try
                If oVarianti IsNot Nothing Then
                    oVarianti.Clear()
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Sets only the id: no connection is stored and nothing is loaded, so every other field
        ''' keeps its default.
        ''' </summary>
        Sub New(ByVal IdCategoria As Long)
            Me.nIdCategoria = IdCategoria
        End Sub
        Sub New(ByVal IdCategoria As Long, ByVal Descr As String)
            Me.nIdCategoria = IdCategoria
            Me.cDescr = Descr
        End Sub
        ''' <summary>
        ''' Full load by id. If Connection is Nothing, InitCategoriaArticolo catches the resulting
        ''' exception and the object keeps only its id.
        ''' </summary>
        Sub New(ByVal IdCategoria As Long, ByVal Connection As Priradex.Data.IConnection)
            Me.nIdCategoria = IdCategoria
            Me.oCon = Connection
            Me.InitCategoriaArticolo()
        End Sub

        ''' <summary>
        ''' No connection has been stored yet, so Me.Connection is Nothing here. The parent is
        ''' therefore built with only its id and nothing is loaded for it.
        ''' </summary>
        Sub New(ByVal IdCategoria As Long, ByVal Descr As String, ByVal IdCategoriaPadre As Long)
            Me.nIdCategoria = IdCategoria
            Me.cDescr = Descr
            Me.oCategoriaPadre = New clsCategoriaArticolo(IdCategoriaPadre, Me.Connection)
        End Sub
        ''' <summary>
        ''' The category is loaded first. The parent that InitCategoriaArticolo may already have
        ''' created is then replaced by one for the IdCategoriaPadre argument, which loads itself
        ''' and its own ancestors through a separate query chain.
        ''' </summary>
        Sub New(ByVal IdCategoria As Long, ByVal Descr As String, ByVal IdCategoriaPadre As Long, ByVal Connection As Priradex.Data.IConnection)
            Me.nIdCategoria = IdCategoria
            Me.cDescr = Descr
            Me.oCon = Connection
            Me.InitCategoriaArticolo()
            Me.oCategoriaPadre = New clsCategoriaArticolo(IdCategoriaPadre, Me.Connection)
        End Sub
        ''' <summary>
        ''' Builds the category from a row that already holds the query columns. oTab is the whole
        ''' table of categories, so parents can be resolved from it without querying. Code, printer,
        ''' image and variants still cost one query each.
        ''' </summary>
        Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal oRow As DataRow, ByVal oTab As DataTable)
            ' The column values are Objects and are converted to Long and String implicitly. A
            ' missing column makes the DataRow indexer throw, and only the IDSTATISTICO read is
            ' guarded.
            Me.nIdCategoria = oRow("IDCATEGORIA")
            Me.oCon = Connection
            Me.Descr = oRow("DESCR").ToString
            Try
                ' A failed lookup leaves the statistical code at its defaults and construction
                ' goes on.
                Me.InitCodiceStatistico(oRow("IDSTATISTICO"))
            Catch ex As Exception

            End Try
            Try
                ' InitCodExtern has no handler of its own, so a failing query is absorbed here and
                ' CodExtern stays "".
                Me.InitCodExtern(Me.IdCategoria)
            Catch ex As Exception

            End Try
            ' The query NVLs IDCATEGORIA_PADRE to 0, so a root category arrives here with 0 rather
            ' than a null.
            If oRow("IDCATEGORIA_PADRE") IsNot Nothing Then
                If Me.CategoriaPadre Is Nothing Then

                    Dim oRowCatPadre As DataRow = Nothing
                    If oTab IsNot Nothing Then
                        ' Linear scan for the parent's row, comparing both ids as Long. Each
                        ' recursive level scans again, so building the chain costs about depth ×
                        ' rows comparisons. The ids must form a tree for the recursion to stop.
                        For Each oRowCat As DataRow In oTab.Rows
                            If CLng(oRowCat("IDCATEGORIA").ToString) = CLng(oRow("IDCATEGORIA_PADRE").ToString) Then
                                oRowCatPadre = oRowCat
                                Exit For
                            End If
                        Next
                    End If
                    If oRowCatPadre IsNot Nothing Then
                        ' Recursion through the same constructor builds the parent's whole
                        ' ancestor chain from oTab as well.
                        Me.CategoriaPadre = New clsCategoriaArticolo(Me.Connection, oRowCatPadre, oTab)
                    Else
                        ' Parent id 0 gets a placeholder that is not loaded and has only the id
                        ' and the connection. A nonzero parent that is missing from oTab is loaded
                        ' from the database by id, together with its ancestors.
                        If CLng(oRow("IDCATEGORIA_PADRE").ToString) = 0 Then
                            Me.CategoriaPadre = New clsCategoriaArticolo(CLng(oRow("IDCATEGORIA_PADRE").ToString))
                            Me.CategoriaPadre.Connection = Me.Connection
                        Else
                            Me.CategoriaPadre = New clsCategoriaArticolo(CLng(oRow("IDCATEGORIA_PADRE").ToString), Me.Connection)
                        End If
                    End If
                Else
                    ' Reuses an existing parent object by re-pointing it to the new id and
                    ' reloading it in place.
                    Me.CategoriaPadre.IdCategoria = CLng(oRow("IDCATEGORIA_PADRE").ToString)
                    Me.CategoriaPadre.Connection = Me.Connection
                    Me.CategoriaPadre.InitCategoriaArticolo()
                End If
            Else
                If Me.CategoriaPadre IsNot Nothing Then
                    Me.CategoriaPadre.IdCategoria = 0
                    Me.CategoriaPadre.Descr = ""
                End If
            End If

            If oRow("RIEPILOGO_ENABLED") IsNot Nothing Then
                ' Stored as 1 for enabled. Any other number gives False.
                Me.lRiepilogoEnabled = (oRow("RIEPILOGO_ENABLED") = 1)
            End If

            If oRow("IDMODELLO_ARTICOLO") IsNot Nothing Then
                ' Goes through the property setter on purpose, so the matching article property
                ' model is fetched from the shared cache or the database.
                Me.IdModelloArticolo = oRow("IDMODELLO_ARTICOLO")
            End If

            If oRow("IDMODELLO_LISTINO") IsNot Nothing Then
                ' The setter also builds the price-list model, with one database query each time.
                Me.IdModelloListino = oRow("IDMODELLO_LISTINO")
            End If

            If oRow("IDPRINT_SOFT") IsNot Nothing Then
                lComandeSoft = (oRow("IDPRINT_SOFT") = 1)
            End If

            ' These three loads run after the flags are set and need the connection. LoadVarianti
            ' does nothing unless the connection is already open.
            Me.LoadIdPrint()
            Me.GetImageCategoria()
            Me.LoadVarianti()

        End Sub

        ''' <summary>
        ''' Builds the single-category query with :pIDCATEGORIA as the only parameter. The innermost
        ''' level NVLs nullable ids and flags to 0 and outer-joins (+) the statistical code, so
        ''' categories without one are kept. The middle level outer-joins the image table to read
        ''' its DATA_AGG. The outer level outer-joins the printer mapping, takes MAX(COD_EXTERN) so
        ''' several decode rows still yield one value, and counts category-level variants
        ''' (IDARTICOLO = 0). Several printer rows for one category give several result rows, and
        ''' the reader uses only the first.
        ''' </summary>
        Public Shared Function GetQueryCategoriaArticolo() As String
            Dim sb As New System.Text.StringBuilder

            sb.Append(" SELECT")
            sb.Append(" CATEGORIA.IDCATEGORIA,")
            sb.Append(" CATEGORIA.DESCR,")
            sb.Append(" CATEGORIA.IDCATEGORIA_PADRE,")
            sb.Append(" CATEGORIA.IDMODELLO_ARTICOLO,")
            sb.Append(" CATEGORIA.IDMODELLO_LISTINO,")
            sb.Append(" CATEGORIA.IDSTATISTICO,")
            sb.Append(" CATEGORIA.CODICE_STATISTICO_DESCR,")
            sb.Append(" CATEGORIA.CODICE_STATISTICO_CODICE,")
            sb.Append(" CATEGORIA.RIEPILOGO_ENABLED,")
            sb.Append(" CATEGORIA.DATA_AGG_IMG,")
            sb.Append(" CATEGORIA.IDPRINT_SOFT,")
            sb.Append(" NVL(STAMPANTI_CATEGORIA.IDPRINT, 0) AS IDPRINT,")
            sb.Append(" (SELECT NVL(MAX(COD_EXTERN),'') FROM DECODE_CATEGORIA_ARTICOLI WHERE IDCATEGORIA = CATEGORIA.IDCATEGORIA) AS COD_EXTERN,")
            sb.Append(" (SELECT NVL(COUNT(*),0) FROM ARTICOLI_VARIANTI WHERE IDARTICOLO = 0 AND IDCATEGORIA = CATEGORIA.IDCATEGORIA) AS VARIANTI_COUNT")

            sb.Append(" FROM")
            sb.Append(" (")

            sb.Append(" SELECT")
            sb.Append(" CAT_ART.IDCATEGORIA,")
            sb.Append(" CAT_ART.DESCR,")
            sb.Append(" CAT_ART.IDCATEGORIA_PADRE,")
            sb.Append(" CAT_ART.IDMODELLO_ARTICOLO,")
            sb.Append(" CAT_ART.IDMODELLO_LISTINO,")
            sb.Append(" CAT_ART.IDSTATISTICO,")
            sb.Append(" CAT_ART.CODICE_STATISTICO_DESCR,")
            sb.Append(" CAT_ART.CODICE_STATISTICO_CODICE,")
            sb.Append(" CAT_ART.RIEPILOGO_ENABLED,")
            sb.Append(" CAT_ART.IDPRINT_SOFT,")
            sb.Append(" IMMAGINE_CATEGORIA_ARTICOLI.DATA_AGG AS DATA_AGG_IMG")

            sb.Append(" FROM")
            sb.Append(" (")
            sb.Append(" SELECT")
            sb.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,")
            sb.Append(" CATEGORIA_ARTICOLI.DESCR,")
            sb.Append(" NVL(CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE, 0) AS IDCATEGORIA_PADRE,")
            sb.Append(" NVL(CATEGORIA_ARTICOLI.IDMODELLO_ARTICOLO, 0) AS IDMODELLO_ARTICOLO,")
            sb.Append(" NVL(CATEGORIA_ARTICOLI.IDMODELLO_LISTINO, 0) AS IDMODELLO_LISTINO,")
            sb.Append(" NVL(CATEGORIA_ARTICOLI.IDSTATISTICO, 0) AS IDSTATISTICO,")
            sb.Append(" NVL(CATEGORIA_ARTICOLI.IDPRINT_SOFT, 0) AS IDPRINT_SOFT,")
            sb.Append(" CODICI_STATISTICI.DESCR AS CODICE_STATISTICO_DESCR,")
            sb.Append(" CODICI_STATISTICI.CODICE AS CODICE_STATISTICO_CODICE,")
            sb.Append(" NVL(CATEGORIA_ARTICOLI.RIEPILOGO_ENABLED, 0) AS RIEPILOGO_ENABLED")
            sb.Append(" FROM")
            sb.Append(" CATEGORIA_ARTICOLI, CODICI_STATISTICI")
            sb.Append(" WHERE")
            sb.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA = :pIDCATEGORIA")
            sb.Append(" AND")
            sb.Append(" CATEGORIA_ARTICOLI.IDSTATISTICO = CODICI_STATISTICI.IDSTATISTICO(+)")
            sb.Append(" ) CAT_ART, IMMAGINE_CATEGORIA_ARTICOLI")
            sb.Append(" WHERE")
            sb.Append(" CAT_ART.IDCATEGORIA = IMMAGINE_CATEGORIA_ARTICOLI.IDCATEGORIA(+)")

            sb.Append(" ) CATEGORIA, STAMPANTI_CATEGORIA")
            sb.Append(" WHERE")
            sb.Append(" CATEGORIA.IDCATEGORIA = STAMPANTI_CATEGORIA.IDCATEGORIA(+)")

            Return sb.ToString
        End Function

        ''' <summary>
        ''' Runs GetQueryCategoriaArticolo for IdCategoria and copies the first row into the fields.
        ''' It recurses into the parent, then loads the image through the date-keyed cache and
        ''' reloads variants. Any exception stops the fill at the failing step and is swallowed.
        ''' </summary>
        Private Function InitCategoriaArticolo() As Boolean
            Dim bRis As Boolean = False
            If Me.IdCategoria > 0 Then
                Try
                    ' Opens the connection on demand, so later loaders that need an open
                    ' connection, such as LoadVarianti, can run.
                    If Me.Connection.State <> ConnectionState.Open Then
                        Me.Connection.Open()
                    End If
                    If Me.Connection.State = ConnectionState.Open Then
                        Dim oRs As IRecordSet

                        Dim cSql As String

                        cSql = GetQueryCategoriaArticolo()
                        oRs = Me.Connection.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pIDCATEGORIA", Me.IdCategoria))


                        ' With no row, every field keeps its previous value.
                        If oRs.EOF = False Then
                            Me.Descr = oRs.Fields("descr").Value.ToString

                            Try
                                ' Defaults are set before the reads, so a failing read leaves
                                ' "NUL"/"Nessuno". A category with no statistical code still gets
                                ' a row through the outer join, and its null code and description
                                ' become "" here, unlike InitCodiceStatistico, which keeps
                                ' "NUL"/"Nessuno".
                                Me.nIdStatistico = 0
                                Me.cCodStatistico = "NUL"
                                Me.cDescrStatistico = "Nessuno"
                                Me.lComandeSoft = False

                                Me.nIdStatistico = oRs.Fields("IDSTATISTICO").Value
                                Me.cCodStatistico = oRs.Fields("CODICE_STATISTICO_CODICE").Value.ToString
                                Me.cDescrStatistico = oRs.Fields("CODICE_STATISTICO_DESCR").Value.ToString
                            Catch ex As Exception

                            End Try

                            Try
                                Me.cCodExtern = ""
                                Me.cCodExtern = oRs.Fields("COD_EXTERN").Value.ToString
                            Catch ex As Exception

                            End Try

                            ' Because of the NVL this field is never null. A root gets a parent
                            ' with id 0, and that parent's own InitCategoriaArticolo skips the
                            ' query because the id is not greater than zero. Each real ancestor
                            ' costs one query.
                            If Not oRs.Fields("idcategoria_padre").IsNull Then

                                If Me.CategoriaPadre Is Nothing Then
                                    Me.CategoriaPadre = New clsCategoriaArticolo(oRs.Fields("idcategoria_padre").Value, Me.Connection)
                                Else
                                    Me.CategoriaPadre.IdCategoria = oRs.Fields("idcategoria_padre").Value
                                    Me.CategoriaPadre.Connection = Me.Connection
                                    Me.CategoriaPadre.InitCategoriaArticolo()
                                End If

                            Else
                                If Me.CategoriaPadre IsNot Nothing Then
                                    Me.CategoriaPadre.IdCategoria = 0
                                    Me.CategoriaPadre.Descr = ""
                                End If
                            End If

                            If Not oRs.Fields("riepilogo_enabled").IsNull Then
                                Me.lRiepilogoEnabled = (oRs.Fields("riepilogo_enabled").Value = 1)
                            End If

                            If Not oRs.Fields("IDPRINT_SOFT").IsNull Then
                                Me.lComandeSoft = (oRs.Fields("IDPRINT_SOFT").Value = 1)
                            End If

                            If Not oRs.Fields("idmodello_articolo").IsNull Then
                                Me.IdModelloArticolo = oRs.Fields("idmodello_articolo").Value
                            End If

                            If Not oRs.Fields("idmodello_listino").IsNull Then
                                Me.IdModelloListino = oRs.Fields("idmodello_listino").Value
                            End If

                            Try
                                ' Reset first, so a failure while reading leaves 0 rather than a
                                ' stale printer id.
                                Me.IdPrint = 0
                                Me.IdPrint = oRs.Fields("idprint").Value
                            Catch ex As Exception

                            End Try

                            If Not oRs.Fields("DATA_AGG_IMG").IsNull Then
                                ' The update date picks the cache entry. When the category has no
                                ' image row, Image is left as it was and is not cleared.
                                Image = GetImageCategoriaStatic(Me.Connection, IdCategoria, CDate(oRs.Fields("DATA_AGG_IMG").Value))
                            End If

                            ' Cleared on every load. The variant query runs only when the count
                            ' subquery reports at least one category-level variant.
                            Me.Varianti.Clear()
                            If (Not oRs.Fields("VARIANTI_COUNT").IsNull AndAlso oRs.Fields("VARIANTI_COUNT").Value > 0) Then
                                Me.LoadVarianti()
                            End If

                        End If

                        oRs.Close()

                    End If
                Catch ex As Exception
                    bRis = False
                End Try
            End If
            Return bRis
        End Function
        ''' <summary>
        ''' Reads the first external code mapped to the category. A null code keeps the previous
        ''' value, and errors propagate to the caller.
        ''' </summary>
        Private Sub InitCodExtern(ByVal IdCat As Long)
            Dim oRs As IRecordSet
            Dim cSql As Object

            cSql = "select cod_extern from decode_categoria_articoli where idcategoria = " & IdCat.ToString

            oRs = Me.Connection.ExecuteQuery(cSql)
            If oRs.EOF = False Then
                If Not oRs.Fields("cod_extern").IsNull Then
                    Me.cCodExtern = oRs.Fields("cod_extern").Value.ToString
                End If
            End If

            oRs.Close()

        End Sub

        ''' <summary>
        ''' Resets to the 0/"NUL"/"Nessuno" defaults and queries only for ids above zero. For
        ''' example, IdStat 5 with no matching row leaves IdStatistico 0 with the defaults. The NVLs
        ''' return the same defaults when the matching row has null columns.
        ''' </summary>
        Private Sub InitCodiceStatistico(ByVal IdStat As Long)
            Me.nIdStatistico = 0
            Me.cCodStatistico = "NUL"
            Me.cDescrStatistico = "Nessuno"
            If IdStat > 0 Then
                Try
                    Dim cSql As String
                    Dim oRs As IRecordSet

                    cSql = "select NVL(IDSTATISTICO,0) AS IDSTATISTICO, NVL(DESCR,'Nessuno') AS DESCR, NVL(CODICE,'NUL') AS CODICE from CODICI_STATISTICI where IDSTATISTICO = " & IdStat.ToString
                    oRs = Me.oCon.ExecuteQuery(cSql)
                    If oRs.EOF = False Then
                        Me.nIdStatistico = IdStat
                        Me.cCodStatistico = oRs.Fields("CODICE").Value.ToString
                        Me.cDescrStatistico = oRs.Fields("DESCR").Value.ToString
                    End If
                    oRs.Close()
                Catch ex As Exception
                    Me.nIdStatistico = 0
                    Me.cCodStatistico = "NUL"
                    Me.cDescrStatistico = "Nessuno"
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Sets IdPrint to the category's printer mapping. Both "no row" and an error give 0, while
        ''' a row with a null idprint keeps the current value.
        ''' </summary>
        Private Sub LoadIdPrint()
            Try
                Dim cSql As String = "select idprint from stampanti_categoria where idcategoria = " & Me.IdCategoria.ToString
                Dim oRs As IRecordSet

                oRs = Me.Connection.ExecuteQuery(cSql)
                If Not oRs.EOF Then
                    If Not oRs.Fields("idprint").IsNull Then
                        Me.IdPrint = oRs.Fields("idprint").Value
                    End If
                Else
                    Me.IdPrint = 0
                End If
                oRs.Close()
            Catch ex As Exception
                Me.IdPrint = 0
            End Try
        End Sub

        ''' <summary>
        ''' Reloads the category-level variants (idarticolo = 0), joined to the articles table for
        ''' each variant's description. The inner join leaves out variants whose article row is
        ''' gone. Returns True when the query completes, even with no rows. Returns False when the
        ''' connection is not open, leaving the list untouched, or when an error occurs.
        ''' </summary>
        Public Function LoadVarianti() As Boolean
            Dim bRis As Boolean = False
            If Me.Connection IsNot Nothing AndAlso Me.Connection.State = ConnectionState.Open Then
                Try
                    bRis = True
                    Dim cSql As String = ""
                    Dim oRs As IRecordSet = Nothing
                    cSql = " select"
                    cSql &= " v.idcategoria,"
                    cSql &= " v.idarticolo,"
                    cSql &= " v.idvariante,"
                    cSql &= " v.tipo,"
                    cSql &= " a.descr"
                    cSql &= " from"
                    cSql &= " articoli_varianti v, articoli a"
                    cSql &= " where"
                    cSql &= " v.idcategoria = " & Me.IdCategoria.ToString
                    cSql &= " and"
                    cSql &= " v.idarticolo = 0"
                    cSql &= " and"
                    cSql &= " v.idvariante = a.idarticolo"
                    oRs = Me.Connection.ExecuteQuery(cSql)
                    ' Clearing after the query succeeds means a failing query keeps the previous
                    ' list.
                    Me.Varianti.Clear()
                    If oRs.EOF = False Then
                        While oRs.EOF = False
                            Dim oV As clsVarianteArticolo = New clsVarianteArticolo(oRs.Fields("idvariante").Value, oRs.Fields("descr").Value.ToString)
                            ' The stored tipo is compared with the enum values. Any value other
                            ' than InAggiunta or InRimozione becomes NonDefinito.
                            If oRs.Fields("tipo").Value = clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                                oV.TipoVariante = clsVarianteArticolo.DefTipoVariante.InAggiunta
                            ElseIf oRs.Fields("tipo").Value = clsVarianteArticolo.DefTipoVariante.InRimozione Then
                                oV.TipoVariante = clsVarianteArticolo.DefTipoVariante.InRimozione
                            Else
                                oV.TipoVariante = clsVarianteArticolo.DefTipoVariante.NonDefinito
                            End If
                            ' Keyed by the variant id. A repeated id throws, the Catch returns
                            ' False, and the list keeps the variants added before it.
                            Me.Varianti.Add(oV, oV.IdArticolo.ToString, Nothing, Nothing)
                            oRs.MoveNext()
                        End While
                    End If
                    oRs.Close()

                Catch ex As Exception
                    bRis = False
                End Try
            End If
            Return bRis

        End Function
        ''' <summary>
        ''' Replaces all category-level variant rows: one delete, then one insert per entry in
        ''' Varianti, then an explicit commit. Any exception sends a rollback instead and returns
        ''' False. Returns False without doing anything when the connection is not open.
        ''' </summary>
        Public Function SaveVarianti() As Boolean
            Dim bRis As Boolean = False
            If Me.Connection IsNot Nothing AndAlso Me.Connection.State = ConnectionState.Open Then
                Try
                    Dim cSql As String = ""
                    Dim oRs As IRecordSet = Nothing
                    cSql = ""
                    cSql = "delete from articoli_varianti"
                    cSql &= " where "
                    cSql &= " idcategoria = " & Me.IdCategoria.ToString
                    cSql &= " and"
                    cSql &= " idarticolo = 0"

                    Me.Connection.ExecuteNonQuery(cSql, False)

                    For Each oV As clsVarianteArticolo In Me.Varianti
                        cSql = "insert into articoli_varianti"
                        cSql &= " ("
                        cSql &= " idcategoria,"
                        cSql &= " idarticolo,"
                        cSql &= " idvariante,"
                        cSql &= " tipo"
                        cSql &= " )"
                        cSql &= " values"
                        cSql &= " ("
                        cSql &= " " & Me.IdCategoria.ToString & ","
                        cSql &= " 0,"
                        cSql &= " " & oV.IdArticolo.ToString & ","
                        ' Concatenating the enum writes its numeric value, which is the form
                        ' LoadVarianti compares tipo against.
                        cSql &= " " & oV.TipoVariante
                        cSql &= " )"

                        Me.Connection.ExecuteNonQuery(cSql, False)

                        ' Called after every insert, inside the same loop and before the commit,
                        ' for this category at article 0.
                        clsItemVarianteCombinazioni.CheckCreateCombinazioniVariantiSingolo(Me.oCon, Me.IdCategoria, 0)

                    Next

                    Me.Connection.ExecuteNonQuery("commit", False)
                    bRis = True

                Catch ex As Exception
                    Me.Connection.ExecuteNonQuery("rollback", False)
                    bRis = False
                End Try
            End If
            Return bRis
        End Function

        ''' <summary>
        ''' Mirrors IdPrint into stampanti_categoria. An existing row is updated when IdPrint &gt; 0
        ''' and deleted otherwise. A missing row is inserted only when IdPrint &gt; 0. No commit is
        ''' sent here, and errors are swallowed.
        ''' </summary>
        Public Sub SaveIdPrint()
            Try
                Dim cSql As String = "select idprint from stampanti_categoria where idcategoria = " & Me.IdCategoria.ToString
                Dim oRs As IRecordSet

                oRs = Me.Connection.ExecuteQuery(cSql)
                If Not oRs.EOF Then
                    If Me.nIdPrint > 0 Then
                        cSql = "update stampanti_categoria "
                        cSql &= (" set idprint = " & Me.nIdPrint.ToString)
                        cSql &= (" where idcategoria = " & Me.IdCategoria.ToString)
                        Me.Connection.ExecuteNonQuery(cSql, False)
                    Else
                        cSql = "delete from stampanti_categoria where idcategoria = " & Me.IdCategoria.ToString
                        Me.Connection.ExecuteNonQuery(cSql, False)
                    End If
                Else
                    If Me.nIdPrint > 0 Then
                        cSql = "insert into stampanti_categoria (idcategoria, idprint)"
                        cSql &= " values"
                        cSql &= (" (" & Me.IdCategoria.ToString & "," & Me.nIdPrint.ToString & ")")
                        Me.Connection.ExecuteNonQuery(cSql, False)
                    End If
                End If
                oRs.Close()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Counts ancestors by following idcategoria_padre upward, one query per level, until a
        ''' missing row, a null or a value ≤ 0. For example, C under B under root A gives 2 for C
        ''' and 0 for A. The stack never holds more than one id. On an error the count reached so
        ''' far is returned.
        ''' </summary>
        Public Shared Function GetLevel(ByVal IdCategoria As Long, ByVal Connection As IConnection) As Long
            Dim nLevel As Long = 0
            Try
                Dim nIdCat As Long = 0
                Dim cSql As String = ""
                Dim oRs As IRecordSet = Nothing
                Dim oStack As Stack = New Stack

                oStack.Push(IdCategoria)

                While oStack.Count > 0
                    nIdCat = oStack.Pop
                    cSql = "select idcategoria_padre from categoria_articoli where idcategoria = " & nIdCat.ToString
                    oRs = Connection.ExecuteQuery(cSql)
                    If oRs.EOF = False Then
                        If oRs.Fields("idcategoria_padre").IsNull = False AndAlso oRs.Fields("idcategoria_padre").Value > 0 Then
                            nLevel += 1
                            oStack.Push(oRs.Fields("idcategoria_padre").Value)
                        End If
                    End If
                    oRs.Close()
                End While

            Catch ex As Exception

            End Try

            Return nLevel

        End Function


#Region "Properties"

        Public Property ComandeSoft As Boolean
            Get
                Return lComandeSoft
            End Get
            Set(value As Boolean)
                Me.lComandeSoft = value
            End Set
        End Property

        Public Property IdCategoria() As Long
            Get
                Return Me.nIdCategoria
            End Get
            Set(ByVal Value As Long)
                Me.nIdCategoria = Value
            End Set
        End Property

        Public Property Descr() As String
            Get
                Return Me.cDescr
            End Get
            Set(ByVal Value As String)
                Me.cDescr = Value
            End Set
        End Property

        Public Property CategoriaPadre() As clsCategoriaArticolo
            Get
                Return Me.oCategoriaPadre
            End Get
            Set(ByVal Value As clsCategoriaArticolo)
                Me.oCategoriaPadre = Value
            End Set
        End Property

        Public Property Connection() As Priradex.Data.IConnection
            Get
                Return oCon
            End Get
            Set(value As Priradex.Data.IConnection)
                oCon = value
            End Set
        End Property

        Public Property Image() As System.Drawing.Image
            Get
                Return Me.oImage
            End Get
            Set(ByVal Value As System.Drawing.Image)
                Me.oImage = Value
            End Set
        End Property

        Public Property Varianti() As Collection
            Get
                Return oVarianti
            End Get
            Set(value As Collection)
                oVarianti = value
            End Set
        End Property

        Public Property IdPrint() As Long
            Get
                Return Me.nIdPrint
            End Get
            Set(ByVal Value As Long)
                Me.nIdPrint = Value
            End Set
        End Property

        Public Property IdStatistico() As Long
            Get
                Return Me.nIdStatistico
            End Get
            Set(ByVal Value As Long)
                Me.nIdStatistico = Value
            End Set
        End Property

        Public Property DescrStatistico() As String
            Get
                Return Me.cDescrStatistico
            End Get
            Set(ByVal Value As String)
                Me.cDescrStatistico = Value
            End Set
        End Property

        Public Property CodStatistico() As String
            Get
                Return Me.cCodStatistico
            End Get
            Set(ByVal Value As String)
                Me.cCodStatistico = Value
            End Set
        End Property

        ''' <summary>
        ''' Declared without a type, so it is an Object property. The setter converts the assigned
        ''' value to Boolean implicitly.
        ''' </summary>
        Public Property RiepilogoEnabled
            Get
                Return Me.lRiepilogoEnabled
            End Get
            Set(ByVal value)
                Me.lRiepilogoEnabled = value
            End Set
        End Property

        Public Property CodExtern() As String
            Get
                Return Me.cCodExtern
            End Get
            Set(ByVal Value As String)
                Me.cCodExtern = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting the id also resolves the model: first from the shared optimized cache under
        ''' "ARTICOLI". On a miss it is built from the database and a clone is stored, so the cached
        ''' copy and this instance's copy are separate objects. Without a connection only the id
        ''' changes and the old model object stays. Errors are swallowed.
        ''' </summary>
        Public Property IdModelloArticolo() As Long
            Get
                Return nIdModelloArticolo
            End Get
            Set(value As Long)
                nIdModelloArticolo = value
                If Me.oCon IsNot Nothing Then
                    Try
                        oModelloArticolo = ClassiArticoli.clsModelloProprieta.GetModelloOptimized("ARTICOLI", Me.nIdModelloArticolo)
                        If oModelloArticolo Is Nothing Then
                            oModelloArticolo = New ClassiArticoli.clsModelloProprieta("ARTICOLI", Me.nIdModelloArticolo, Me.oCon)
                            ClassiArticoli.clsModelloProprieta.SetModelloOptimized("ARTICOLI", oModelloArticolo.Clone)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns 0 when this category has its own article model. Otherwise it returns the first
        ''' nonzero model id found walking up the parents. For example, own 0, parent 0 and
        ''' grandparent 7 gives 7, and no such ancestor gives 0.
        ''' </summary>
        Public ReadOnly Property IdModelloArticoloFamily() As Long
            Get
                Dim nRes As Long = 0
                If Me.nIdModelloArticolo = 0 Then
                    Dim oFamily As clsCategoriaArticolo = Me.CategoriaPadre
                    While oFamily IsNot Nothing AndAlso nRes = 0
                        If oFamily.IdModelloArticolo > 0 Then
                            nRes = oFamily.IdModelloArticolo
                        Else
                            oFamily = oFamily.CategoriaPadre
                        End If
                    End While
                End If

                Return nRes
            End Get
        End Property

        ''' <summary>
        ''' Same walk as IdModelloArticoloFamily, but returns the ancestor's model object. It is
        ''' Nothing when this category has its own model or no ancestor has one.
        ''' </summary>
        Public ReadOnly Property ModelloArticoloFamily() As ClassiArticoli.clsModelloProprieta
            Get
                Dim oRes As clsModelloProprieta = Nothing
                If Me.nIdModelloArticolo = 0 Then
                    Dim nIdFamiglia As Long = 0
                    Dim oFamily As clsCategoriaArticolo = Me.CategoriaPadre
                    While oFamily IsNot Nothing AndAlso nIdFamiglia = 0
                        If oFamily.IdModelloArticolo > 0 Then
                            nIdFamiglia = oFamily.IdModelloArticolo
                            oRes = oFamily.ModelloArticolo
                        Else
                            oFamily = oFamily.CategoriaPadre
                        End If
                    End While
                End If
                Return oRes
            End Get
        End Property


        ''' <summary>
        ''' Unlike the article model, the price-list model is built from the database on every
        ''' assignment, with no shared cache. Without a connection only the id changes.
        ''' </summary>
        Public Property IdModelloListino() As Long
            Get
                Return nIdModelloListino
            End Get
            Set(value As Long)
                nIdModelloListino = value
                If Me.oCon IsNot Nothing Then
                    Try
                        Me.oModelloListino = New ClassiArticoli.clsModelloProprieta("LISTINI", Me.nIdModelloListino, Me.oCon)
                    Catch ex As Exception

                    End Try
                End If
            End Set
        End Property

        Public Property ModelloArticolo() As ClassiArticoli.clsModelloProprieta
            Get
                Return oModelloArticolo
            End Get
            Set(ByVal Value As ClassiArticoli.clsModelloProprieta)
                Me.oModelloArticolo = Value
            End Set
        End Property

        Public Property ModelloListino() As ClassiArticoli.clsModelloProprieta
            Get
                Return Me.oModelloListino
            End Get
            Set(ByVal Value As ClassiArticoli.clsModelloProprieta)
                Me.oModelloListino = Value
            End Set
        End Property

#End Region
        ''' <summary>
        ''' Reads the image blob directly from the database, bypassing both caches, but only when
        ''' the shared LoadCategoriaArticoloImage switch is on. The result is always assigned to
        ''' Image, so with the switch off, or on any failure, Image becomes Nothing.
        ''' </summary>
        Private Function GetImageCategoria() As System.Drawing.Image
            Dim oRs As IRecordSet
            Dim cSql As String

            Dim oImageCat As System.Drawing.Image = Nothing

            If ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True Then
                Try
                    If Me.Connection.State = ConnectionState.Open Then

                        cSql = "select IMMAGINE from immagine_categoria_articoli where idcategoria = " & Me.IdCategoria.ToString
                        oRs = Me.Connection.ExecuteQuery(cSql)
                        If oRs.EOF = False Then
                            If oRs.Fields("immagine").IsNull = False Then
                                Try
                                    Dim bImg() As Byte = oRs.Fields("immagine").Value
                                    ' Bytes that are not a valid image are ignored and leave the
                                    ' result Nothing.
                                    oImageCat = System.Drawing.Image.FromStream(New System.IO.MemoryStream(bImg))
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        oRs.Close()

                    End If
                Catch ex As Exception
                    oImageCat = Nothing
                End Try
            End If


            Me.Image = oImageCat

            Return oImageCat
        End Function
        ''' <summary>
        ''' Looks the image up in order: the in-memory buffer keyed on id and update date, then a
        ''' JPEG file in the temp folder under the application directory, then the database. A
        ''' database hit is written back to the buffer and the file. A new update date means a new
        ''' key, so a replaced image is fetched again. With caching off or a default date, it goes
        ''' straight to the database.
        ''' </summary>
        Public Shared Function GetImageCategoriaStatic(ByVal Connection As Priradex.Data.IConnection, ByVal IdCategoria As Long, ByVal dDataAggImage As Date) As System.Drawing.Image
            Dim oRes As System.Drawing.Image = Nothing

            If clsArticolo.lCanCacheImages = False OrElse dDataAggImage = Nothing OrElse dDataAggImage = Nothing Then
                oRes = GetImageCategoriaStatic(Connection, IdCategoria)
            Else
                oRes = clsLoadCategoriaArticoloImage.GetBufferedImages(IdCategoria, dDataAggImage)

                Dim cFileName As String = ""
                If oRes Is Nothing Then
                    Try
                        ' The name combines the cache prefix, the id and the update timestamp down
                        ' to milliseconds, giving cacheIMG_CATART_<prefix>_<id>_<timestamp>.jpg.
                        ' Milliseconds take at least two digits, and three from 100 upward.
                        cFileName = String.Format(My.Application.Info.DirectoryPath & "\temp\cacheIMG_CATART_{0}_{1}_{2}.jpg", ClassiArticoli.clsCacheImageFileSettings.Prefix, IdCategoria.ToString, dDataAggImage.Year.ToString("0000") & dDataAggImage.Month.ToString("00") & dDataAggImage.Day.ToString("00") & dDataAggImage.Hour.ToString("00") & dDataAggImage.Minute.ToString("00") & dDataAggImage.Second.ToString("00") & dDataAggImage.Millisecond.ToString("00").Replace(",", "."))
                        If System.IO.File.Exists(cFileName) = True Then
                            Dim bImg() As Byte = System.IO.File.ReadAllBytes(cFileName)
                            Dim img2 As System.Drawing.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(bImg))
                            ' The clone does not depend on the MemoryStream behind img2, so img2
                            ' can be disposed right after the clone is buffered.
                            oRes = CType(img2.Clone, Drawing.Image)

                            clsLoadCategoriaArticoloImage.SetBufferedImages(IdCategoria, dDataAggImage, oRes)

                            img2.Dispose()
                        End If

                    Catch ex As Exception

                    End Try
                End If

                ' If the file step failed before the name was built, cFileName is still "", and
                ' FileInfo then throws into the Catch below.
                If oRes Is Nothing Then
                    oRes = GetImageCategoriaStatic(Connection, IdCategoria)
                    If oRes IsNot Nothing Then
                        Try
                            ' The temp folder is created on first use.
                            Dim oFileInfo As System.IO.FileInfo = New System.IO.FileInfo(cFileName)
                            If System.IO.Directory.Exists(oFileInfo.DirectoryName) = False Then
                                System.IO.Directory.CreateDirectory(oFileInfo.DirectoryName)
                            End If
                            clsLoadCategoriaArticoloImage.SetBufferedImages(IdCategoria, dDataAggImage, oRes)

                            ' The file is saved from a disposable clone, so the returned and
                            ' buffered image stays untouched.
                            Dim nuovaImg As System.Drawing.Image = CType(oRes.Clone, System.Drawing.Image)
                            nuovaImg.Save(cFileName)
                            nuovaImg.Dispose()

                        Catch ex As Exception
                            ' Any failure while caching turns image caching off for the whole
                            ' process through the shared flag. Later calls then read straight from
                            ' the database.
                            ClassiArticoli.clsArticolo.lCanCacheImages = False
                        End Try
                    End If
                End If
            End If

            Return oRes
        End Function

        ''' <summary>
        ''' Uncached read of the image blob with a bound parameter. A closed connection, no row, a
        ''' null blob, invalid bytes or any error all return Nothing.
        ''' </summary>
        Public Shared Function GetImageCategoriaStatic(ByVal Connection As Priradex.Data.IConnection, ByVal IdCategoria As Long) As System.Drawing.Image
            Dim oRs As IRecordSet
            Dim cSql As String

            Dim oImageCat As System.Drawing.Image = Nothing

            Try
                If Connection.State = ConnectionState.Open Then

                    cSql = "select IMMAGINE from immagine_categoria_articoli where idcategoria = :pIDCATEGORIA"
                    oRs = Connection.ExecuteQuery(cSql, New clsParameters(":pIDCATEGORIA", IdCategoria))
                    If oRs.EOF = False Then
                        If oRs.Fields("immagine").IsNull = False Then
                            Try
                                Dim bImg() As Byte = oRs.Fields("immagine").Value
                                oImageCat = System.Drawing.Image.FromStream(New System.IO.MemoryStream(bImg))
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    oRs.Close()

                End If
            Catch ex As Exception
                oImageCat = Nothing
            End Try

            Return oImageCat
        End Function

        ''' <summary>
        ''' Returns the stored image update date, or the default Date when there is no row, the
        ''' value is null, or the query fails.
        ''' </summary>
        Private Shared Function GetDataAggImage(ByVal Connection As Priradex.Data.IConnection, ByVal IdCategoria As Long) As Date
            Dim oRes As Date = Nothing
            Try
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT DATA_AGG FROM IMMAGINE_CATEGORIA_ARTICOLI WHERE IDCATEGORIA = :pIDCATEGORIA", New Priradex.Data.clsParameters(":pIDCATEGORIA", IdCategoria))
                If oRs.EOF = False AndAlso oRs.Fields("DATA_AGG").IsNull = False Then
                    oRes = oRs.Fields("DATA_AGG").Value
                End If
                oRs.Close()
            Catch ex As Exception

            End Try
            Return oRes
        End Function

        ''' <summary>
        ''' Deletes the stored image and, when Image is set, inserts an empty row and commits.
        ''' SaveStream then writes the image re-encoded as JPEG into that row's immagine column. The
        ''' buffer is then refreshed under the DATA_AGG read back from the table. When Image is
        ''' Nothing only the delete runs and no commit is sent. Returns False on any error.
        ''' </summary>
        Public Function SaveImageCategoria() As Boolean
            Dim bRis As Boolean = False
            Try
                Dim cSql As String = "delete from immagine_categoria_articoli where idcategoria = " & Me.IdCategoria.ToString

                Me.Connection.ExecuteNonQuery(cSql, False)

                If Me.Image Is Nothing Then
                    bRis = True
                Else
                    cSql = "insert into immagine_categoria_articoli (idcategoria, immagine) values ( " & Me.IdCategoria.ToString & ", null)"
                    Me.Connection.ExecuteNonQuery(cSql, False)
                    Me.Connection.ExecuteNonQuery("commit", False)
                    Try
                        Dim oStr As System.IO.MemoryStream = New System.IO.MemoryStream
                        Me.Image.Save(oStr, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Me.Connection.SaveStream("immagine_categoria_articoli", "immagine", "idcategoria = " & Me.IdCategoria.ToString, oStr)
                        ' If DATA_AGG is still null after saving, the buffer key uses the default
                        ' Date, and the date-based reader skips the buffer for that date.
                        clsLoadCategoriaArticoloImage.SetBufferedImages(Me.IdCategoria, GetDataAggImage(Me.Connection, Me.IdCategoria), Me.Image)
                        bRis = True
                    Catch ex As Exception
                        bRis = False
                    End Try
                End If
            Catch ex As Exception
                bRis = False
            End Try

            Return bRis
        End Function

        ''' <summary>
        ''' Same delete, insert, commit, stream and buffer steps as SaveImageCategoria, for a
        ''' caller-supplied id and image instead of this instance's.
        ''' </summary>
        Public Shared Function SaveImageCategoriaStatic(ByVal Connection As Priradex.Data.IConnection, ByVal IdCategoria As Long, ByVal Image As System.Drawing.Image) As Boolean
            Dim bRis As Boolean = False
            Try
                Dim cSql As String = "delete from immagine_categoria_articoli where idcategoria = " & IdCategoria.ToString

                Connection.ExecuteNonQuery(cSql, False)

                If Image Is Nothing Then
                    bRis = True
                Else
                    cSql = "insert into immagine_categoria_articoli (idcategoria, immagine) values ( " & IdCategoria.ToString & ", null)"
                    Connection.ExecuteNonQuery(cSql, False)
                    Connection.ExecuteNonQuery("commit", False)
                    Try
                        Dim oStr As System.IO.MemoryStream = New System.IO.MemoryStream
                        Image.Save(oStr, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Connection.SaveStream("immagine_categoria_articoli", "immagine", "idcategoria = " & IdCategoria.ToString, oStr)
                        clsLoadCategoriaArticoloImage.SetBufferedImages(IdCategoria, GetDataAggImage(Connection, IdCategoria), Image)
                        bRis = True
                    Catch ex As Exception
                        bRis = False
                    End Try
                End If
            Catch ex As Exception
                bRis = False
            End Try

            Return bRis
        End Function

        ''' <summary>
        ''' Gives the description as the text of the category.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Descr
        End Function

        ''' <summary>
        ''' Copies the fields without touching the database, since it uses the id-only constructor.
        ''' Parent chain, variants and models are cloned recursively. The connection and the image
        ''' object are shared with the original.
        ''' </summary>
        Public Function Clone() As clsCategoriaArticolo
            Dim oRes As clsCategoriaArticolo = New clsCategoriaArticolo(Me.IdCategoria)
            oRes.cDescr = Me.cDescr
            If Me.oCategoriaPadre IsNot Nothing Then
                oRes.oCategoriaPadre = Me.oCategoriaPadre.Clone
            End If
            oRes.oImage = Me.oImage
            oRes.oCon = Me.oCon
            If Me.oVarianti IsNot Nothing Then
                oRes.oVarianti = New Collection
                For Each oV As clsVarianteArticolo In Me.oVarianti
                    oRes.Varianti.Add(oV.Clone, oV.IdArticolo.ToString)
                Next
            End If
            oRes.nIdPrint = Me.nIdPrint
            oRes.nIdStatistico = Me.nIdStatistico
            oRes.cDescrStatistico = Me.cDescrStatistico
            oRes.cCodStatistico = Me.cCodStatistico
            oRes.lRiepilogoEnabled = Me.lRiepilogoEnabled
            oRes.cCodExtern = Me.cCodExtern
            oRes.nIdModelloArticolo = Me.nIdModelloArticolo
            If Me.oModelloArticolo IsNot Nothing Then
                oRes.oModelloArticolo = Me.oModelloArticolo.Clone()
            End If
            oRes.nIdModelloListino = Me.nIdModelloListino
            If oModelloListino IsNot Nothing Then
                oRes.oModelloListino = Me.oModelloListino.Clone()
            End If


            Return oRes
        End Function

        ''' <summary>
        ''' Categories are cached per process under "CATEGORIA_ARTICOLI" and the id. The first call
        ''' loads from the database and stores a copy of the instance. Later calls return a clone
        ''' of the stored one, and this method does not reload it.
        ''' </summary>
        Public Shared Function GetCategoriaArticolo(ByVal IdCategoria As Long, ByVal Connection As Priradex.Data.IConnection) As clsCategoriaArticolo
            Dim oRes As clsCategoriaArticolo = Nothing
            Dim oTemp As clsCategoriaArticolo = Nothing
            Try
                ' A failed lookup counts as a cache miss.
                oTemp = CType(clsSingletonCollection.Objects("CATEGORIA_ARTICOLI", IdCategoria.ToString), clsCategoriaArticolo)
            Catch ex As Exception

            End Try

            If oTemp Is Nothing Then
                oRes = New clsCategoriaArticolo(IdCategoria, Connection)
                ' Caches a clone with its own image copy, so disposing the returned object's image
                ' cannot dispose the cached one.
                oTemp = oRes.Clone()
                If oRes.Image IsNot Nothing Then
                    oTemp.Image = CType(oRes.Image.Clone, System.Drawing.Image)
                End If
                clsSingletonCollection.Objects("CATEGORIA_ARTICOLI", oRes.IdCategoria.ToString) = oTemp
            Else
                ' Each hit returns a fresh clone, so changes a caller makes never reach the cached
                ' instance. Only the connection and the image are shared with it.
                oRes = oTemp.Clone()
            End If

            Return oRes
        End Function

    End Class
End Namespace
