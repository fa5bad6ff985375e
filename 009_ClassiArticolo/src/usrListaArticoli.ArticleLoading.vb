' Loads the control's article list from the database into a list view, with thumbnails, price text
' and tooltips, while it reports progress and honours cancellation. LoadArticoli_Internal reads
' one-shot filter fields, builds a parameterised Oracle query and walks the record set row by row.
' For each row it builds a clsArticoloTumbNail, picks or loads an image, may overlay a deleted or
' macro marker on it, and adds a clsNodeListViewItem. The list view, progress bar and image lists
' are changed through small helpers that re-invoke themselves on the control's thread when
' InvokeRequired is true, so the loader can run from BackgroundWorkerLoadArticoli. The list view
' enters BeginUpdate before the row loop and is released with EndUpdate after it, even when an
' exception occurs.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports mdlBaseClasses
Imports System.Drawing.Imaging

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Consumes the values stored in cParam_LoadArticolo_Alpha, cParam_LoadArticolo_FullSearch and
    ''' nParam_LoadArticolo_IdArticoloReloadImage, so callers must set them before each call.
    ''' Exceptions inside the load are swallowed once the list view has left BeginUpdate, so
    ''' lLoadingArticoli is reset and the progress bar hidden on every path. If a cancel is pending
    ''' when the work ends, the list is cleared instead of refreshed.
    ''' </summary>
    Public Sub LoadArticoli_Internal()

        'prima di tutto resetto quelle dei web che vengono fatte in un altro modo
        ResetContenutiWeb()

        'Cavo tutti	i parametri
        Dim cAlpha As String = cParam_LoadArticolo_Alpha
        Dim cFullSearch As String = cParam_LoadArticolo_FullSearch
        Dim nIdArticoloReloadImage As Long = nParam_LoadArticolo_IdArticoloReloadImage


        'Resetto i parametri per evitare che ci possano essere più caricamenti
        'se per sbaglio lo richiamano.
        cParam_LoadArticolo_Alpha = ""
        cParam_LoadArticolo_FullSearch = ""
        nParam_LoadArticolo_IdArticoloReloadImage = 0
        ' Stays True until the last lines of the method, also after a caught exception, so other
        ' code can tell a load is running.
        lLoadingArticoli = True

        ' Collects elapsed times by phase. Key -1 holds the query time. Each article id holds its
        ' own steps (ART, ART_IMAGE, ART_ITEM, ART_ITEM2, ART_ADD_ITEM). Keys 0, -2 and -3 hold
        ' the closing steps.
        Dim oDictionaryTestTime As New System.Collections.Generic.Dictionary(Of Long, System.Collections.Generic.Dictionary(Of String, TimeSpan))
        Dim tStartProcess As Date = Date.Now
        ' True only between BeginUpdate and EndUpdate on the list view, so the Catch block knows
        ' whether it must still call EndUpdate.
        Dim lBeginUpdate As Boolean = False
        Try

            ' With a closed connection nothing is queried or cleared, and control goes straight to
            ' the refresh and progress-bar cleanup after the Try block.
            If Connection.State = ConnectionState.Open Then

                Dim cQuery As String = ""
                Dim cWhere As String = ""
                Dim oRs As IRecordSet = Nothing
                Dim oNodeListViewItem As clsNodeListViewItem
                Dim oArticoloTumbNail As clsArticoloTumbNail
                Dim nPrezzo As Decimal = 0
                Dim cProprieta As String = ""

                ' Clears the items first so a reload never appends to the previous result; images
                ' in the image lists are kept and replaced by key further down.
                AzzeraListaArticoli()

                Dim oPars As New clsParameters()

                cQuery = "Select "
                cQuery &= " 0 As idarticolo_immagine, "
                cQuery &= " a.* "
                cQuery &= " from "
                cQuery &= "("
                cQuery &= " Select "

                cQuery &= " articoli.codice,"
                cQuery &= " articoli.idarticolo,"
                cQuery &= " articoli.descr,"
                cQuery &= " articoli.nome,"
                cQuery &= " articoli.bar_code,"
                cQuery &= " articoli.idudm,"
                cQuery &= " articoli.scala_udm,"
                cQuery &= " articoli.idcategoria,"
                cQuery &= " articoli.idtipo_giacenza,"
                cQuery &= " articoli.idflag_seriale,"
                cQuery &= " articoli.decimali,"
                cQuery &= " articoli.vendibile,"
                cQuery &= " nvl(articoli.idmodello_articolo,0) As idmodello_articolo,"
                cQuery &= " articoli.idstato,"
                cQuery &= " articoli.prezzo_variabile,"
                cQuery &= " articoli.validita_articolo,"
                cQuery &= " nvl(listino_art.idlistino, 0) As idlistino,"
                cQuery &= " nvl(listino_art.idvaluta,'EUR') as idvaluta,"
                cQuery &= " nvl(listino_art.idanagrafica, 0) as idanagrafica,"
                cQuery &= " nvl(listino_art.idtipo_listino, 0) as idtipo_listino,"
                cQuery &= " nvl(listino_art.idprezzo,0) as idprezzo"


                cQuery &= " from articoli,"
                cQuery &= " ( "
                cQuery &= "   select"
                cQuery &= "   listini_articoli.idarticolo,"
                cQuery &= "   listini_articoli.idlistino,"
                cQuery &= "   listini_articoli.idvaluta,"
                cQuery &= "   listini_articoli.idanagrafica,"
                cQuery &= "   listini_articoli.idtipo_listino,"
                cQuery &= "   max(listino.idprezzo) as idprezzo"

                cQuery &= "   from"
                cQuery &= "   listini_articoli, listino"

                cQuery &= "   where"
                cQuery &= "   listini_articoli.idtipo_listino = 0"
                cQuery &= "   and"
                cQuery &= "   listini_articoli.idvaluta = 'EUR'"
                cQuery &= "   and"
                cQuery &= "   listini_articoli.idanagrafica = 0"
                cQuery &= "   and"
                cQuery &= "   listino.idstato = 0"
                cQuery &= "   and"
                cQuery &= "   listino.inizio_idprezzo <= sysdate"
                cQuery &= "   and"
                cQuery &= "   (listino.fine_idprezzo is null"
                cQuery &= "    or"
                cQuery &= "    listino.fine_idprezzo >= sysdate)"
                cQuery &= "   and"
                cQuery &= "   listini_articoli.idlistino = listino.idlistino"

                cQuery &= "   group by"
                cQuery &= "   listini_articoli.idarticolo,"
                cQuery &= "   listini_articoli.idlistino,"
                cQuery &= "   listini_articoli.idvaluta,"
                cQuery &= "   listini_articoli.idanagrafica,"
                cQuery &= "   listini_articoli.idtipo_listino"

                cQuery &= "  ) listino_art"

                cQuery &= " where articoli.idarticolo = listino_art.idarticolo(+)"

                cQuery &= ") a,"
                cQuery &= " immagini_articolo i "


                ' The executed statement has four nested levels. The innermost selects distinct
                ' articles joined to V_RICERCA_ARTICOLI for their property description. The next
                ' picks, per article, the highest IDPREZZO of an active (IDSTATO 0) EUR base list
                ' (IDANAGRAFICA 0, IDTIPO_LISTINO 0) whose validity range contains SYSDATE, or 0
                ' when there is none. The next outer-joins LISTINO to turn that id into PREZZO,
                ' which is null when no price matched. The outermost level pairs each article with
                ' IMMAGINI_ARTICOLO, whose join condition is added in the WHERE below.
                cQuery = "SELECT"

                ' NVL makes this 0 for articles with no image row, and the row loop tests that
                ' value to choose between a default icon and loading an image.
                cQuery &= " NVL(I.IDARTICOLO,0) AS IDARTICOLO_IMMAGINE,"
                cQuery &= " I.DATA_AGG AS DATA_AGG_IMAGE,"

                cQuery &= " A.IDCATEGORIA, "

                cQuery &= " A.IDARTICOLO,"
                cQuery &= " A.CODICE,"
                cQuery &= " A.BAR_CODE,"
                cQuery &= " A.DESCR,"
                cQuery &= " A.NOME,"
                cQuery &= " A.IDSTATO,"
                cQuery &= " A.DESCRIZIONE_PROPRIETA,"
                cQuery &= " A.PREZZO"

                cQuery &= " FROM"

                cQuery &= " ("

                cQuery &= " SELECT"

                cQuery &= " ART.IDCATEGORIA, "

                cQuery &= " ART.IDARTICOLO,"
                cQuery &= " ART.CODICE,"
                cQuery &= " ART.BAR_CODE,"
                cQuery &= " ART.DESCR,"
                cQuery &= " ART.NOME,"
                cQuery &= " ART.IDSTATO,"
                cQuery &= " ART.DESCRIZIONE_PROPRIETA,"
                cQuery &= " LIS.IMPORTO AS PREZZO"

                cQuery &= " FROM"
                cQuery &= " ("

                cQuery &= " SELECT"

                cQuery &= " Z.IDCATEGORIA, "

                cQuery &= " Z.IDARTICOLO,"
                cQuery &= " Z.CODICE,"
                cQuery &= " Z.BAR_CODE,"
                cQuery &= " Z.DESCR,"
                cQuery &= " Z.NOME,"
                cQuery &= " Z.IDSTATO,"
                cQuery &= " Z.DESCRIZIONE_PROPRIETA,"
                cQuery &= " NVL((SELECT"
                cQuery &= " MAX(LISTINO.IDPREZZO)"
                cQuery &= " FROM"
                cQuery &= " LISTINI_ARTICOLI, LISTINO"
                cQuery &= " WHERE"
                cQuery &= " LISTINI_ARTICOLI.IDARTICOLO = Z.IDARTICOLO"
                cQuery &= " AND"
                cQuery &= " LISTINI_ARTICOLI.IDANAGRAFICA = 0"
                cQuery &= " AND"
                cQuery &= " LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
                cQuery &= " AND"
                cQuery &= " LISTINI_ARTICOLI.IDVALUTA = 'EUR'"
                cQuery &= " AND"
                cQuery &= " LISTINO.IDSTATO = 0"
                cQuery &= " AND"
                cQuery &= " LISTINO.INIZIO_IDPREZZO <= SYSDATE"
                cQuery &= " AND"
                cQuery &= " (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)"
                cQuery &= " AND"
                cQuery &= " LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO), 0) AS IDPREZZO"
                cQuery &= " FROM"
                cQuery &= " ("

                cQuery &= " SELECT"
                cQuery &= " DISTINCT"

                cQuery &= " ARTICOLI.IDCATEGORIA, "

                cQuery &= " ARTICOLI.IDARTICOLO,"
                cQuery &= " ARTICOLI.CODICE,"
                cQuery &= " ARTICOLI.BAR_CODE,"
                cQuery &= " ARTICOLI.DESCR,"
                cQuery &= " ARTICOLI.NOME,"
                cQuery &= " ARTICOLI.IDSTATO,"
                cQuery &= " V_RICERCA_ARTICOLI.DESCRIZIONE_PROPRIETA"

                cQuery &= " FROM"

                cQuery &= " ARTICOLI, V_RICERCA_ARTICOLI"


                cQuery &= " WHERE"

                cQuery &= " V_RICERCA_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO"


                cQuery &= " ) Z"


                cQuery &= " ) ART, LISTINO LIS"

                cQuery &= " WHERE"
                cQuery &= " ART.IDPREZZO = LIS.IDPREZZO(+)"
                cQuery &= " ) A, IMMAGINI_ARTICOLO I"

                ' The category filter applies only when there is no free-text search, so a text
                ' search spans every category.
                If cFullSearch.Trim = "" Then
                    If IdCategoriaSelected > 0 Then
                        cWhere &= " and "
                        cWhere &= " a.idcategoria = :pIDCATEGORIA"

                        oPars.Add(":pIDCATEGORIA", IdCategoriaSelected)
                    End If
                End If

                ' Compares the first character of the description, uppercased in SQL, with cAlpha
                ' exactly as it was passed in; the parameter itself is not uppercased here.
                If cAlpha.Trim <> "" Then
                    cWhere &= " and "
                    cWhere &= " upper(substr(a.descr,1,1)) = :pALFA"
                    oPars.Add(":pALFA", cAlpha)
                End If

                ' Normal shows state 0, OnlyHide shows state 1 and All shows both; any other value
                ' adds no state filter.
                Select Case nViewArticoliHide
                    Case DefTypeViewHideArticoli.Normal
                        cWhere &= " and "
                        cWhere &= " a.idstato = 0"
                    Case DefTypeViewHideArticoli.OnlyHide
                        cWhere &= " and "
                        cWhere &= " a.idstato = 1"
                    Case DefTypeViewHideArticoli.All
                        cWhere &= " and "
                        cWhere &= " (a.idstato = 0 or a.idstato = 1)"
                End Select

                ' The Oracle (+) notation makes this a left outer join, so articles without an
                ' image row are still returned, with null image columns.
                cWhere &= " and "
                cWhere &= " a.idarticolo = i.idarticolo(+)"

                ' Code and description are compared in upper case, while the bar code and the
                ' external codes in decode_articoli are compared as stored. For cFullSearch "ab"
                ' the parameter becomes "%AB%", which matches a substring anywhere.
                If cFullSearch.Trim <> "" Then
                    cWhere &= " and "
                    cWhere &= " ("
                    cWhere &= " upper(a.codice) LIKE :pLIKE"
                    cWhere &= " or"
                    cWhere &= " upper(a.descr) LIKE :pLIKE"
                    cWhere &= " or"
                    cWhere &= " a.bar_code LIKE :pLIKE"
                    cWhere &= " or"
                    cWhere &= " a.idarticolo IN (select idarticolo from decode_articoli where idarticolo = a.idarticolo and cod_extern LIKE :pLIKE)"
                    cWhere &= " )"
                    oPars.Add(":pLIKE", "%" & cFullSearch.ToUpper & "%")
                End If

                ' cWhere is never empty at this point because the image join is always appended.
                ' Every clause starts with " and ", and Substring(4) drops the leading " and" but
                ' keeps the space, so " and a.idstato = 0" becomes " a.idstato = 0".
                If cWhere.Trim <> "" Then
                    If cWhere.StartsWith(" and ") Then
                        cWhere = cWhere.Substring(4)
                    End If
                    cQuery &= " where " & cWhere & " "
                End If

                cQuery &= " order by a.descr"

                Dim tStartQuery As Date = Date.Now

                oRs = Connection.ExecuteQuery(cQuery, oPars)

                Dim tTimeSpanQuery As TimeSpan = Date.Now - tStartQuery
                Dim TimeSpanQueryMs As Double = tTimeSpanQuery.TotalMilliseconds

                oDictionaryTestTime.Add(-1, New System.Collections.Generic.Dictionary(Of String, TimeSpan))
                oDictionaryTestTime.Item(-1).Add("QUERY", tTimeSpanQuery)

                Dim nProgress As Long = 0

                ' The first call, made while the progress bar is hidden, sets its maximum to the
                ' row count and shows it; later calls with True update the value and the text.
                SetBackgroundImageListArticoli(True, oRs.RecordCount)
                ' BeginUpdate stops list view redraws during the loop; lBeginUpdate is set right
                ' after so the Catch block can undo it.
                SetListViewArticoliVisible(False)
                lBeginUpdate = True

                ' Cancellation is checked again at several points inside the loop, so a cancel
                ' stops work between steps and not only between rows; a row whose checks see the
                ' cancel is not added.
                While BackgroundWorkerLoadArticoli.CancellationPending = False AndAlso Not oRs.EOF
                    nProgress += 1
                    ' For example, with 120 rows the third row shows "3 di 120".
                    SetBackgroundImageListArticoli(True, nProgress)
                    Dim nIdArticolo As Long = oRs.Fields("idarticolo").Value
                    ' An id seen before gets its timing entries cleared instead of being added
                    ' again, which would throw on the duplicate key.
                    If oDictionaryTestTime.ContainsKey(nIdArticolo) = False Then
                        oDictionaryTestTime.Add(nIdArticolo, New System.Collections.Generic.Dictionary(Of String, TimeSpan))
                    Else
                        oDictionaryTestTime(nIdArticolo).Clear()
                    End If

                    tStartProcess = Date.Now

                    ' Null text columns become empty strings and a null price becomes 0. The sixth
                    ' argument is True only when idstato is 0, so a null or non-zero state gives a
                    ' disabled article.
                    oArticoloTumbNail = New clsArticoloTumbNail(oRs.Fields("idarticolo").Value, _
                                                                    IIf(oRs.Fields("descr").IsNull, "", oRs.Fields("descr").Value.ToString()), _
                                                                    IIf(oRs.Fields("nome").IsNull, "", oRs.Fields("nome").Value.ToString()), _
                                                                    IIf(oRs.Fields("bar_code").IsNull, "", oRs.Fields("bar_code").Value.ToString()), _
                                                                    IIf(oRs.Fields("descrizione_proprieta").IsNull, "", oRs.Fields("descrizione_proprieta").Value.ToString()), _
                                                                    IIf(oRs.Fields("idstato").IsNull, False, (oRs.Fields("idstato").Value = 0)), _
                                                                    IIf(oRs.Fields("prezzo").IsNull, 0, oRs.Fields("prezzo").Value))

                    oDictionaryTestTime(nIdArticolo).Add("ART", Date.Now - tStartProcess)


                    nPrezzo = 0
                    cProprieta = ""
                    nPrezzo = oArticoloTumbNail.Prezzo

                    cProprieta = oArticoloTumbNail.Proprieta

                    If BackgroundWorkerLoadArticoli.CancellationPending = False Then

                        cProprieta = oArticoloTumbNail.Proprieta

                        ' The display text is the name, followed by the property description in
                        ' parentheses when there is one: name "X" with properties "red" gives "X
                        ' (red)". The price is appended when each node is built.
                        Dim cProprietaSelected As Object = oArticoloTumbNail.Nome & IIf(cProprieta.Trim <> "", " (" & cProprieta & ")", "")

                        If BackgroundWorkerLoadArticoli.CancellationPending = False Then

                            Dim oImg As System.Drawing.Image = Nothing
                            Dim cKey As String = ""


                            ' Rows with no image record (idarticolo_immagine is 0 after NVL) get a
                            ' default ImageList key: M0 for an enabled macro article, I0 for any
                            ' other enabled article, A0 for a disabled one.
                            If CBool(oRs.Fields("idarticolo_immagine").Value > 0) = False Then

                                'Qui se l'immagine non è presente per la variante della categoria vuoio mettere un immagine di default da ImageList solo sul processo che deve disegnare la listview.
                                tStartProcess = Date.Now

                                If oArticoloTumbNail.Enable Then
                                    If oArticoloTumbNail.ArticoloMacro Then
                                        ' The price is appended only when it is above zero,
                                        ' formatted with "#,##0.00" in the current culture; 1234.5
                                        ' gives " 1,234.50 €" under an English culture.
                                        oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                        cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                        "M0")
                                    Else
                                        oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                        cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                        "I0")
                                    End If
                                Else
                                    oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                    cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                    "A0")
                                End If

                                oDictionaryTestTime(nIdArticolo).Add("ART_ITEM", Date.Now - tStartProcess)

                            Else

                                ' A null or unconvertible data_agg_image falls back to
                                ' Date.MinValue, so image loading always receives a date.
                                Try
                                    oArticoloTumbNail.ImageDataAgg = oRs.Fields("data_agg_image").Value
                                Catch ex As Exception
                                    oArticoloTumbNail.ImageDataAgg = Date.MinValue
                                End Try


                                tStartProcess = Date.Now

                                ' Enabled articles try the per-variant image first and fall back
                                ' to the article image, keyed with prefix N. Disabled articles use
                                ' only the per-variant image, overlaid with the deleted marker and
                                ' keyed with prefix A.
                                If oArticoloTumbNail.Enable Then

                                    oImg = clsArticolo.GetImageArticoloPerVarinateStatic(Connection, oArticoloTumbNail.IdArticolo, oArticoloTumbNail.ImageDataAgg)

                                    If oImg Is Nothing Then
                                        oImg = clsArticolo.GetImageArticoloStatic(Connection, oArticoloTumbNail.IdArticolo, oArticoloTumbNail.ImageDataAgg)
                                    End If
                                    cKey = "N"
                                Else
                                    oImg = clsArticolo.GetImageArticoloPerVarinateStatic(Connection, oArticoloTumbNail.IdArticolo, oArticoloTumbNail.ImageDataAgg)
                                    If oImg IsNot Nothing Then
                                        TransformImageForArticoliDeleted(oImg)
                                    End If

                                    cKey = "A"
                                End If

                                ' The macro overlay goes on top of any earlier change, so a
                                ' disabled macro article carries both markers.
                                If oArticoloTumbNail.ArticoloMacro AndAlso oImg IsNot Nothing Then
                                    TransformImageForArticoliMacro(oImg)
                                End If

                                oDictionaryTestTime(nIdArticolo).Add("ART_IMAGE", Date.Now - tStartProcess)


                                If BackgroundWorkerLoadArticoli.CancellationPending = False Then

                                    tStartProcess = Date.Now

                                    ' A key joins the prefix, "I" and the article id, so enabled
                                    ' article 42 gives "NI42". Any existing entry is removed first
                                    ' so that a reload replaces the stored image instead of
                                    ' leaving the old one under that key.
                                    If Me.ImageListArticoli.Images.ContainsKey(cKey & "I" & oRs.Fields("idarticolo").Value.ToString) Then
                                        RemoveFromImagesArticoli(cKey & "I" & oRs.Fields("idarticolo").Value.ToString)
                                        AddImageArticoli(cKey & "I" & oRs.Fields("idarticolo").Value.ToString, oImg)

                                    Else
                                        AddImageArticoli(cKey & "I" & oRs.Fields("idarticolo").Value.ToString, oImg)

                                    End If

                                    oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                    cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                    cKey & "I" & oRs.Fields("idarticolo").Value.ToString)

                                    oDictionaryTestTime(nIdArticolo).Add("ART_ITEM", Date.Now - tStartProcess)

                                End If

                            End If


                            ' This block decides the node that is actually added. If no image was
                            ' obtained, the row falls back to the same default keys (M0, I0, A0),
                            ' even when an image record existed. Otherwise the image is stored
                            ' again under its key and the node points at it.
                            If BackgroundWorkerLoadArticoli.CancellationPending = False Then

                                tStartProcess = Date.Now

                                If oImg Is Nothing Then

                                    If oArticoloTumbNail.Enable Then
                                        If oArticoloTumbNail.ArticoloMacro Then
                                            oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                            cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                            "M0")

                                        Else
                                            oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                            cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                            "I0")
                                        End If
                                    Else
                                        oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                            cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                            "A0")
                                    End If

                                Else
                                    If Me.ImageListArticoli.Images.ContainsKey(cKey & "I" & oRs.Fields("idarticolo").Value.ToString) Then
                                        RemoveFromImagesArticoli(cKey & "I" & oRs.Fields("idarticolo").Value.ToString)
                                        AddImageArticoli(cKey & "I" & oRs.Fields("idarticolo").Value.ToString, oImg)
                                    Else
                                        AddImageArticoli(cKey & "I" & oRs.Fields("idarticolo").Value.ToString, oImg)
                                    End If

                                    oNodeListViewItem = New clsNodeListViewItem(oRs.Fields("idarticolo").Value, _
                                    cProprietaSelected & IIf(nPrezzo > 0, " " & nPrezzo.ToString("#,##0.00") & " €", ""), 0, _
                                    cKey & "I" & oRs.Fields("idarticolo").Value.ToString)
                                End If

                                'Nodo da utilizzare per indicare che il nodo proviene da una lista.
                                oNodeListViewItem.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo
                                oNodeListViewItem.Articolo = oArticoloTumbNail
                                oDictionaryTestTime(nIdArticolo).Add("ART_ITEM2", Date.Now - tStartProcess)

                                tStartProcess = Date.Now
                                AddItemListaArticoli(oNodeListViewItem)
                                oDictionaryTestTime(nIdArticolo).Add("ART_ADD_ITEM", Date.Now - tStartProcess)

                            End If

                        End If

                    End If

                    oRs.MoveNext()

                End While

                ' Reached both when all rows are read and when a cancel ends the loop; in the
                ' cancel case the list is cleared further down.
                oRs.Close()
                oDictionaryTestTime.Add(0, New System.Collections.Generic.Dictionary(Of String, TimeSpan))

                tStartProcess = Date.Now

                ' lBeginUpdate is cleared before EndUpdate, so a failure inside
                ' SetListViewArticoliVisible does not lead the Catch block to call it a second
                ' time.
                lBeginUpdate = False
                SetListViewArticoliVisible(True)

                oDictionaryTestTime(0).Add("SET_VISIBLE", Date.Now - tStartProcess)


            End If

        Catch ex As Exception
            ' Releases the list view if the exception came after BeginUpdate; without this the
            ' control would stay frozen and never redraw.
            If lBeginUpdate Then
                lBeginUpdate = False
                SetListViewArticoliVisible(True)
            End If
        End Try

        ' A pending cancel throws away any partial result; otherwise the list is refreshed once
        ' more after the refresh that EndUpdate already triggered.
        If BackgroundWorkerLoadArticoli.CancellationPending Then
            AzzeraListaArticoli()
        Else
            tStartProcess = Date.Now
            RefreshListaArticoli()

            oDictionaryTestTime.Add(-2, New System.Collections.Generic.Dictionary(Of String, TimeSpan))

            oDictionaryTestTime(-2).Add("SET_VISIBLE", Date.Now - tStartProcess)


        End If

        lLoadingArticoli = False

        tStartProcess = Date.Now

        oDictionaryTestTime.Add(-3, New System.Collections.Generic.Dictionary(Of String, TimeSpan))

        ' Hides the progress bar and restores the cursor on every path: a closed connection, a
        ' cancel or a swallowed exception.
        SetBackgroundImageListArticoli(False, 0)

        oDictionaryTestTime(-3).Add("FINALE", Date.Now - tStartProcess)


    End Sub


    Private Delegate Sub DelegateSetListViewArticoliVisible(ByVal Visible As Boolean)

    ''' <summary>
    ''' Moves itself onto the list view's thread when needed. False stops redraws with BeginUpdate;
    ''' True resumes them with EndUpdate and refreshes the list, so the two calls must be paired.
    ''' </summary>
    Private Sub SetListViewArticoliVisible(ByVal Visible As Boolean)
        If Me.ListViewArticoli.InvokeRequired Then
            Dim oDelegateSetListViewArticoliVisible As New DelegateSetListViewArticoliVisible(AddressOf Me.SetListViewArticoliVisible)
            Me.ListViewArticoli.Invoke(oDelegateSetListViewArticoliVisible, New Object() {Visible})
        Else
            If Visible = True Then
                Me.ListViewArticoli.EndUpdate()
                RefreshListaArticoli()

            Else
                Me.ListViewArticoli.BeginUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the ArticoloDeleted resource centred on the image, through a color matrix that scales
    ''' only the alpha channel, so an opaque marker pixel lands at 70 percent opacity. With a 48x48
    ''' image and a 32x32 marker, the marker sits at (8, 8). If drawing with attributes throws, it
    ''' draws again without transparency and ignores a second failure. The image is changed in
    ''' place.
    ''' </summary>
    Private Sub TransformImageForArticoliDeleted(ByRef oImage As Image)

        Dim g As Graphics = Graphics.FromImage(oImage)

        Dim oPicFolder As Image = Nothing


        oPicFolder = CType(My.Resources.ArticoloDeleted.Clone, Image)


        Dim wf As Single = oPicFolder.Width
        Dim hf As Single = oPicFolder.Height
        Try
            Dim alpha As Single = 0.7F
            Dim colorMatrixElements As Single()() = { _
                New Single() {1, 0, 0, 0, 0}, _
                New Single() {0, 1, 0, 0, 0}, _
                New Single() {0, 0, 1, 0, 0}, _
                New Single() {0, 0, 0, alpha, 0}, _
                New Single() {0, 0, 0, 0, 1}}

            Dim colorMatrix As New ColorMatrix(colorMatrixElements)
            Dim imgAttribute As New ImageAttributes()
            imgAttribute.SetColorMatrix(colorMatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.DrawImage(oPicFolder, New Rectangle((oImage.Width - wf) / 2, (oImage.Height - hf) / 2, wf, hf), 0, 0, wf, hf, _
                GraphicsUnit.Pixel, imgAttribute)

        Catch ex As Exception

            Try
                g.DrawImage(oPicFolder, (oImage.Width - wf) / 2, (oImage.Height - hf) / 2, wf, hf)
            Catch ex2 As Exception

            End Try

        End Try

        ' Both the Graphics object and the cloned marker are disposed, whichever drawing path ran.
        g.Dispose()
        oPicFolder.Dispose()


    End Sub


    ''' <summary>
    ''' Marks a macro article by filling a 48x48 dark orange square at (1, 1) and drawing the
    ''' folder_zoom_48_hot resource over it at 90 percent opacity. The square covers the image's
    ''' top-left area whatever the image size is. Drawing errors are ignored, and the image keeps
    ''' whatever was already drawn.
    ''' </summary>
    Private Sub TransformImageForArticoliMacro(ByRef oImage As Image)

        Dim g As Graphics = Graphics.FromImage(oImage)

        Try
            Dim alpha As Single = 0.9F
            Dim colorMatrixElements As Single()() = { _
                New Single() {1, 0, 0, 0, 0}, _
                New Single() {0, 1, 0, 0, 0}, _
                New Single() {0, 0, 1, 0, 0}, _
                New Single() {0, 0, 0, alpha, 0}, _
                New Single() {0, 0, 0, 0, 1}}

            Dim colorMatrix As New ColorMatrix(colorMatrixElements)
            Dim imgAttribute As New ImageAttributes()
            imgAttribute.SetColorMatrix(colorMatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            Dim MySizeImage As New Size(48, 48)

            ' Both sides of the rectangle use the width, which gives the same result here because
            ' the size is square.
            Dim myRect As New Rectangle(1, 1, MySizeImage.Width, MySizeImage.Width)

            g.FillRectangle(Brushes.DarkOrange, myRect)

            g.DrawImage(My.Resources.folder_zoom_48_hot, myRect, 0, 0, MySizeImage.Width, MySizeImage.Width, GraphicsUnit.Pixel, imgAttribute)
        Catch ex As Exception

        End Try

        g.Dispose()


    End Sub

    Private Delegate Sub DelegateSetBackgroundImageListArticoli(ByVal lSetImage As Boolean, ByVal nProgress As Long)

    ''' <summary>
    ''' Drives the progress bar. With lSetImage True and the bar hidden, nProgress is taken as the
    ''' maximum and the bar is shown with a wait cursor. With the bar already visible, nProgress is
    ''' the current value and the text reads "value di max". With lSetImage False the bar is hidden
    ''' and the cursor restored. Exceptions are ignored so progress problems never stop the load.
    ''' </summary>
    Private Sub SetBackgroundImageListArticoli(ByVal lSetImage As Boolean, ByVal nProgress As Long)
        Try
            If Me.InvokeRequired Then
                Dim oDelegateSetBackgroundImageListArticoli As New DelegateSetBackgroundImageListArticoli(AddressOf Me.SetBackgroundImageListArticoli)
                Me.Invoke(oDelegateSetBackgroundImageListArticoli, New Object() {lSetImage, nProgress})
            Else
                'Se sono chiamato per settare l'immagine e non è settata allora la setto
                If lSetImage Then
                    'la facciamo visibile
                    If Me.ProgressBarLoadArticoli.Visible = False Then

                        ProgressBarLoadArticoli.MaxValue = nProgress

                        Me.ProgressBarLoadArticoli.Visible = True
                        Me.ListViewArticoli.UseWaitCursor = True
                        ' Refresh repaints the panel at once, so the bar appears before the row
                        ' loop starts.
                        Me.pnlListaArticoli.Refresh()
                    Else
                        Me.ProgressBarLoadArticoli.Value = nProgress
                        Me.ProgressBarLoadArticoli.TextBar = nProgress.ToString & " di " & Me.ProgressBarLoadArticoli.MaxValue.ToString
                    End If
                Else
                    Me.ListViewArticoli.UseWaitCursor = False
                    Me.ProgressBarLoadArticoli.Visible = False


                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Delegate Sub DelegateAddImagesArticoli(ByVal cKey As String, ByVal oImage As Image)

    ''' <summary>
    ''' Adds the same image under the same key to both the large and the small image list, so either
    ''' list view mode finds it. A failed add is ignored and the caller goes on to add the row.
    ''' </summary>
    Private Sub AddImageArticoli(ByVal cKey As String, ByVal oImage As Image)

        If Me.InvokeRequired Then
            Dim oDelegateAddImagesArticoli As New DelegateAddImagesArticoli(AddressOf Me.AddImageArticoli)
            Me.Invoke(oDelegateAddImagesArticoli, New Object() {cKey, oImage})
        Else
            Try
                Me.ImageListArticoli.Images.Add(cKey, oImage)
                Me.ImageListArticoliSmall.Images.Add(cKey, oImage)

            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Delegate Sub DelegateRemoveFromImagesArticoli(ByVal cKey As String)

    ''' <summary>
    ''' Removes the key from both image lists, keeping them in step with AddImageArticoli.
    ''' </summary>
    Private Sub RemoveFromImagesArticoli(ByVal cKey As String)
        If Me.InvokeRequired Then
            Dim oDelegateRemoveFromImagesArticoli As New DelegateRemoveFromImagesArticoli(AddressOf Me.RemoveFromImagesArticoli)
            Me.Invoke(oDelegateRemoveFromImagesArticoli, New Object() {cKey})
        Else

            Me.ImageListArticoli.Images.RemoveByKey(cKey)
            Me.ImageListArticoliSmall.Images.RemoveByKey(cKey)

        End If
    End Sub

    Private Delegate Sub DelegateAzzeraListaArticoli()

    ''' <summary>
    ''' Clears only the list view items; the images stay in the image lists and are replaced by key
    ''' on the next load.
    ''' </summary>
    Private Sub AzzeraListaArticoli()

        If Me.InvokeRequired Then
            Dim oD As New DelegateAzzeraListaArticoli(AddressOf Me.AzzeraListaArticoli)
            Me.Invoke(oD)
        Else
            Me.ListViewArticoli.Items.Clear()
        End If
    End Sub

    Private Delegate Sub DelegateAddItemListaArticoli(ByVal oItem As clsNodeListViewItem)

    ''' <summary>
    ''' Builds the tooltip from the article description plus the bar code in brackets when it is not
    ''' blank, so "Bolt" and "123" give "Bolt [123]". It then appends the item on the list view's
    ''' thread.
    ''' </summary>
    Private Sub AddItemListaArticoli(ByVal oItem As clsNodeListViewItem)


        If Me.InvokeRequired Then
            Dim oD As New DelegateAddItemListaArticoli(AddressOf Me.AddItemListaArticoli)
            Me.Invoke(oD, New Object() {oItem})
        Else

            If oItem.Articolo IsNot Nothing Then
                oItem.ToolTipText = oItem.Articolo.Descr & IIf(oItem.Articolo.BarCode.Trim = "", "", " [" & oItem.Articolo.BarCode & "]")
            End If

            Me.ListViewArticoli.Items.Add(oItem)

        End If

    End Sub

End Class
