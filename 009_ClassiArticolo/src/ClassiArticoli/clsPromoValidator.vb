' Loads promotions from the database into an in-memory validator, then checks a sales document
' against them to find which promotions apply and which one gives the largest discount. One of the
' shared loaders runs a generated SQL query and folds its flat rows into clsPromo objects.
' GetPromoValidator serves checking and GetPromoValidatorEditor serves editing. Each clsPromo
' holds clsGruppoPromo groups keyed by group number, plus the receipt text read from a second
' table. CheckPromozioni resets that state, offers the document's plain rows to every group, and
' records each combination found in PromoValide, from which BestPromo picks the promo with the
' highest total discount. Date checks use the database clock whenever it can be read.
Imports Priradex.Data
Imports System.Text

Namespace ClassiArticoli
    ''' <summary>
    ''' Holds the state that loading and checking share: the loaded promos, the valid combinations
    ''' from the last CheckPromozioni call, and an article-to-promo index. The constructor leaves
    ''' all three dictionaries empty, and the shared loaders are what fill them.
    ''' </summary>
    Public Class clsPromoValidator

#Region "Variabili"

        ''' <summary>
        ''' Every loaded promo, keyed by IDPROMO. Each loader adds a promo once and reuses it for
        ''' later rows with the same id.
        ''' </summary>
        Private oListaPromo As Dictionary(Of Long, clsPromo)
        ''' <summary>
        ''' Results of CheckPromozioni, keyed by IDPROMO. Each list holds one entry per distinct
        ''' discount combination, and repeats of that combination are counted in the entry's
        ''' Moltiplicatore rather than stored twice.
        ''' </summary>
        Private oListaPromoValide As Dictionary(Of Long, List(Of clsPromo))
        ''' <summary>
        ''' Reverse index from article id to the ids of the promos that include it, without
        ''' duplicates; only GetPromoValidator fills it.
        ''' </summary>
        Private oListaIdArticoli As Dictionary(Of Long, List(Of Long))

#End Region

#Region "Costruttore"

        Public Sub New()

            Me.oListaPromo = New Dictionary(Of Long, clsPromo)
            Me.oListaPromoValide = New Dictionary(Of Long, List(Of clsPromo))()
            Me.oListaIdArticoli = New Dictionary(Of Long, List(Of Long))()

        End Sub

#End Region

#Region "Proprieta"

        ''' <summary>
        ''' Returns the internal dictionary itself, so changes made through it affect later checks.
        ''' </summary>
        Public ReadOnly Property ListaPromo As Dictionary(Of Long, clsPromo)
            Get
                Return Me.oListaPromo
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Clears per-check state on every promo and swaps in a fresh results dictionary. A
        ''' dictionary obtained earlier from PromoValide is left untouched and no longer reflects
        ''' later checks.
        ''' </summary>
        Public Sub ResetListaPromo()

            For Each oPromo As KeyValuePair(Of Long, clsPromo) In Me.oListaPromo
                oPromo.Value.ResetPromo()
            Next
            Me.oListaPromoValide = New Dictionary(Of Long, List(Of clsPromo))()

        End Sub

#Region "Public Function"

        ''' <summary>
        ''' Reads one promo's header row and receipt text by id. Returns Nothing when no header row
        ''' exists or when the first query fails. If a later step throws, the exception is swallowed
        ''' and the promo is returned with whatever fields were already set. Unlike the list
        ''' loaders, it fills no groups or articles.
        ''' </summary>
        Public Shared Function LoadPromozione(ByVal Connection As IConnection, ByVal IdPromo As Long) As clsPromo

            Dim oPromo As clsPromo = Nothing
            Try

                ' RECUPERO DATI MASTER PROMO
                Dim strSQL As StringBuilder = New StringBuilder()
                strSQL.Append("select IDPROMO, DESCR, INIZIO_VALIDITA, FINE_VALIDITA FROM PROMO_NOMI WHERE IDPROMO = :pIDPROMO")
                Dim oRS As IRecordSet = Connection.ExecuteQuery(strSQL.ToString(), New clsParameters(":pIDPROMO", IdPromo))

                'RECUPERO DATI MASTER
                If Not oRS.EOF Then
                    ' The description starts empty and is overwritten only when the column is not
                    ' null; null dates leave the constructor's values in place.
                    oPromo = New clsPromo(IdPromo, "")
                    If Not oRS.Fields("descr").IsNull Then oPromo.Descr = oRS.Fields("descr").Value.ToString()
                    If Not oRS.Fields("inizio_validita").IsNull Then oPromo.InizioValidita = oRS.Fields("inizio_validita").Value
                    If Not oRS.Fields("fine_validita").IsNull Then oPromo.FineValidita = oRS.Fields("fine_validita").Value
                End If
                oRS.Close()

                ' RECUPERO DATI DELLA DESCRIZIONE PER LO SCONTRINO DEL CLIENTE
                If Not oPromo Is Nothing Then
                    ' Defaults are set before the query, so a promo without a PROMO_DESC_SCONTRINO
                    ' row ends with printing off and an empty line list rather than Nothing.
                    oPromo.PrintDescScontrino = 0
                    oPromo.DescrizionePerOgniScontrino = New List(Of String)
                    oRS = Connection.ExecuteQuery("SELECT ENABLED, TESTO_SCONTRINO FROM PROMO_DESC_SCONTRINO WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", oPromo.IdPromo))
                    If Not oRS.EOF Then
                        If (Not oRS.Fields("enabled").IsNull) Then
                            oPromo.PrintDescScontrino = oRS.Fields("enabled").Value
                        End If
                        If (Not oRS.Fields("testo_scontrino").IsNull) Then
                            ' The text column comes back as bytes and is decoded as ASCII, so any
                            ' byte above 127 becomes a question mark.
                            Dim byteData As Byte() = oRS.Fields("testo_scontrino").Value
                            Dim DescrizioneString As String = System.Text.Encoding.ASCII.GetString(byteData)
                            If DescrizioneString.Contains(vbLf) OrElse DescrizioneString.Contains(vbCr) OrElse DescrizioneString.Contains(vbCrLf) Then
                                ' CRLF is collapsed first so that it yields one break rather than
                                ' two; each newline style then becomes a NUL separator for a
                                ' single Split. For example, A CR LF B LF C becomes three lines A,
                                ' B and C. A blank line in between, or a trailing newline,
                                ' produces an empty entry that is kept and later printed.
                                DescrizioneString = DescrizioneString.Replace(vbCrLf, vbNullChar)
                                DescrizioneString = DescrizioneString.Replace(vbLf, vbNullChar)
                                DescrizioneString = DescrizioneString.Replace(vbCr, vbNullChar)
                                Dim aryDescriz As String() = DescrizioneString.Split(vbNullChar)
                                For Each sDescr In aryDescriz
                                    oPromo.DescrizionePerOgniScontrino.Add(sDescr)
                                Next
                            Else
                                ' Text without any line break is kept as a single line.
                                oPromo.DescrizionePerOgniScontrino.Add(DescrizioneString)
                            End If
                        End If
                    End If
                    oRS.Close()
                End If

            Catch ex As Exception
            End Try

            Return oPromo

        End Function

        ''' <summary>
        ''' Same receipt-text loading as in LoadPromozione, applied to a promo the list loaders have
        ''' just created. If the query fails, the promo keeps the defaults or the lines added so
        ''' far.
        ''' </summary>
        Private Shared Sub InitDescScontrinoPromo(ByVal Connection As IConnection, ByVal oPromo As clsPromo)

            Try
                oPromo.PrintDescScontrino = 0
                oPromo.DescrizionePerOgniScontrino = New List(Of String)
                Dim oRS As IRecordSet = Connection.ExecuteQuery("SELECT ENABLED, TESTO_SCONTRINO FROM PROMO_DESC_SCONTRINO WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", oPromo.IdPromo))
                If Not oRS.EOF Then
                    If (Not oRS.Fields("enabled").IsNull) Then
                        oPromo.PrintDescScontrino = oRS.Fields("enabled").Value
                    End If
                    If (Not oRS.Fields("testo_scontrino").IsNull) Then
                        Dim byteData As Byte() = oRS.Fields("testo_scontrino").Value
                        Dim DescrizioneString As String = System.Text.Encoding.ASCII.GetString(byteData)
                        If DescrizioneString.Contains(vbLf) OrElse DescrizioneString.Contains(vbCr) OrElse DescrizioneString.Contains(vbCrLf) Then
                            DescrizioneString = DescrizioneString.Replace(vbCrLf, vbNullChar)
                            DescrizioneString = DescrizioneString.Replace(vbLf, vbNullChar)
                            DescrizioneString = DescrizioneString.Replace(vbCr, vbNullChar)
                            Dim aryDescriz As String() = DescrizioneString.Split(vbNullChar)
                            For Each sDescr In aryDescriz
                                oPromo.DescrizionePerOgniScontrino.Add(sDescr)
                            Next
                        Else
                            oPromo.DescrizionePerOgniScontrino.Add(DescrizioneString)
                        End If
                    End If
                End If
                oRS.Close()

            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Editor variant: it also marks archived promos, and keeps category details as categories
        ''' instead of expanding them. It returns Nothing on an empty result or on any failure.
        ''' </summary>
        Public Shared Function GetPromoValidatorEditor(ByVal Connection As IConnection, ByVal lSoloPromoAttive As Boolean) As clsPromoValidator

            Dim oPromoValidator As clsPromoValidator = Nothing
            ' The shared description registry is cleared before loading and refilled row by row
            ' below, so entries from a previous load are dropped first.
            clsPromo.ResetDescPromo()
            Try

                Dim oTmpPromoValidator As clsPromoValidator = Nothing

                ' When lSoloPromoAttive is False, the query also returns archived promos, with
                ' live rows sorted before archived ones.
                Dim strSQL As String = clsPromoValidator.GetQueryListaPromoEdit(lSoloPromoAttive)
                Dim oRS As IRecordSet = Connection.ExecuteQuery(strSQL)
                While (Not oRS.EOF)

                    ' The validator is created on the first row, so a query with no rows leaves it
                    ' Nothing.
                    If oTmpPromoValidator Is Nothing Then oTmpPromoValidator = New clsPromoValidator()

                    Dim lIDArt As Long = oRS.Fields("idarticolo").Value
                    ' The category id is non-zero only on category rows, which carry article id 0;
                    ' article rows carry category id 0.
                    Dim lIDCat As Long = oRS.Fields("idcategoria").Value
                    Dim lIDPromo As Long = oRS.Fields("idpromo").Value
                    Dim lIdGruppoPromo As Long = oRS.Fields("gruppo_promo").Value

                    Dim oPromo As clsPromo = Nothing
                    Dim oGruppoPromo As clsGruppoPromo = Nothing

                    'Creo la promo se non esiste
                    If (oTmpPromoValidator.oListaPromo.ContainsKey(lIDPromo)) Then
                        ' There is one row per promo, group and article or category, so header
                        ' fields are read only from the first row of each promo. If the same
                        ' IDPROMO is both live and archived, the live row comes first and creates
                        ' the object, and archived rows then add their groups and items to it.
                        oPromo = oTmpPromoValidator.oListaPromo(lIDPromo)
                    Else
                        oPromo = New clsPromo(lIDPromo, oRS.Fields("descr_promo").Value.ToString(), oRS.Fields("inizio_validita").Value)
                        If Not oRS.Fields("fine_validita").IsNull Then
                            oPromo.FineValidita = oRS.Fields("fine_validita").Value
                        End If
                        oPromo.Enabled = oRS.Fields("enabled").Value
                        ' STORICIZZATA is the constant injected by GetQueryListaPromoEdit: 1 for
                        ' rows from the archive tables, 0 otherwise.
                        oPromo.PromoStoricizzata = (oRS.Fields("storicizzata").Value = 1)

                        ' RECUPERO DATI DELLA DESCRIZIONE PER LO SCONTRINO DEL CLIENTE
                        clsPromoValidator.InitDescScontrinoPromo(Connection, oPromo)

                        ' Added only after its receipt text is loaded, so later rows for this id
                        ' find it complete.
                        oTmpPromoValidator.oListaPromo.Add(lIDPromo, oPromo)
                    End If

                    'Popolo i gruppi
                    If (oPromo Is Nothing) = False Then

                        'SAVE DESCR PROMO
                        clsPromo.AddDescPromoDescPromo(oPromo.IdPromo, oPromo.Descr)

                        ' Group settings are read from the first row of each group only; later
                        ' rows for the same group just add items.
                        If (oPromo.Gruppi.ContainsKey(lIdGruppoPromo)) Then
                            oGruppoPromo = oPromo.Gruppi(lIdGruppoPromo)

                        Else
                            Dim dQtaMin As Decimal = oRS.Fields("qta_min").Value
                            Dim lIdSconto As Long = oRS.Fields("idsconto").Value
                            Dim dPercScontoPromo As Decimal = oRS.Fields("cod_sconto_perc").Value
                            Dim dQtaMinSconto As Decimal = oRS.Fields("cod_sconto_qta_min").Value
                            Dim dQtaScontataSconto As Decimal = oRS.Fields("cod_sconto_qta_scontata").Value

                            Dim objCheckQtaMin As clsGruppoPromo.DefCheckQtaMin = clsGruppoPromo.DefCheckQtaMin.None
                            Dim objModSconto As clsGruppoPromo.DefApplicazioneSconto = clsGruppoPromo.DefApplicazioneSconto.None
                            ' The mode columns are parsed as Long and converted to the enums. A
                            ' non-numeric value throws, which here makes the whole load return
                            ' Nothing.
                            objCheckQtaMin = Long.Parse(oRS.Fields("mod_check_qta_min").Value.ToString())
                            objModSconto = Long.Parse(oRS.Fields("mod_applicazione_sconto").Value.ToString())

                            oGruppoPromo = New clsGruppoPromo(lIdGruppoPromo, dQtaMin, objCheckQtaMin, objModSconto, lIdSconto, dPercScontoPromo, dQtaMinSconto, dQtaScontataSconto)
                            ' The ContainsKey lookup above uses lIdGruppoPromo, so later rows find
                            ' this group only if GruppoPromo returns the id passed to the
                            ' constructor.
                            oPromo.Gruppi.Add(oGruppoPromo.GruppoPromo, oGruppoPromo)
                        End If

                    End If

                    'Popolo articoli
                    If (oGruppoPromo Is Nothing) = False Then
                        ' Editor rows keep articles and categories apart. Each id goes into its
                        ' own list once, with its display texts stored under the same id. A row
                        ' with both ids at 0 adds nothing.
                        If (lIDArt > 0) Then
                            If (oGruppoPromo.Articoli.Contains(lIDArt) = False) Then
                                oGruppoPromo.Articoli.Add(lIDArt)
                                oGruppoPromo.DescArticoli.Add(lIDArt, New KeyValuePair(Of String, String)(oRS.Fields("articolo").Value.ToString(), oRS.Fields("categoria").Value.ToString()))
                            End If
                        ElseIf (lIDCat > 0) Then
                            If (oGruppoPromo.Categorie.Contains(lIDCat) = False) Then
                                oGruppoPromo.Categorie.Add(lIDCat)
                                oGruppoPromo.DescCategorie.Add(lIDCat, oRS.Fields("categoria").Value.ToString())
                            End If
                        End If
                    End If

                    oRS.MoveNext()

                End While
                oRS.Close()

                ' Assigned only after the loop finishes, so a failure part-way returns Nothing
                ' rather than a half-filled validator.
                oPromoValidator = oTmpPromoValidator

            Catch ex As Exception
            End Try

            Return oPromoValidator

        End Function

        ''' <summary>
        ''' Builds one clsPromo per IDPROMO and one clsGruppoPromo per group, with category promos
        ''' already expanded to their articles. It returns Nothing when the query yields no rows; when
        ''' any step throws, the exception reaches the caller, never a partly filled validator.
        ''' </summary>
        Public Shared Function GetPromoValidator(ByVal Connection As IConnection, ByVal lSoloPromoAttive As Boolean) As clsPromoValidator

            Dim oPromoValidator As clsPromoValidator = Nothing

            ' Cleared before the Try, so the registry is emptied even when the query then fails.
            clsPromo.ResetDescPromo()
            Try

                Dim oTmpPromoValidator As clsPromoValidator = Nothing

                Dim strSQL As String = clsPromoValidator.GetQueryListaPromo(lSoloPromoAttive)
                Dim oRS As IRecordSet = Connection.ExecuteQuery(strSQL)
                While (Not oRS.EOF)

                    If oTmpPromoValidator Is Nothing Then oTmpPromoValidator = New clsPromoValidator()

                    ' Here every row names a real article, because the query expands each category
                    ' detail into one row per article of that category.
                    Dim lIDArt As Long = oRS.Fields("idarticolo").Value
                    Dim lIDPromo As Long = oRS.Fields("idpromo").Value
                    Dim lIdGruppoPromo As Long = oRS.Fields("gruppo_promo").Value

                    Dim oPromo As clsPromo = Nothing
                    Dim oGruppoPromo As clsGruppoPromo = Nothing

                    'Assegno lista Promo all'articolo
                    If (Not oTmpPromoValidator.oListaIdArticoli.ContainsKey(lIDArt)) Then
                        oTmpPromoValidator.oListaIdArticoli.Add(lIDArt, New List(Of Long)())
                    End If
                    If (oTmpPromoValidator.oListaIdArticoli(lIDArt).Contains(lIDPromo) = False) Then
                        oTmpPromoValidator.oListaIdArticoli(lIDArt).Add(lIDPromo)
                    End If

                    'Creo la promo se non esiste
                    If (oTmpPromoValidator.oListaPromo.ContainsKey(lIDPromo)) Then
                        oPromo = oTmpPromoValidator.oListaPromo(lIDPromo)
                    Else
                        ' Header fields come from the first row of each promo. PromoStoricizzata
                        ' is not set here, since this query reads only the live tables.
                        oPromo = New clsPromo(lIDPromo, oRS.Fields("descr_promo").Value.ToString(), oRS.Fields("inizio_validita").Value)
                        If Not oRS.Fields("fine_validita").IsNull Then
                            oPromo.FineValidita = oRS.Fields("fine_validita").Value
                        End If
                        oPromo.Enabled = oRS.Fields("enabled").Value

                        ' RECUPERO DATI DELLA DESCRIZIONE PER LO SCONTRINO DEL CLIENTE
                        clsPromoValidator.InitDescScontrinoPromo(Connection, oPromo)

                        oTmpPromoValidator.oListaPromo.Add(lIDPromo, oPromo)
                    End If

                    'Popolo i gruppi
                    If (oPromo Is Nothing) = False Then

                        'SAVE DESCR PROMO
                        clsPromo.AddDescPromoDescPromo(oPromo.IdPromo, oPromo.Descr)

                        If (oPromo.Gruppi.ContainsKey(lIdGruppoPromo)) Then
                            oGruppoPromo = oPromo.Gruppi(lIdGruppoPromo)

                        Else
                            ' Group settings are taken from the first row of the group. A
                            ' non-numeric mode value makes Long.Parse throw, and this loader
                            ' passes that on to the caller.
                            Dim dQtaMin As Decimal = oRS.Fields("qta_min").Value
                            Dim lIdSconto As Long = oRS.Fields("idsconto").Value
                            Dim dPercScontoPromo As Decimal = oRS.Fields("cod_sconto_perc").Value
                            Dim dQtaMinSconto As Decimal = oRS.Fields("cod_sconto_qta_min").Value
                            Dim dQtaScontataSconto As Decimal = oRS.Fields("cod_sconto_qta_scontata").Value

                            Dim objCheckQtaMin As clsGruppoPromo.DefCheckQtaMin = clsGruppoPromo.DefCheckQtaMin.None
                            Dim objModSconto As clsGruppoPromo.DefApplicazioneSconto = clsGruppoPromo.DefApplicazioneSconto.None
                            objCheckQtaMin = Long.Parse(oRS.Fields("mod_check_qta_min").Value.ToString())
                            objModSconto = Long.Parse(oRS.Fields("mod_applicazione_sconto").Value.ToString())

                            oGruppoPromo = New clsGruppoPromo(lIdGruppoPromo, dQtaMin, objCheckQtaMin, objModSconto, lIdSconto, dPercScontoPromo, dQtaMinSconto, dQtaScontataSconto)
                            oPromo.Gruppi.Add(oGruppoPromo.GruppoPromo, oGruppoPromo)
                        End If

                    End If

                    'Popolo articoli
                    If (Not oGruppoPromo Is Nothing) Then

                        ' Articles are added once per group, so the same article arriving twice in
                        ' one group is not duplicated.
                        If (oGruppoPromo.Articoli.Contains(lIDArt) = False) Then
                            oGruppoPromo.Articoli.Add(lIDArt)
                        End If

                    End If

                    oRS.MoveNext()

                End While
                oRS.Close()

                oPromoValidator = oTmpPromoValidator

            Catch ex As Exception
                Throw
            End Try


            Return oPromoValidator
        End Function

#End Region

#Region "Private Function"

        ''' <summary>
        ''' Builds the checking query: an inner union of article-level and category-level promo
        ''' details, both resolved to concrete articles, outer-joined to CODICI_SCONTO. Each row is
        ''' one promo, group and article.
        ''' </summary>
        Private Shared Function GetQueryListaPromo(ByVal lSoloPromoAttive As Boolean) As String

            Dim strSQL As StringBuilder = New StringBuilder()
            strSQL.Append("SELECT")
            strSQL.Append(" PROMO.IDPROMO,")
            strSQL.Append(" PROMO.DESCR AS DESCR_PROMO,")
            strSQL.Append(" PROMO.ENABLED,")
            strSQL.Append(" PROMO.INIZIO_VALIDITA,")
            strSQL.Append(" PROMO.FINE_VALIDITA,")
            strSQL.Append(" PROMO.GRUPPO_PROMO,")
            strSQL.Append(" PROMO.IDSCONTO,")
            strSQL.Append(" PROMO.QTA_MIN,")
            strSQL.Append(" PROMO.MOD_CHECK_QTA_MIN,")
            strSQL.Append(" PROMO.IDCATEGORIA,")
            strSQL.Append(" PROMO.IDARTICOLO,")
            strSQL.Append(" PROMO.CATEGORIA,")
            strSQL.Append(" PROMO.ARTICOLO,")
            ' NVL turns missing discount-code values into 0 for groups whose IDSCONTO has no
            ' matching code; the loaders read these columns as Decimal without a null check.
            strSQL.Append(" NVL(CODICI_SCONTO.PERC, 0) AS COD_SCONTO_PERC,")
            strSQL.Append(" NVL(CODICI_SCONTO.QTA_MIN, 0) AS COD_SCONTO_QTA_MIN,")
            strSQL.Append(" NVL(CODICI_SCONTO.QTA_SCONTATA, 0) AS COD_SCONTO_QTA_SCONTATA,")
            strSQL.Append(" PROMO.MOD_APPLICAZIONE_SCONTO")
            strSQL.Append(" FROM")
            strSQL.Append(" (")
            strSQL.Append(" SELECT")
            strSQL.Append(" PROMO_NOMI.IDPROMO,")
            strSQL.Append(" PROMO_NOMI.DESCR,")
            strSQL.Append(" PROMO_NOMI.ENABLED,")
            strSQL.Append(" PROMO_NOMI.INIZIO_VALIDITA,")
            strSQL.Append(" PROMO_NOMI.FINE_VALIDITA,")
            strSQL.Append(" PROMO_GRUPPI.GRUPPO_PROMO,")
            strSQL.Append(" PROMO_GRUPPI.IDSCONTO,")
            strSQL.Append(" PROMO_GRUPPI.QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_CHECK_QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_APPLICAZIONE_SCONTO,")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA,")
            strSQL.Append(" ARTICOLI.IDARTICOLO,")
            strSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
            strSQL.Append(" ARTICOLI.DESCR AS ARTICOLO")
            strSQL.Append(" FROM")
            strSQL.Append(" PROMO_NOMI, PROMO_GRUPPI, PROMO_DETTAGLI, CATEGORIA_ARTICOLI, ARTICOLI")
            strSQL.Append(" WHERE")

            ' An optional filter goes first with a trailing AND, so the join conditions follow
            ' correctly in both cases. It keeps enabled promos that start now or later, plus
            ' promos already started whose end date is empty or not yet past. Among enabled
            ' promos, only those whose end date has passed are dropped.
            If (lSoloPromoAttive = True) Then
                strSQL.Append(" PROMO_NOMI.ENABLED = 1")
                strSQL.Append(" AND")
                strSQL.Append(" (")
                strSQL.Append("  PROMO_NOMI.INIZIO_VALIDITA >= SYSDATE")
                strSQL.Append("  OR")
                strSQL.Append("  (")
                strSQL.Append("   PROMO_NOMI.INIZIO_VALIDITA <= SYSDATE")
                strSQL.Append("   AND")
                strSQL.Append("   (PROMO_NOMI.FINE_VALIDITA IS NULL OR PROMO_NOMI.FINE_VALIDITA >= SYSDATE)")
                strSQL.Append("  )")
                strSQL.Append(" )")
                strSQL.Append(" AND")
            End If
            strSQL.Append(" PROMO_NOMI.IDPROMO = PROMO_GRUPPI.IDPROMO")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_GRUPPI.IDPROMO = PROMO_DETTAGLI.IDPROMO ")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.GRUPPO_PROMO = PROMO_GRUPPI.GRUPPO_PROMO")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDARTICOLO = ARTICOLI.IDARTICOLO")
            strSQL.Append(" AND")
            strSQL.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
            strSQL.Append(" AND")
            ' First branch: article-level details, marked by IDARTICOLO > 0 with IDCATEGORIA 0,
            ' joined to the article and its category for the display texts.
            strSQL.Append(" PROMO_DETTAGLI.IDARTICOLO > 0")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA = 0")
            ' Second branch: category-level details, with IDARTICOLO 0 and IDCATEGORIA > 0,
            ' expanded to one row per article in that category.
            strSQL.Append(" UNION ALL")
            strSQL.Append(" SELECT")
            strSQL.Append(" PROMO_NOMI.IDPROMO,")
            strSQL.Append(" PROMO_NOMI.DESCR,")
            strSQL.Append(" PROMO_NOMI.ENABLED,")
            strSQL.Append(" PROMO_NOMI.INIZIO_VALIDITA,")
            strSQL.Append(" PROMO_NOMI.FINE_VALIDITA,")
            strSQL.Append(" PROMO_GRUPPI.GRUPPO_PROMO,")
            strSQL.Append(" PROMO_GRUPPI.IDSCONTO,")
            strSQL.Append(" PROMO_GRUPPI.QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_CHECK_QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_APPLICAZIONE_SCONTO,")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA,")
            strSQL.Append(" ARTICOLI.IDARTICOLO,")
            strSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
            strSQL.Append(" ARTICOLI.DESCR AS ARTICOLO")
            strSQL.Append(" FROM")
            strSQL.Append(" PROMO_NOMI, PROMO_GRUPPI, PROMO_DETTAGLI, CATEGORIA_ARTICOLI, ARTICOLI")
            strSQL.Append(" WHERE")

            If (lSoloPromoAttive = True) Then
                strSQL.Append(" PROMO_NOMI.ENABLED = 1")
                strSQL.Append(" AND")
                strSQL.Append(" (")
                strSQL.Append("  PROMO_NOMI.INIZIO_VALIDITA >= SYSDATE")
                strSQL.Append("  OR")
                strSQL.Append("  (")
                strSQL.Append("   PROMO_NOMI.INIZIO_VALIDITA <= SYSDATE")
                strSQL.Append("   AND")
                strSQL.Append("   (PROMO_NOMI.FINE_VALIDITA IS NULL OR PROMO_NOMI.FINE_VALIDITA >= SYSDATE)")
                strSQL.Append("  )")
                strSQL.Append(" )")
                strSQL.Append(" AND")
            End If
            strSQL.Append(" PROMO_NOMI.IDPROMO = PROMO_GRUPPI.IDPROMO")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_GRUPPI.IDPROMO = PROMO_DETTAGLI.IDPROMO ")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.GRUPPO_PROMO = PROMO_GRUPPI.GRUPPO_PROMO")
            strSQL.Append(" AND")
            strSQL.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA ")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDARTICOLO = 0")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA > 0")
            strSQL.Append(" AND")
            ' The NOT EXISTS subquery is not tied to the outer promo and has no active-promo
            ' filter. As a result, an article listed explicitly in any promo group is left out of
            ' every category expansion. For example, if article 7 is in category 3 and some promo
            ' lists article 7 directly, a promo on category 3 yields no row for article 7.
            strSQL.Append(" NOT EXISTS")
            strSQL.Append(" (")
            strSQL.Append(" SELECT")
            strSQL.Append(" NULL")
            strSQL.Append(" FROM")
            strSQL.Append(" PROMO_NOMI PN, PROMO_GRUPPI PG, PROMO_DETTAGLI PD")
            strSQL.Append(" WHERE")
            strSQL.Append(" PN.IDPROMO = PG.IDPROMO")
            strSQL.Append(" AND")
            strSQL.Append(" PG.IDPROMO = PD.IDPROMO ")
            strSQL.Append(" AND")
            strSQL.Append(" PD.GRUPPO_PROMO = PG.GRUPPO_PROMO")
            strSQL.Append(" AND")
            strSQL.Append(" PD.IDARTICOLO > 0")
            strSQL.Append(" AND")
            strSQL.Append(" PD.IDCATEGORIA = 0")
            strSQL.Append(" AND")
            strSQL.Append(" PD.IDARTICOLO = ARTICOLI.IDARTICOLO")
            strSQL.Append(" )")
            strSQL.Append(" ) PROMO,")
            strSQL.Append(" CODICI_SCONTO")
            ' Oracle outer-join syntax: groups without a matching discount code still appear, with
            ' the NVL defaults.
            strSQL.Append(" WHERE PROMO.IDSCONTO = CODICI_SCONTO.IDSCONTO(+)")
            ' The loaders look promos and groups up by key, so this order only affects the order
            ' in which groups and articles are added.
            strSQL.Append(" ORDER BY")
            strSQL.Append(" PROMO.IDPROMO,")
            strSQL.Append(" PROMO.GRUPPO_PROMO,")
            strSQL.Append(" PROMO.CATEGORIA,")
            strSQL.Append(" PROMO.ARTICOLO")

            Return strSQL.ToString()

        End Function

        ''' <summary>
        ''' Builds the editor query. Unlike GetQueryListaPromo, category details are not expanded:
        ''' each one yields a single row with IDARTICOLO 0 and a null article. The #STATO_STORICO#
        ''' placeholder becomes the STORICIZZATA constant once the final text is assembled.
        ''' </summary>
        Private Shared Function GetQueryListaPromoEdit(ByVal lSoloPromoAttive As Boolean) As String

            Dim strSQL As StringBuilder = New StringBuilder()
            strSQL.Append("SELECT")
            strSQL.Append(" #STATO_STORICO# AS STORICIZZATA,")
            strSQL.Append(" PROMO.IDPROMO,")
            strSQL.Append(" PROMO.DESCR AS DESCR_PROMO,")
            strSQL.Append(" PROMO.ENABLED,")
            strSQL.Append(" PROMO.INIZIO_VALIDITA,")
            strSQL.Append(" PROMO.FINE_VALIDITA,")
            strSQL.Append(" PROMO.GRUPPO_PROMO,")
            strSQL.Append(" PROMO.IDSCONTO,")
            strSQL.Append(" PROMO.QTA_MIN,")
            strSQL.Append(" PROMO.MOD_CHECK_QTA_MIN,")
            strSQL.Append(" PROMO.IDCATEGORIA,")
            strSQL.Append(" PROMO.IDARTICOLO,")
            strSQL.Append(" PROMO.CATEGORIA,")
            strSQL.Append(" PROMO.ARTICOLO,")
            strSQL.Append(" NVL(CODICI_SCONTO.PERC, 0) AS COD_SCONTO_PERC,")
            strSQL.Append(" NVL(CODICI_SCONTO.QTA_MIN, 0) AS COD_SCONTO_QTA_MIN,")
            strSQL.Append(" NVL(CODICI_SCONTO.QTA_SCONTATA, 0) AS COD_SCONTO_QTA_SCONTATA,")
            strSQL.Append(" PROMO.MOD_APPLICAZIONE_SCONTO")
            strSQL.Append(" FROM")
            strSQL.Append(" (")
            strSQL.Append(" SELECT")
            strSQL.Append(" PROMO_NOMI.IDPROMO,")
            strSQL.Append(" PROMO_NOMI.DESCR,")
            strSQL.Append(" PROMO_NOMI.ENABLED,")
            strSQL.Append(" PROMO_NOMI.INIZIO_VALIDITA,")
            strSQL.Append(" PROMO_NOMI.FINE_VALIDITA,")
            strSQL.Append(" PROMO_GRUPPI.GRUPPO_PROMO,")
            strSQL.Append(" PROMO_GRUPPI.IDSCONTO,")
            strSQL.Append(" PROMO_GRUPPI.QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_CHECK_QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_APPLICAZIONE_SCONTO,")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA,")
            strSQL.Append(" ARTICOLI.IDARTICOLO,")
            strSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
            strSQL.Append(" ARTICOLI.DESCR AS ARTICOLO")
            strSQL.Append(" FROM")
            strSQL.Append(" PROMO_NOMI, PROMO_GRUPPI, PROMO_DETTAGLI, CATEGORIA_ARTICOLI, ARTICOLI")
            strSQL.Append(" WHERE")

            If (lSoloPromoAttive = True) Then
                strSQL.Append(" PROMO_NOMI.ENABLED = 1")
                strSQL.Append(" AND")
                strSQL.Append(" (")
                strSQL.Append("  PROMO_NOMI.INIZIO_VALIDITA >= SYSDATE")
                strSQL.Append("  OR")
                strSQL.Append("  (")
                strSQL.Append("   PROMO_NOMI.INIZIO_VALIDITA <= SYSDATE")
                strSQL.Append("   AND")
                strSQL.Append("   (PROMO_NOMI.FINE_VALIDITA IS NULL OR PROMO_NOMI.FINE_VALIDITA >= SYSDATE)")
                strSQL.Append("  )")
                strSQL.Append(" )")
                strSQL.Append(" AND")
            End If
            strSQL.Append(" PROMO_NOMI.IDPROMO = PROMO_GRUPPI.IDPROMO")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_GRUPPI.IDPROMO = PROMO_DETTAGLI.IDPROMO ")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.GRUPPO_PROMO = PROMO_GRUPPI.GRUPPO_PROMO")
            strSQL.Append(" AND")
            ' The article branch matches the one in GetQueryListaPromo; only the category branch
            ' below differs.
            strSQL.Append(" PROMO_DETTAGLI.IDARTICOLO = ARTICOLI.IDARTICOLO")
            strSQL.Append(" AND")
            strSQL.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDARTICOLO > 0")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA = 0")
            strSQL.Append(" UNION ALL")
            strSQL.Append(" SELECT")
            strSQL.Append(" PROMO_NOMI.IDPROMO,")
            strSQL.Append(" PROMO_NOMI.DESCR,")
            strSQL.Append(" PROMO_NOMI.ENABLED,")
            strSQL.Append(" PROMO_NOMI.INIZIO_VALIDITA,")
            strSQL.Append(" PROMO_NOMI.FINE_VALIDITA,")
            strSQL.Append(" PROMO_GRUPPI.GRUPPO_PROMO,")
            strSQL.Append(" PROMO_GRUPPI.IDSCONTO,")
            strSQL.Append(" PROMO_GRUPPI.QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_CHECK_QTA_MIN,")
            strSQL.Append(" PROMO_GRUPPI.MOD_APPLICAZIONE_SCONTO,")
            ' Non si puo' fare la join sugli articoli perche' se la promo e' sulla categoria non c'e' la subcategoria quindi non c'e' l'articolo.
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA,")
            ' The constant 0 makes the editor loader take its category branch for these rows.
            strSQL.Append(" 0 AS IDARTICOLO,")
            strSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,")
            strSQL.Append(" NULL AS ARTICOLO")
            strSQL.Append(" FROM")
            strSQL.Append(" PROMO_NOMI, PROMO_GRUPPI, PROMO_DETTAGLI, CATEGORIA_ARTICOLI")
            strSQL.Append(" WHERE")

            If (lSoloPromoAttive = True) Then
                strSQL.Append(" PROMO_NOMI.ENABLED = 1")
                strSQL.Append(" AND")
                strSQL.Append(" (")
                strSQL.Append("  PROMO_NOMI.INIZIO_VALIDITA >= SYSDATE")
                strSQL.Append("  OR")
                strSQL.Append("  (")
                strSQL.Append("   PROMO_NOMI.INIZIO_VALIDITA <= SYSDATE")
                strSQL.Append("   AND")
                strSQL.Append("   (PROMO_NOMI.FINE_VALIDITA IS NULL OR PROMO_NOMI.FINE_VALIDITA >= SYSDATE)")
                strSQL.Append("  )")
                strSQL.Append(" )")
                strSQL.Append(" AND")
            End If
            strSQL.Append(" PROMO_NOMI.IDPROMO = PROMO_GRUPPI.IDPROMO")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_GRUPPI.IDPROMO = PROMO_DETTAGLI.IDPROMO ")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.GRUPPO_PROMO = PROMO_GRUPPI.GRUPPO_PROMO")
            strSQL.Append(" AND")
            ' There is no join to ARTICOLI and no NOT EXISTS exclusion here, so each category
            ' detail yields one row regardless of the articles in that category.
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDARTICOLO = 0")
            strSQL.Append(" AND")
            strSQL.Append(" PROMO_DETTAGLI.IDCATEGORIA > 0")

            strSQL.Append(" ) PROMO,")
            strSQL.Append(" CODICI_SCONTO")
            strSQL.Append(" WHERE PROMO.IDSCONTO = CODICI_SCONTO.IDSCONTO(+)")

            Dim strSQLFin As String = ""
            ' ORDER BY is added only in this branch. The other branch wraps the text in a UNION
            ' ALL and sorts on the outer select instead.
            If (lSoloPromoAttive) Then
                'Non voglio le promo storicizzate
                strSQL.Append(" ORDER BY")
                strSQL.Append(" PROMO.IDPROMO,")
                strSQL.Append(" PROMO.GRUPPO_PROMO,")
                strSQL.Append(" PROMO.CATEGORIA,")
                strSQL.Append(" PROMO.ARTICOLO")

                ' Only the live tables are read, and every row is tagged 0.
                strSQLFin = strSQL.ToString().Replace("#STATO_STORICO#", "0")
            Else

                ' tutte le promo
                Dim strSQLAttive As String = strSQL.ToString().Replace("#STATO_STORICO#", "0")
                Dim strSQLStorico As String = ""

                ' Archive copy of the same text. A plain string replace renames the three promo
                ' tables to their _ARCHIVE counterparts, while CATEGORIA_ARTICOLI, ARTICOLI and
                ' CODICI_SCONTO stay live. Any new reference to those three promo tables added to
                ' the text is renamed as well.
                strSQLStorico = strSQL.ToString().Replace("#STATO_STORICO#", "1")
                strSQLStorico = strSQLStorico.Replace("PROMO_NOMI", "PROMO_NOMI_ARCHIVE")
                strSQLStorico = strSQLStorico.Replace("PROMO_GRUPPI", "PROMO_GRUPPI_ARCHIVE")
                strSQLStorico = strSQLStorico.Replace("PROMO_DETTAGLI", "PROMO_DETTAGLI_ARCHIVE")

                ' Sorting on STORICIZZATA first puts live rows (0) before archived rows (1). This
                ' decides which row creates a promo whose id exists in both.
                strSQLFin = "SELECT * FROM (" _
                            & strSQLAttive & " UNION ALL " & strSQLStorico _
                            & ") ORDER BY STORICIZZATA, IDPROMO, GRUPPO_PROMO, CATEGORIA, ARTICOLO"
            End If

            Return strSQLFin

        End Function

#End Region

#Region "Utility Function"

        ''' <summary>
        ''' Reads the database clock so that date checks match the SYSDATE used in the queries.
        ''' Falls back to the local clock when the query fails or returns null.
        ''' </summary>
        Private Shared Function GetSysDate(ByVal Connection As IConnection) As DateTime
            Dim dDateTime As DateTime = Date.Now
            Try

                ' DUAL gives a one-row select for reading SYSDATE.
                Dim oRS As IRecordSet = Connection.ExecuteQuery("SELECT SYSDATE AS ADESSO FROM DUAL")
                If (oRS.EOF = False) Then
                    If (oRS.Fields("adesso").IsNull = False) Then
                        dDateTime = oRS.Fields("adesso").Value
                    End If
                End If
                oRS.Close()

            Catch ex As Exception
            End Try

            Return dDateTime
        End Function

        ''' <summary>
        ''' Returns the next value of the promo-counter sequence, or 0 when the query fails or
        ''' returns nothing, so 0 means no value was obtained. Each successful call consumes one
        ''' sequence value.
        ''' </summary>
        Public Shared Function GetNewContatorePromo(ByVal Connection As IConnection) As Long
            Dim lContatore As Long = 0
            Try

                Dim oRS As IRecordSet = Connection.ExecuteQuery("SELECT SEQ_IDPROMO_CONTATORE.NEXTVAL AS CONTATORE_PROMO FROM DUAL")
                If (oRS.EOF = False) Then
                    If (oRS.Fields("contatore_promo").IsNull = False) Then
                        lContatore = oRS.Fields("contatore_promo").Value
                    End If
                End If
                oRS.Close()

            Catch ex As Exception
            End Try

            Return lContatore
        End Function

#End Region

#Region "Lista Promo Da Descrivere Per Lo Scontrino"

        ''' <summary>
        ''' Collects the receipt lines of every promo that has printing enabled, at least one line,
        ''' and a validity window containing the database time. Promo blocks are separated by one
        ''' empty line: promos with lines [x, y] and [z] give x, y, empty, z. On failure, the lines
        ''' gathered so far are returned.
        ''' </summary>
        Public Function GetListaPromoDaStampareSuScontrino(ByVal Connection As IConnection) As List(Of String)

            Dim aryStampaScontrino As List(Of String) = New List(Of String)
            Try

                Dim dSysDate As DateTime = clsPromoValidator.GetSysDate(Connection)
                For Each oKVP As KeyValuePair(Of Long, clsPromo) In oListaPromo
                    Dim oPromo As clsPromo = oKVP.Value
                    If (oPromo.PrintDescScontrino = 1) Then
                        If (Not oPromo.DescrizionePerOgniScontrino Is Nothing) Then
                            If (oPromo.DescrizionePerOgniScontrino.Count > 0) Then
                                If (dSysDate >= oPromo.InizioValidita) Then
                                    ' A FineValidita equal to DateTime.MinValue is treated as
                                    ' having no end date; both bounds are inclusive.
                                    If (oPromo.FineValidita = DateTime.MinValue OrElse oPromo.FineValidita >= dSysDate) Then
                                        If (aryStampaScontrino.Count > 0) Then
                                            aryStampaScontrino.Add("")
                                        End If
                                        For Each sRiga In oPromo.DescrizionePerOgniScontrino
                                            aryStampaScontrino.Add(sRiga)
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception
            End Try

            Return aryStampaScontrino

        End Function

#End Region

#Region "Procedure di Calcolo e Verifica"

        ''' <summary>
        ''' Checks one document against every loaded promo and returns the number of promo ids with
        ''' at least one valid combination. Results replace those of any earlier call and are read
        ''' back through PromoValide and BestPromo.
        ''' </summary>
        Public Function CheckPromozioni(ByVal Documento As clsDocumento, ByVal Connection As IConnection) As Long

            ' PASSO 1: Resetto elementi
            ResetListaPromo()
            Dim iCountCheck As Long = 0

            ' PASSO 2: Verifico le promo
            Dim dSysDate As DateTime = clsPromoValidator.GetSysDate(Connection)
            For Each oKVP As KeyValuePair(Of Long, clsPromo) In oListaPromo
                Dim oPromo As clsPromo = oKVP.Value
                oPromo.ResetPromo()
                ' SINGOLA PROMO INIZIO
                If (dSysDate >= oPromo.InizioValidita) Then
                    If (oPromo.FineValidita = DateTime.MinValue OrElse oPromo.FineValidita >= dSysDate) Then
                        ' SINGOLA PROMO CONTROLLO SE SONO PRESENTI TUTTI GLI ARTICOLI DELLA PROMO NEL DOCUMENTO
                        For Each oGruppo As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi
                            Dim oGruppoPromo As clsGruppoPromo = oGruppo.Value
                            oGruppoPromo.ResetCheckGruppo()
                            ' Only plain rows are offered to the groups; rows already tied to a
                            ' promo (IdPromo not 0) and sub-rows are skipped. Each group's check
                            ' state was reset just before this, so results from a previous
                            ' document do not carry over.
                            For Each oRiga In Documento.Righe
                                Dim oRigaDocumento As clsRigaDocumento = oRiga
                                If (oRigaDocumento.IdPromo = 0 AndAlso oRigaDocumento.SubRiga = 0) Then
                                    oGruppoPromo.CheckAddArticolo(oRigaDocumento)
                                End If
                            Next
                        Next
                        ' SINGOLA PROMO FINE

                        ' Controllo se ci sono altre combo promo disponibili.
                        While (oPromo.VerificaPromo())

                            ' PROMO COMPLETE INIZIO --------------------------------
                            iCountCheck = iCountCheck + 1

                            ' Each time VerificaPromo reports another complete combination, the
                            ' groups assign the articles to discount and the combination is
                            ' recorded below. How many times the loop runs is decided inside
                            ' clsPromo and clsGruppoPromo.
                            For Each oGruppo As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi
                                Dim oGruppoPromo As clsGruppoPromo = oGruppo.Value
                                oGruppoPromo.AssegnaArticoliDaScontare()
                            Next

                            ' Controllo se è gia presente una promo come costo
                            If (oListaPromoValide.ContainsKey(oPromo.IdPromo) = False) Then
                                Dim oAddKVP As List(Of clsPromo) = New List(Of clsPromo)()
                                oAddKVP.Add(New clsPromo(oPromo))
                                oListaPromoValide.Add(oPromo.IdPromo, oAddKVP)
                            Else
                                ' Otherwise, the current combination is compared with each stored
                                ' one. A stored entry counts as the same when its total discount
                                ' is not higher, it has every group of the current promo, and each
                                ' discounted item has an equal item there. Equal means same
                                ' article, percentage, price, quantities, discount value and
                                ' document row.
                                Dim bExistOther As Boolean = False
                                For Each oPromoKVP As clsPromo In oListaPromoValide(oPromo.IdPromo)
                                    ' bSkip starts True when the stored total is higher, so such
                                    ' an entry is never counted as a repeat.
                                    Dim bSkip As Boolean = (oPromoKVP.TotaleScontoPromo > oPromo.TotaleScontoPromo)
                                    If (bSkip = False) Then

                                        For Each oKGruppo As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi
                                            If (oPromoKVP.Gruppi.ContainsKey(oKGruppo.Key) = False) Then
                                                bSkip = True
                                                Exit For
                                            End If
                                            ' Each discounted item of the current group must find
                                            ' an equal item in the stored group; a single missing
                                            ' item marks the stored entry as different.
                                            For Each oKVStoricoGruppo As KeyValuePair(Of Long, clsGruppoPromo.clsPromoCheckQta) In oKGruppo.Value.ListaArticoliScontati
                                                Dim bRowFindEqual As Boolean = False
                                                Dim oStoricoGruppo As clsGruppoPromo.clsPromoCheckQta = oKVStoricoGruppo.Value
                                                For Each oKVStoricoGruppoPromoItem As KeyValuePair(Of Long, clsGruppoPromo.clsPromoCheckQta) In oPromoKVP.Gruppi(oKGruppo.Key).ListaArticoliScontati
                                                    Dim oStoricoGruppoPromoItem As clsGruppoPromo.clsPromoCheckQta = oKVStoricoGruppoPromoItem.Value
                                                    If (oStoricoGruppo.IdArticolo = oStoricoGruppoPromoItem.IdArticolo _
                                                            AndAlso oStoricoGruppo.PercSconto = oStoricoGruppoPromoItem.PercSconto _
                                                            AndAlso oStoricoGruppo.Prezzo = oStoricoGruppoPromoItem.Prezzo _
                                                            AndAlso oStoricoGruppo.Qta = oStoricoGruppoPromoItem.Qta _
                                                            AndAlso oStoricoGruppo.QtaScontata = oStoricoGruppoPromoItem.QtaScontata _
                                                            AndAlso oStoricoGruppo.ValoreSconto = oStoricoGruppoPromoItem.ValoreSconto _
                                                            AndAlso oStoricoGruppo.RefRigaDocumento.Equals(oStoricoGruppoPromoItem.RefRigaDocumento)) Then
                                                        bRowFindEqual = True
                                                        Exit For
                                                    End If
                                                Next
                                                If (bRowFindEqual = False) Then
                                                    bSkip = True
                                                    Exit For
                                                End If
                                            Next
                                            ' Leaves the group loop as soon as one difference is
                                            ' found.
                                            If (bSkip = True) Then Exit For
                                        Next

                                    End If

                                    If (bSkip = False) Then
                                        bExistOther = True
                                        ' A match raises that entry's multiplier instead of
                                        ' storing a duplicate; if several stored entries match,
                                        ' each of them is raised.
                                        oPromoKVP.Moltiplicatore += 1
                                    End If
                                Next

                                ' No stored entry matched, so the combination becomes a new entry.
                                ' For example, three identical combinations give one entry whose
                                ' Moltiplicatore was raised twice, while a different fourth one
                                ' adds a second entry.
                                If (bExistOther = False) Then
                                    oListaPromoValide(oPromo.IdPromo).Add(New clsPromo(oPromo))
                                End If
                            End If
                            ' PROMO COMPLETE FINE --------------------------------

                        End While

                        ' Runs over the whole results dictionary, not only the current promo's
                        ' list. Entries stored for promos checked earlier in this loop are
                        ' therefore passed to ApplicaMoltiplicatore again here.
                        For Each oKVPPromoValide As KeyValuePair(Of Long, List(Of clsPromo)) In oListaPromoValide
                            For Each oPromoMoltiplicatore As clsPromo In oKVPPromoValide.Value
                                oPromoMoltiplicatore.ApplicaMoltiplicatore()
                            Next
                        Next
                    End If
                End If

            Next

            Return oListaPromoValide.Count

        End Function

#End Region

        ''' <summary>
        ''' Holds the results of the last CheckPromozioni call; ResetListaPromo replaces this
        ''' dictionary rather than clearing it.
        ''' </summary>
        Public ReadOnly Property PromoValide As Dictionary(Of Long, List(Of clsPromo))
            Get
                Return Me.oListaPromoValide
            End Get
        End Property

        ''' <summary>
        ''' Sums TotaleScontoPromo over all entries of each promo id and returns the list with the
        ''' highest strictly positive sum, or Nothing when no sum is above 0. On a tie, the first
        ''' list met while enumerating wins, because a later one must be strictly greater. For
        ''' example, sums of 5 for promo 10 and 4 for promo 20 return promo 10's list.
        ''' </summary>
        Public ReadOnly Property BestPromo As List(Of clsPromo)
            Get
                Dim oBestPromo As List(Of clsPromo) = Nothing
                Dim dTotScontoBestPromo As Decimal = 0

                For Each oPromo As KeyValuePair(Of Long, List(Of clsPromo)) In Me.PromoValide

                    Dim dTotScontoSingolaPromo As Decimal = 0
                    For Each oSinglePromo As clsPromo In oPromo.Value
                        dTotScontoSingolaPromo += oSinglePromo.TotaleScontoPromo
                    Next

                    If (dTotScontoSingolaPromo > 0) Then
                        If (oBestPromo Is Nothing) Then
                            oBestPromo = oPromo.Value
                            dTotScontoBestPromo = dTotScontoSingolaPromo
                        Else
                            If (dTotScontoSingolaPromo > dTotScontoBestPromo) Then
                                oBestPromo = oPromo.Value
                                dTotScontoBestPromo = dTotScontoSingolaPromo
                            End If
                        End If
                    End If
                Next

                Return oBestPromo
            End Get
        End Property

    End Class
End Namespace
