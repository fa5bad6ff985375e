' Loads an article's properties and builds text descriptions from them, reads the article's
' coupon, variant-quantity and sales flags, reads and sets its stock, and loads its bill of
' materials. InitProprietaArticoli fills the shared Proprieta SortedList, keyed by property id as
' text. The four GetDesc functions only read that list, so they return an empty string until it
' has been filled. GetGiacenza and ExistGiacenza read open rows of the giacenze table, and
' SaveGiacenza compares current stock with a target and saves an inventory document for the
' difference. Most methods catch every exception and fall back to a default, while
' InitModalitaVariantiInVendita and GetIdDistintaBase let errors reach the caller.
Imports System.Text
Imports Priradex.Data
Imports Priradex.Data.oracle
Imports ClassiInterfaccia.ClassiGenerali

Namespace ClassiArticoli
    Partial Public Class clsArticolo

        ''' <summary>
        ''' Rebuilds Proprieta for the current article. When a model id is known, the query returns
        ''' the model's properties that have no stored value yet (with a null VALORE) together with
        ''' the article's stored values. Without a model id, it returns only the stored values.
        ''' </summary>
        Public Sub InitProprietaArticoli()
            ' The list is replaced before any query runs, and the Catch at the end is empty, so a
            ' failure midway leaves Proprieta holding only the entries added before the error, and
            ' the caller is not told.
            Proprieta = New SortedList
            Try
                Dim SQL As String = ""
                Dim oRis As IRecordSet = Nothing
                ' Only a new article (IdArticolo 0) takes its model from the category or the
                ' general default; an existing article keeps whatever IdModello it already has.
                If Me.IdArticolo = 0 Then
                    If Not (Me.Categoria Is Nothing) Then
                        Me.IdModello = Me.Categoria.IdModelloArticolo
                    End If
                    ' This also covers a category whose IdModelloArticolo is 0, which falls
                    ' through to the MODELLO_ARTICOLO_DEFAULT lookup.
                    If Me.IdModello = 0 Then
                        SQL = "select * from proprieta_generali where PROPRIETA = 'MODELLO_ARTICOLO_DEFAULT' and VALORE is not null"
                        oRis = Me.Connection.ExecuteQuery(SQL)
                        ' The default is used only if a row exists and its value is numeric. For
                        ' example, VALORE "12" sets IdModello to 12, while a non-numeric text
                        ' leaves it at 0 and the stored-values-only branch runs.
                        If Not oRis.EOF AndAlso Not oRis.Fields("valore").IsNull AndAlso IsNumeric(oRis.Fields("valore").Value) Then
                            Me.IdModello = Long.Parse(oRis.Fields("valore").Value.ToString)
                        End If
                        oRis.Close()
                    End If

                End If
                ' When IdArticolo is still 0 here, the stored-value half of the union matches only
                ' rows whose IDARTICOLO is 0, so a new article gets the model's properties with
                ' empty values.
                If Me.IdModello > 0 Then
                    Dim sb As New System.Text.StringBuilder()
                    sb.Append("SELECT IDPROPRIETA, VALORE FROM ")
                    sb.Append(" (")
                    sb.Append(" SELECT ")
                    sb.Append(" MODELLI_ARTICOLI.IDPROPRIETA, ")
                    sb.Append(" NULL AS VALORE, ")
                    sb.Append(" MODELLI_ARTICOLI.FILA, ")
                    sb.Append(" MODELLI_ARTICOLI.COLONNA ")
                    sb.Append(" FROM ")
                    sb.Append(" MODELLI_ARTICOLI ")
                    sb.Append(" WHERE ")
                    sb.Append(" IDMODELLO = :pIDMODELLO ")
                    sb.Append(" AND ")
                    ' NOT EXISTS drops model properties the article already stores, so the union
                    ' does not normally return the same IDPROPRIETA from both halves.
                    sb.Append(" NOT EXISTS ")
                    sb.Append(" (SELECT NULL FROM PROPRIETA_ARTICOLI ")
                    sb.Append("  WHERE IDARTICOLO = :pIDARTICOLO ")
                    sb.Append("  AND ")
                    sb.Append("  IDPROPRIETA = MODELLI_ARTICOLI.IDPROPRIETA)")
                    sb.Append(" UNION ALL")


                    sb.Append(" SELECT ")
                    sb.Append(" PROPRIETA_ARTICOLI.IDPROPRIETA, ")
                    sb.Append(" PROPRIETA_ARTICOLI.VALORE, ")
                    sb.Append(" NULL AS FILA, ")
                    sb.Append(" NULL AS COLONNA ")
                    sb.Append(" FROM ")
                    sb.Append(" PROPRIETA_ARTICOLI ")
                    sb.Append(" WHERE ")
                    sb.Append(" PROPRIETA_ARTICOLI.IDARTICOLO = :pIDARTICOLO")
                    sb.Append(" )")
                    sb.Append(" ORDER BY")
                    ' The DECODE keys sort rows with a null FILA or COLONNA after those with
                    ' values, so model rows come first in row-then-column order and stored-value
                    ' rows come last. For example, model rows (FILA 2, COLONNA 1) and (1, 3) plus
                    ' one stored row come back as (1,3), (2,1), then the stored row.
                    sb.Append(" DECODE(FILA, NULL, 1, 0),")
                    sb.Append(" DECODE(COLONNA, NULL, 1, 0),")
                    sb.Append(" FILA,")
                    sb.Append(" COLONNA")
                    Dim oParameters As New Priradex.Data.clsParameters()
                    ' The article parameter is referenced twice in the SQL text but added once by
                    ' name.
                    oParameters.Add(":pIDARTICOLO", Me.IdArticolo)
                    oParameters.Add(":pIDMODELLO", Me.IdModello)
                    oRis = Me.Connection.ExecuteQuery(sb.ToString, oParameters)
                    While Not oRis.EOF
                        ' Keys are the id as text, and the first row seen for an id wins; later
                        ' rows with the same id are skipped, so SortedList.Add is not called with
                        ' a duplicate key.
                        If Not Proprieta.ContainsKey(oRis.Fields("idproprieta").Value.ToString) Then
                            ' Property names are cached per table name and id. On a miss, the name
                            ' is built with the connection and stored in the cache, so later
                            ' articles with the same property reuse it.
                            Dim oNomeProprieta As clsNomeProprietaBase = clsNomeProprietaBase.GetNomeProprietaBaseOptimized("NOMI_PROPRIETA_ARTICOLI", CLng(oRis.Fields("idproprieta").Value))
                            If oNomeProprieta Is Nothing Then
                                oNomeProprieta = New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", CLng(oRis.Fields("idproprieta").Value), oCon)
                                clsNomeProprietaBase.SetNomeProprietaBaseOptimized("NOMI_PROPRIETA_ARTICOLI", oNomeProprieta)
                            End If
                            If Not oNomeProprieta Is Nothing Then
                                Dim oProprieta As New clsProprietaBase("PROPRIETA_ARTICOLI", "IDARTICOLO", Me.IdArticolo, oNomeProprieta)
                                oProprieta.Connection = Me.oCon
                                ' Every model-only row has a null VALORE, so those entries get an
                                ' empty StringValue rather than Nothing.
                                If Not oRis.Fields("valore").IsNull Then
                                    oProprieta.StringValue = oRis.Fields("valore").Value.ToString
                                Else
                                    oProprieta.StringValue = ""
                                End If
                                ' The SortedList orders entries by key string rather than by query
                                ' order, so enumeration puts "10" before "9".
                                Proprieta.Add(oProprieta.NomeProprieta.IdProprieta.ToString, oProprieta)
                            End If
                        End If
                        oRis.MoveNext()
                    End While
                    oRis.Close()
                Else
                    ' Without a model id, only values already stored for the article are loaded,
                    ' in IDPROPRIETA order, with the same duplicate check and name cache as above.
                    Dim sb As New System.Text.StringBuilder()

                    sb.Append(" SELECT PROPRIETA_ARTICOLI.IDPROPRIETA, ")
                    sb.Append(" PROPRIETA_ARTICOLI.VALORE ")
                    sb.Append(" FROM ")
                    sb.Append(" PROPRIETA_ARTICOLI ")
                    sb.Append(" WHERE ")
                    sb.Append(" PROPRIETA_ARTICOLI.IDARTICOLO = :pIDARTICOLO")
                    sb.Append(" ORDER BY")
                    sb.Append(" IDPROPRIETA")
                    Dim oParameters As New Priradex.Data.clsParameters()
                    oParameters.Add(":pIDARTICOLO", Me.IdArticolo)

                    oRis = Me.Connection.ExecuteQuery(sb.ToString, oParameters)
                    While Not oRis.EOF
                        If Not Proprieta.ContainsKey(oRis.Fields("idproprieta").Value.ToString) Then


                            Dim oNomeProprieta As clsNomeProprietaBase = clsNomeProprietaBase.GetNomeProprietaBaseOptimized("NOMI_PROPRIETA_ARTICOLI", CLng(oRis.Fields("idproprieta").Value))
                            If oNomeProprieta Is Nothing Then
                                oNomeProprieta = New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", CLng(oRis.Fields("idproprieta").Value), oCon)
                                clsNomeProprietaBase.SetNomeProprietaBaseOptimized("NOMI_PROPRIETA_ARTICOLI", oNomeProprieta)
                            End If
                            If Not oNomeProprieta Is Nothing Then
                                Dim oProprieta As New clsProprietaBase("PROPRIETA_ARTICOLI", "IDARTICOLO", Me.IdArticolo, oNomeProprieta)
                                oProprieta.Connection = Me.oCon
                                If Not oRis.Fields("valore").IsNull Then
                                    oProprieta.StringValue = oRis.Fields("valore").Value.ToString
                                Else
                                    oProprieta.StringValue = ""
                                End If
                                Proprieta.Add(oProprieta.NomeProprieta.IdProprieta.ToString, oProprieta)
                            End If
                        End If
                        oRis.MoveNext()
                    End While
                    oRis.Close()
                End If
            Catch EX As Exception

            Finally

            End Try
        End Sub

        ''' <summary>
        ''' Joins the non-blank values of Proprieta with single spaces, in key order. For example,
        ''' keys "10"→"Red", "12"→"" and "9"→"XL" give "Red XL". It returns "" when the list is
        ''' Nothing or empty, and the text built so far if an exception occurs.
        ''' </summary>
        Public Function GetDescAllProprietaArticoli() As String
            Dim sDescAllProprieta As String = ""
            Try
                If Not Proprieta Is Nothing AndAlso Proprieta.Count > 0 Then
                    Dim oDictionaryEnumerator As IDictionaryEnumerator = Proprieta.GetEnumerator()
                    While oDictionaryEnumerator.MoveNext()
                        Dim oDictionaryEntry As DictionaryEntry = CType(oDictionaryEnumerator.Current, DictionaryEntry)
                        Dim oProprieta As clsProprietaBase = Nothing
                        If Not oDictionaryEntry.Value Is Nothing Then
                            oProprieta = CType(oDictionaryEntry.Value, clsProprietaBase)
                            If Not oProprieta Is Nothing AndAlso Not oProprieta.Value Is Nothing AndAlso oProprieta.Value.ToString.Trim <> "" Then
                                ' The blank-accumulator test means the first non-blank value is
                                ' taken as is, so the result never starts with a separator.
                                If sDescAllProprieta.Trim = "" Then
                                    sDescAllProprieta = oProprieta.Value.ToString
                                Else
                                    sDescAllProprieta = sDescAllProprieta & " " & oProprieta.Value.ToString
                                End If
                            End If
                        End If
                    End While
                End If

            Catch EX As Exception

            Finally

            End Try
            Return sDescAllProprieta
        End Function

        ''' <summary>
        ''' Same joining as GetDescAllProprietaArticoli, but entries whose NomeProprieta is Nothing
        ''' or not Printable are skipped.
        ''' </summary>
        Public Function GetDescAllProprietaArticoli_PRINT() As String
            Dim sDescAllProprieta As String = ""
            Try
                If Not Proprieta Is Nothing AndAlso Proprieta.Count > 0 Then
                    Dim oDictionaryEnumerator As IDictionaryEnumerator = Proprieta.GetEnumerator()
                    While oDictionaryEnumerator.MoveNext()
                        Dim oDictionaryEntry As DictionaryEntry = CType(oDictionaryEnumerator.Current, DictionaryEntry)
                        Dim oProprieta As clsProprietaBase = Nothing
                        If Not oDictionaryEntry.Value Is Nothing Then
                            oProprieta = CType(oDictionaryEntry.Value, clsProprietaBase)
                            If Not oProprieta Is Nothing AndAlso Not oProprieta.Value Is Nothing AndAlso oProprieta.Value.ToString.Trim <> "" AndAlso _
                            oProprieta.NomeProprieta IsNot Nothing AndAlso oProprieta.NomeProprieta.Printable Then
                                If sDescAllProprieta.Trim = "" Then
                                    sDescAllProprieta = oProprieta.Value.ToString
                                Else
                                    sDescAllProprieta = sDescAllProprieta & " " & oProprieta.Value.ToString
                                End If
                            End If
                        End If
                    End While
                End If

            Catch EX As Exception

            Finally

            End Try
            Return sDescAllProprieta
        End Function
        ''' <summary>
        ''' Builds "Descrizione value" pairs separated by CrLf when NewLine is True, otherwise by a
        ''' space. For example, Colour=Red and Size=XL with NewLine True give "Colour Red" &amp;
        ''' vbCrLf &amp; "Size XL". NomeProprieta is not checked here, so an entry without one
        ''' raises an exception that the Catch absorbs, and the text built up to that entry is
        ''' returned.
        ''' </summary>
        Public Function GetDescAllNomiValoriProprietaArticolo(ByVal NewLine As Boolean) As String
            Dim sDescAllProprieta As String = ""
            Try
                If Not Proprieta Is Nothing AndAlso Proprieta.Count > 0 Then
                    Dim oDictionaryEnumerator As IDictionaryEnumerator = Proprieta.GetEnumerator()
                    While oDictionaryEnumerator.MoveNext()
                        Dim oDictionaryEntry As DictionaryEntry = CType(oDictionaryEnumerator.Current, DictionaryEntry)
                        Dim oProprieta As clsProprietaBase = Nothing
                        If Not oDictionaryEntry.Value Is Nothing Then
                            oProprieta = CType(oDictionaryEntry.Value, clsProprietaBase)
                            If Not oProprieta Is Nothing AndAlso Not oProprieta.Value Is Nothing AndAlso oProprieta.Value.ToString.Trim <> "" Then
                                If sDescAllProprieta.Trim = "" Then
                                    sDescAllProprieta = oProprieta.NomeProprieta.Descrizione & " " & oProprieta.Value.ToString
                                Else
                                    ' IIf evaluates both branches and returns an Object, which the
                                    ' & operator turns back into text.
                                    sDescAllProprieta = sDescAllProprieta & IIf(NewLine, vbCrLf, " ") & oProprieta.NomeProprieta.Descrizione & " " & oProprieta.Value.ToString
                                End If
                            End If
                        End If
                    End While
                End If

            Catch EX As Exception

            Finally

            End Try
            Return sDescAllProprieta
        End Function

        ''' <summary>
        ''' Printable-only version of GetDescAllNomiValoriProprietaArticolo; entries whose
        ''' NomeProprieta is Nothing are filtered out by the condition rather than raising an
        ''' exception.
        ''' </summary>
        Public Function GetDescAllNomiValoriProprietaArticolo_PRINT(ByVal NewLine As Boolean) As String
            Dim sDescAllProprieta As String = ""
            Try
                If Not Proprieta Is Nothing AndAlso Proprieta.Count > 0 Then
                    Dim oDictionaryEnumerator As IDictionaryEnumerator = Proprieta.GetEnumerator()
                    While oDictionaryEnumerator.MoveNext()
                        Dim oDictionaryEntry As DictionaryEntry = CType(oDictionaryEnumerator.Current, DictionaryEntry)
                        Dim oProprieta As clsProprietaBase = Nothing
                        If Not oDictionaryEntry.Value Is Nothing Then
                            oProprieta = CType(oDictionaryEntry.Value, clsProprietaBase)
                            If Not oProprieta Is Nothing AndAlso Not oProprieta.Value Is Nothing AndAlso oProprieta.Value.ToString.Trim <> "" AndAlso _
                                oProprieta.NomeProprieta IsNot Nothing AndAlso oProprieta.NomeProprieta.Printable Then
                                If sDescAllProprieta.Trim = "" Then
                                    sDescAllProprieta = oProprieta.NomeProprieta.Descrizione & " " & oProprieta.Value.ToString
                                Else
                                    sDescAllProprieta = sDescAllProprieta & IIf(NewLine, vbCrLf, " ") & oProprieta.NomeProprieta.Descrizione & " " & oProprieta.Value.ToString
                                End If
                            End If
                        End If
                    End While
                End If

            Catch EX As Exception

            Finally

            End Try
            Return sDescAllProprieta
        End Function
        ''' <summary>
        ''' Builds a new clsProprietaBase for one property id of this article, without using the
        ''' name cache or Proprieta. It returns Nothing if the query fails.
        ''' </summary>
        Private Function GetProprietaValore(ByVal IdProprieta As Long) As clsProprietaBase
            Dim oProprieta As clsProprietaBase = Nothing
            Try
                Dim strSQL As String = ""
                Dim oRis As IRecordSet = Nothing

                strSQL = ""
                strSQL = strSQL & "select * from proprieta_articoli"
                strSQL = strSQL & " where"
                strSQL = strSQL & " idarticolo = :pIDARTICOLO"
                strSQL = strSQL & " and"
                strSQL = strSQL & " idproprieta = :pIDPROPRIETA"

                Dim oParameters As New clsParameters()
                oParameters.Add(":pIDARTICOLO", Me.IdArticolo)
                oParameters.Add(":pIDPROPRIETA", IdProprieta)
                oRis = Me.Connection.ExecuteQuery(strSQL, oParameters)
                ' The row's own id is used only when the row exists with a non-null value;
                ' otherwise the name is built from the requested id. Both branches pass the same
                ' article and connection.
                If Not oRis.EOF AndAlso Not oRis.Fields("valore").IsNull Then
                    oProprieta = New clsProprietaBase("PROPRIETA_ARTICOLI", "IDARTICOLO", Me.IdArticolo, New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", CLng(oRis.Fields("idproprieta").Value), Me.oCon), Me.oCon)
                Else
                    oProprieta = New clsProprietaBase("PROPRIETA_ARTICOLI", "IDARTICOLO", Me.IdArticolo, New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", IdProprieta, Me.oCon), Me.oCon)
                End If

                oRis.Close()
            Catch EX As Exception

            Finally

            End Try
            Return oProprieta
        End Function


        ''' <summary>
        ''' EmettereCouponInScontrino is reset to False first and becomes True only if
        ''' ARTICOLI_COUPON has a row for the article. When IdArticolo is 0 or less, or when the
        ''' query fails, it stays False.
        ''' </summary>
        Private Sub InitEmettereCouponInScontrino()
            Dim strSQL As String = ""
            Dim oRis As IRecordSet = Nothing
            EmettereCouponInScontrino = False
            Try
                If Me.IdArticolo > 0 Then
                    strSQL = "select IDARTICOLO, PERC, VALUE from ARTICOLI_COUPON where IDARTICOLO = :pIDARTICOLO"
                    oRis = Me.Connection.ExecuteQuery(strSQL, New clsParameters(":pIDARTICOLO", Me.IdArticolo))
                    EmettereCouponInScontrino = Not oRis.EOF
                    If EmettereCouponInScontrino Then
                        ' Null PERC or VALUE columns leave PercCouponInScontrino and
                        ' ValCouponInScontrino at their previous values rather than resetting
                        ' them.
                        If Not oRis.Fields("PERC").IsNull Then
                            PercCouponInScontrino = CDec(oRis.Fields("PERC").Value)
                        End If
                        If Not oRis.Fields("VALUE").IsNull Then
                            ' VALUE is assigned without the explicit CDec conversion that PERC
                            ' gets.
                            ValCouponInScontrino = oRis.Fields("VALUE").Value
                        End If
                    End If
                    oRis.Close()
                End If
            Catch EX As Exception

            Finally

            End Try

        End Sub
        ''' <summary>
        ''' Min and max default to 0, which means no row or a null column. A row for the article
        ''' takes precedence over one for its category. The flags below are assigned only when
        ''' IdArticolo &gt; 0. A failing query passes its error on to the caller.
        ''' </summary>
        Private Sub InitModalitaVariantiInVendita()
            Dim strSQL As String = ""
            Dim oRis As IRecordSet = Nothing
            ' bTrovato records whether an article row was found, and it alone decides whether the
            ' category row is consulted.
            Dim bTrovato As Boolean = False

            QtaMinVariantiInVendita = 0
            QtaMaxVariantiInVendita = 0
            If Me.IdArticolo > 0 Then
                Try

                    strSQL = "select * from MOD_ARTICOLO_VARIANTI_VENDITA where idarticolo = :pIDARTICOLO"

                    oRis = Me.Connection.ExecuteQuery(strSQL, New clsParameters(":pIDARTICOLO", Me.IdArticolo))
                    ' Only the first returned row is read.
                    If Not oRis.EOF Then
                        bTrovato = True
                        If Not oRis.Fields("qta_minima").IsNull Then
                            QtaMinVariantiInVendita = CLng(oRis.Fields("qta_minima").Value)
                        End If
                        If Not oRis.Fields("qta_massima").IsNull Then
                            QtaMaxVariantiInVendita = CLng(oRis.Fields("qta_massima").Value)
                        End If
                    End If
                    oRis.Close()


                    ' The category is consulted only when the article has no row at all. An
                    ' article row with both quantities null still blocks the fallback and leaves
                    ' min and max at 0.
                    If Not bTrovato Then
                        If Not Me.Categoria Is Nothing Then
                            strSQL = "select * from MOD_ARTICOLO_VARIANTI_VENDITA where idcategoria = :pIDCATEGORIA"
                            oRis = Me.Connection.ExecuteQuery(strSQL, New clsParameters(":pIDCATEGORIA", Me.Categoria.IdCategoria))
                            If Not oRis.EOF Then
                                bTrovato = True
                                If Not oRis.Fields("qta_minima").IsNull Then
                                    QtaMinVariantiInVendita = CLng(oRis.Fields("qta_minima").Value)
                                End If
                                If Not oRis.Fields("qta_massima").IsNull Then
                                    QtaMaxVariantiInVendita = CLng(oRis.Fields("qta_massima").Value)
                                End If
                            End If
                            oRis.Close()
                        End If
                    End If

                    ' ViewDibaInVendita, ProtezioneLogin and EntrataAutomaticaGiacenzaNegativa are
                    ' each True exactly when their table has a row for this article; no column
                    ' value is read.
                    strSQL = "select IDARTICOLO from ART_VIEW_DIBA_VEN where IDARTICOLO = :pIDARTICOLO"
                    oRis = Me.Connection.ExecuteQuery(strSQL, New clsParameters(":pIDARTICOLO", Me.IdArticolo))
                    If Not oRis.EOF Then
                        ViewDibaInVendita = True
                    Else
                        ViewDibaInVendita = False
                    End If
                    oRis.Close()

                    ' ModProponiMenu stays -99 when ViewDibaInVendita is False or no row has a
                    ' MODO other than null or -99, because the nvl filter excludes both of those.
                    ModProponiMenu = -99
                    If ViewDibaInVendita Then
                        strSQL = "select MODO from ART_PROPONI_MENU where IDARTICOLO = :pIDARTICOLO and nvl(MODO, -99) <> -99"
                        oRis = Me.Connection.ExecuteQuery(strSQL, New clsParameters(":pIDARTICOLO", Me.IdArticolo))
                        If Not oRis.EOF Then
                            ModProponiMenu = CLng(oRis.Fields("modo").Value)
                        End If
                        oRis.Close()
                    End If

                    strSQL = "select IDARTICOLO from ARTICOLI_PROTETTI where IDARTICOLO = :pIDARTICOLO"
                    oRis = Me.Connection.ExecuteQuery(strSQL, New clsParameters(":pIDARTICOLO", Me.IdArticolo))
                    If Not oRis.EOF Then
                        ProtezioneLogin = True
                    Else
                        ProtezioneLogin = False
                    End If
                    oRis.Close()


                    strSQL = "select IDARTICOLO from ARTICOLI_GIACENZA_NEGATIVA where IDARTICOLO = :pIDARTICOLO"
                    oRis = Me.Connection.ExecuteQuery(strSQL, New clsParameters(":pIDARTICOLO", Me.IdArticolo))
                    If Not oRis.EOF Then
                        EntrataAutomaticaGiacenzaNegativa = True
                    Else
                        EntrataAutomaticaGiacenzaNegativa = False
                    End If
                    oRis.Close()

                Catch EX As Exception
                    ' Flags assigned before the failing query keep their new values. For example,
                    ' if the ARTICOLI_PROTETTI query fails, ViewDibaInVendita has already been
                    ' updated.
                    Throw

                Finally

                End Try
            End If
        End Sub
        Public Property QtaMinVariantiInVendita() As Long
            Get
                Return nMinQtaVariantiInVendita
            End Get
            Set(ByVal Value As Long)
                nMinQtaVariantiInVendita = Value
            End Set
        End Property

        Public Property QtaMaxVariantiInVendita() As Long
            Get
                Return nMaxQtaVariantiInVendita
            End Get
            Set(ByVal Value As Long)
                nMaxQtaVariantiInVendita = Value
            End Set
        End Property
        Public Property ModVariantiEdit() As Boolean
            Get
                Return nModVariantiEdit
            End Get
            Set(ByVal Value As Boolean)
                nModVariantiEdit = Value
            End Set
        End Property
        ''' <summary>
        ''' With no arguments, this reads warehouse anagrafica 1 and stock category 2, because it is
        ''' GetGiacenza(1, 2).
        ''' </summary>
        Public Function GetGiacenza() As Decimal
            Return GetGiacenza(1)
        End Function
        Public Function GetGiacenza(ByVal IdMagazzino As Long) As Decimal
            Return GetGiacenza(IdMagazzino, 2)
        End Function
        ''' <summary>
        ''' Sums QTA over the open stock rows: IDSTATO 1, started no later than the database clock,
        ''' and with no end date. With no matching rows, SUM returns null and the result is 0, the
        ''' same value returned when the query fails.
        ''' </summary>
        Public Function GetGiacenza(ByVal IdMagazzino As Long, ByVal idCategoriaGiacenza As Long) As Decimal
            GetGiacenza = 0
            Try
                Dim strSQL As String = ""
                Dim oRis As IRecordSet = Nothing

                strSQL = "select SUM(QTA) AS QTA from giacenze"

                strSQL = strSQL & " where "

                strSQL = strSQL & " idarticolo = :pIDARTICOLO"
                strSQL = strSQL & " and"
                strSQL = strSQL & " idanagrafica = :pIDANAGRAFICA"
                strSQL = strSQL & " and"
                strSQL = strSQL & " idcat_giacenza = :pIDCAT_GIACENZA"
                strSQL = strSQL & " and"
                strSQL = strSQL & " idstato = 1"
                strSQL = strSQL & " and"
                strSQL = strSQL & " inizio_giacenza <= sysdate"
                strSQL = strSQL & " and"
                strSQL = strSQL & " fine_giacenza is null"

                Dim oParameters As New clsParameters()
                oParameters.Add(":pIDARTICOLO", Me.IdArticolo)
                oParameters.Add(":pIDANAGRAFICA", IdMagazzino)
                oParameters.Add(":pIDCAT_GIACENZA", idCategoriaGiacenza)
                oRis = Me.Connection.ExecuteQuery(strSQL, oParameters)
                If Not oRis.EOF AndAlso Not oRis.Fields("qta").IsNull Then
                    GetGiacenza = CDec(oRis.Fields("qta").Value)
                End If
                oRis.Close()
            Catch EX As Exception
                GetGiacenza = 0
            Finally

            End Try
        End Function
        ''' <summary>
        ''' Uses the same defaults as GetGiacenza, that is ExistGiacenza(1, 2).
        ''' </summary>
        Public Function ExistGiacenza() As Boolean
            Return ExistGiacenza(1)
        End Function
        Public Function ExistGiacenza(ByVal IdMagazzino As Long) As Boolean
            Return ExistGiacenza(IdMagazzino, 2)
        End Function
        ''' <summary>
        ''' Counts rows instead of summing them, so an open row with QTA 0 makes this True while
        ''' GetGiacenza returns 0. Any exception gives False.
        ''' </summary>
        Public Function ExistGiacenza(ByVal IdMagazzino As Long, ByVal idCategoriaGiacenza As Long) As Boolean
            ExistGiacenza = False
            Try
                Dim strSQL As String = ""
                Dim oRis As IRecordSet = Nothing

                strSQL = "select count(*) as numero from giacenze"

                strSQL = strSQL & " where "

                strSQL = strSQL & " idarticolo = :pIDARTICOLO"
                strSQL = strSQL & " and"
                strSQL = strSQL & " idanagrafica = :pIDANAGRAFICA"
                strSQL = strSQL & " and"
                strSQL = strSQL & " idcat_giacenza = :pIDCAT_GIACENZA"
                strSQL = strSQL & " and"
                strSQL = strSQL & " idstato = 1"
                strSQL = strSQL & " and"
                strSQL = strSQL & " inizio_giacenza <= sysdate"
                strSQL = strSQL & " and"
                strSQL = strSQL & " fine_giacenza is null"

                Dim oParameters As New clsParameters()
                oParameters.Add(":pIDARTICOLO", Me.IdArticolo)
                oParameters.Add(":pIDANAGRAFICA", IdMagazzino)
                oParameters.Add(":pIDCAT_GIACENZA", idCategoriaGiacenza)
                oRis = Me.Connection.ExecuteQuery(strSQL, oParameters)
                If Not oRis.EOF AndAlso Not oRis.Fields("numero").IsNull Then
                    ' The count is compared while still an Object, relying on late-bound
                    ' comparison.
                    ExistGiacenza = oRis.Fields("numero").Value > 0
                End If
                oRis.Close()
            Catch EX As Exception
                ExistGiacenza = False
            Finally

            End Try
        End Function
        ''' <summary>
        ''' Sets the default-warehouse stock to Qta, with operator and workstation 0. It returns
        ''' True when nothing needs to change or the document is saved, and False otherwise.
        ''' </summary>
        Public Function SaveGiacenza(ByVal Qta As Decimal) As Boolean
            SaveGiacenza = AggiornaGiacenzaCreaDocumentoInventario(0, 0, Qta)
        End Function

        ''' <summary>
        ''' Compares the current stock from GetGiacenza() with the target. For example, current 10
        ''' and target 14 give Qta 4 with causale 4 and no automatic unload; current 10 and target 7
        ''' give Qta 3 with causale 6 and the automatic path. Equal values save nothing and return
        ''' True.
        ''' </summary>
        Private Function AggiornaGiacenzaCreaDocumentoInventario(ByVal IdOperatore As Long, ByVal IdPostazione As Long, ByVal QtaInventario As Decimal) As Boolean
            AggiornaGiacenzaCreaDocumentoInventario = False
            Try
                Dim oDoc As New clsDocumento(0, Me.Connection)
                Dim QtaAttuale As Decimal = Me.GetGiacenza
                Dim Qta As Decimal
                Dim IdCausale As Long = 0
                Dim bCaricoAutomatico As Boolean = False

                If QtaAttuale <> QtaInventario Then
                    If QtaAttuale < QtaInventario Then
                        Qta = QtaInventario - QtaAttuale
                        IdCausale = 4
                        bCaricoAutomatico = False
                    Else
                        Qta = QtaAttuale - QtaInventario
                        IdCausale = 6
                        bCaricoAutomatico = True
                    End If

                    ' Every header party is anagrafica 1 with category 2 in both directions.
                    oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoINVENTARIO, Me.Connection)
                    oDoc.Mittente = New clsAnagrafica(1, Me.Connection)
                    oDoc.IdCategoriaMittente = 2
                    oDoc.Destinatario = New clsAnagrafica(1, Me.Connection)
                    oDoc.IdCategoriaDestinatario = 2
                    oDoc.DestinatarioMerce = New clsAnagrafica(1, Me.Connection)
                    oDoc.IdCategoriaDestinatarioMerce = 2
                    oDoc.Valuta = clsValuta.GetValutaDefault(Me.Connection)
                    oDoc.IdOperatore = IdOperatore
                    oDoc.IdPostazione = IdPostazione

                    ' The row is created with the absolute difference, never a negative quantity;
                    ' the direction comes from the causale and the row's parties set below.
                    Dim oRiga As clsRigaDocumento = New clsRigaDocumento(Me.IdArticolo, oDoc.Valuta.IdValuta, New clsTipoListino(0, Me.Connection).IdTipoListino, Qta, Me.Connection, 0)
                    oRiga.Causale = New clsCausale(IdCausale, Connection)
                    oRiga.Qta = Qta
                    oRiga.TipoGiacenza = New clsTipoGiacenza(1, Me.Connection)
                    oRiga.Valuta = oDoc.Valuta
                    oRiga.IdOperatore = oDoc.IdOperatore
                    oRiga.IdPostazione = oDoc.IdPostazione

                    oDoc.AddRiga(oRiga)

                    If Not bCaricoAutomatico Then
                        oRiga.Mittente = New clsAnagrafica(3, Me.Connection)
                        oRiga.IdCategoriaMittente = 2
                        oRiga.Destinatario = New clsAnagrafica(1, Me.Connection)
                        oRiga.IdCategoriaDestinatario = 2
                        oRiga.DestinatarioMerce = New clsAnagrafica(1, Me.Connection)
                        oRiga.IdCategoriaDestinatarioMerce = 2
                    Else
                        ' The automatic path sets causale 6 again, which matches the IdCausale
                        ' chosen above.
                        oRiga.Causale = New clsCausale(6, Me.Connection)
                        oRiga.Mittente = New clsAnagrafica(1, Me.Connection)
                        oRiga.IdCategoriaMittente = 2
                        oRiga.Destinatario = New clsAnagrafica(2, Me.Connection)
                        oRiga.IdCategoriaDestinatario = 2
                        oRiga.DestinatarioMerce = New clsAnagrafica(2, Me.Connection)
                        oRiga.IdCategoriaDestinatarioMerce = 2
                    End If
                    ' The save result becomes the return value. The movimenti inserts below run
                    ' only after a successful save.
                    AggiornaGiacenzaCreaDocumentoInventario = oDoc.SaveDocumento(False, False)

                    ' Only decreases (bCaricoAutomatico) write extra movimenti rows, one for each
                    ' document row that passes the checks below.
                    If AggiornaGiacenzaCreaDocumentoInventario And bCaricoAutomatico Then
                        Dim strInsert As String = ""
                        For Each oRigaDoc As clsRigaDocumento In oDoc.Righe
                            ' The last pair of conditions uses And, which evaluates both sides. If
                            ' Articolo.TipoCausaleUsc or Mittente.TipoGiacenza is Nothing, the
                            ' exception reaches the Catch, which returns False even though
                            ' SaveDocumento has already succeeded.
                            If Not oRigaDoc.Causale Is Nothing AndAlso _
                            Not oRigaDoc.Causale.TipoCausale Is Nothing AndAlso _
                            oRigaDoc.Causale.TipoCausale.TipoMovimento.Uscita AndAlso _
                            oRigaDoc.Causale.TipoCausale.Scarico.Tipo = "A" AndAlso _
                            (oRigaDoc.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" And _
                            oRigaDoc.Mittente.TipoGiacenza.IdTipoGiacenza = 1) Then

                                strInsert = "insert into movimenti"
                                strInsert = strInsert & " ("
                                strInsert = strInsert & " idvend,"
                                strInsert = strInsert & " tipo,"
                                strInsert = strInsert & " idstato,"
                                strInsert = strInsert & " idcausale,"
                                strInsert = strInsert & " idanagrafica,"
                                strInsert = strInsert & " idcat_giacenza,"
                                strInsert = strInsert & " idarticolo,"
                                strInsert = strInsert & " idseriale,"
                                strInsert = strInsert & " qta,"
                                strInsert = strInsert & " idudm,"
                                strInsert = strInsert & " scala_udm,"
                                strInsert = strInsert & " inizio_giacenza,"
                                strInsert = strInsert & " fine_giacenza,"
                                strInsert = strInsert & " idmov_prec,"
                                strInsert = strInsert & " data_ins,"
                                strInsert = strInsert & " iddistinta,"
                                strInsert = strInsert & " riga_distinta"
                                strInsert = strInsert & " )"
                                strInsert = strInsert & " values"
                                strInsert = strInsert & " ("
                                ' Values are written into the SQL text rather than bound. IDSTATO
                                ' and IDSERIALE are fixed at 0, and both INIZIO_GIACENZA and
                                ' DATA_INS take the database clock.
                                strInsert = strInsert & " " & oRigaDoc.IdVend.ToString & ","
                                strInsert = strInsert & " '" & oRigaDoc.Causale.TipoCausale.TipoMovimento.Tipo & "',"
                                strInsert = strInsert & " 0,"
                                strInsert = strInsert & " " & oRigaDoc.Causale.IdCausale.ToString & ","
                                strInsert = strInsert & " " & oRigaDoc.Mittente.IdAnagrafica.ToString & ","
                                strInsert = strInsert & " " & oRigaDoc.IdCategoriaMittente.ToString & ","
                                strInsert = strInsert & " " & oRigaDoc.Articolo.IdArticolo.ToString & ","
                                strInsert = strInsert & " 0,"
                                ' The comma is replaced so a decimal formatted with a comma
                                ' culture reads as a SQL number; for example, 2,5 becomes 2.5.
                                strInsert = strInsert & " " & oRigaDoc.Qta.ToString.Replace(",", ".") & ","
                                strInsert = strInsert & " " & oRigaDoc.Udm.IdUdm.ToString & ","
                                strInsert = strInsert & " " & oRigaDoc.ScalaUdm.ScalaUdm.ToString & ","
                                strInsert = strInsert & " sysdate,"
                                strInsert = strInsert & " null,"
                                strInsert = strInsert & " null,"
                                strInsert = strInsert & " sysdate,"
                                strInsert = strInsert & " null,"
                                strInsert = strInsert & " null"
                                strInsert = strInsert & " )"
                                Me.Connection.ExecuteNonQuery(strInsert, False)
                                ' Each inserted movement is committed on its own, immediately
                                ' after its insert.
                                Me.Connection.ExecuteNonQuery("commit", False)
                            End If
                        Next
                    End If

                Else
                    AggiornaGiacenzaCreaDocumentoInventario = True
                End If

            Catch EX As Exception
                ' Any exception in building, saving or inserting gives False. Inserts that were
                ' committed before the error remain in the database.
                AggiornaGiacenzaCreaDocumentoInventario = False
            Finally

            End Try
        End Function
        ''' <summary>
        ''' A non-positive IdDistinta loads by article and serial, and a positive one loads that
        ''' bill directly. The function returns True on success and False when loading fails.
        ''' </summary>
        Public Function LoadDistintaBase(Optional ByVal IdDistinta As Long = 0) As Boolean
            ' The result starts True and only an exception from a clsDistintaBase constructor
            ' turns it False. In that case oDistintaBase keeps whatever it held before the call.
            LoadDistintaBase = True
            Try
                If IdDistinta <= 0 Then
                    oDistintaBase = New clsDistintaBase(Me.Connection, Me.IdArticolo, Me.IdSeriale)
                Else
                    oDistintaBase = New clsDistintaBase(Me.Connection, IdDistinta)
                End If
            Catch EX As Exception
                LoadDistintaBase = False
            End Try
        End Function
        ''' <summary>
        ''' Returns the highest IDDISTINTA among the bills for this article that are valid now,
        ''' meaning the start is at or before the database clock and the end is null or not yet
        ''' passed. For example, bill 5 valid and bill 7 expired give 5. It returns 0 when none
        ''' match, and query errors propagate because there is no Try.
        ''' </summary>
        Public Function GetIdDistintaBase() As Long
            GetIdDistintaBase = 0
            Dim strSQL As String = ""
            strSQL = "select"
            strSQL = strSQL & " max(iddistinta) as iddistinta"
            strSQL = strSQL & " from"
            strSQL = strSQL & " distinta_base"
            strSQL = strSQL & " where"
            strSQL = strSQL & " idarticolo_padre = :pIDARTICOLO_PADRE"
            strSQL = strSQL & " and"
            strSQL = strSQL & " ("
            strSQL = strSQL & "  sysdate >= distinta_base.inizio_validita"
            strSQL = strSQL & "  and"
            strSQL = strSQL & "  ("
            strSQL = strSQL & "   fine_validita is null"
            strSQL = strSQL & "   or"
            strSQL = strSQL & "   sysdate <= fine_validita"
            strSQL = strSQL & "  )"
            strSQL = strSQL & " )"

            ' The field nIdArticolo is bound directly here, while the other methods in this file
            ' use the IdArticolo property.
            Dim oRS As IRecordSet = Connection.ExecuteQuery(strSQL, New clsParameters(":pIDARTICOLO_PADRE", nIdArticolo))
            If Not oRS.EOF AndAlso Not oRS.Fields("iddistinta").IsNull Then
                GetIdDistintaBase = CLng(oRS.Fields("iddistinta").Value)
            End If
            oRS.Close()
        End Function
    End Class
End Namespace
