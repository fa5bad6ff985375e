' Imports articles into the local database from another Oracle database. The import menu item
' offers three choices: a file, another database, or quit. The database path opens a source
' connection through the connect form and lists the source's active articles in a checklist. For
' each checked key it rebuilds the article from source rows (units, category, stock mode, causals,
' image, current base price) and inserts it locally. Helper functions map source values to local
' ids by description: duplicate articles, categories, and VAT by percentage plus description.
' Inserts run in the order article, causals, price list header, price rows, image, because each
' later insert needs an id returned by an earlier one.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

#Region "Variabili Private"
#End Region

#Region "Eventi Pubblici"

    ''' <summary>
    ''' The handler goes on if either editing or importing is enabled, and returns only when both
    ''' are disabled. "DB" runs the database import here. "FILE" passes the work to whatever handles
    ''' ImportazioneDaFileClicked. Any other result, including "EXIT", does nothing.
    ''' </summary>
    Private Sub ToolStripMenuItemART_IMPORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_IMPORT.Click
        If Not Me.IsEditArticoliEnabled() AndAlso Not Me.IsImportArticoliEnabled() Then Exit Sub

        Dim oBtnCollection As New Collection
        Dim cTypeFile As String
        oBtnCollection.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Da file", "FILE"))
        oBtnCollection.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Da altro database", "DB"))
        oBtnCollection.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))
        ' Returns the key of the chosen option, so the comparisons below test "DB" and "FILE"
        ' rather than the visible captions.
        cTypeFile = BoxMsgBox.MessageMenuFreeResult("Menu", "Importazione", oBtnCollection)
        If cTypeFile = "DB" Then
            Me.ImportFromDB()
            Exit Sub
        ElseIf cTypeFile = "FILE" Then
            RaiseEvent ImportazioneDaFileClicked(Me)
            Exit Sub
        Else
            Exit Sub
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Copies the selected source articles into the local database one at a time. Errors while
    ''' importing an article or listing articles are shown, others are swallowed, and the
    ''' function returns no value.
    ''' </summary>
    Private Function ImportFromDB()
        ' The source connection is created outside any Try so that the Finally at the end can
        ' always test its State, even when the connect form or Open fails.
        Dim oConSource As IConnection = New Priradex.Data.oracle.CConnectionOracle

        Try
            Dim oResult As New DialogResult
            ' The result starts as Abort before it is handed to the connect form; only the
            ' returned connection name decides what happens next.
            oResult = DialogResult.Abort
            Dim cNomeConnessione As String
            cNomeConnessione = frmConnect.OpenConnectionForm(True, oResult)
            ' An empty name means no source was chosen. The connection then stays closed, and the
            ' State check below skips the whole import without any message.
            If cNomeConnessione <> "" Then
                oConSource.ConnectionString = "user=evolution;password=<password>;data source=" & cNomeConnessione & ";"
                Try
                    ' An Open failure is swallowed and leaves the connection closed, so the
                    ' outcome is the same silent skip as choosing no source.
                    oConSource.Open()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            ' Everything below, including the final reload of local lists, runs only when the
            ' source opened successfully.
            If oConSource.State = ConnectionState.Open Then
                'Elenco articoli selezionati da importare
                Dim cCollArticoliKey As New Collection
                ' Only articles with idstato 0 whose category row has idstato_riga 0 are offered.
                ' The label is the category description, three spaces, then the article
                ' description, sorted so the checklist groups articles by category. The option
                ' value is idarticolo, which becomes the key used by every query in the loop.
                Dim cSQL As String = "select a.idarticolo, c.descr||'   '||a.descr as descr from articoli a, categoria_articoli c where a.idstato = 0 and c.idstato_riga = 0 and a.idcategoria = c.idcategoria order by c.descr, a.descr"
                Dim oRsArticoli As IRecordSet = oConSource.ExecuteQuery(cSQL)
                If oRsArticoli.EOF = False Then
                    Dim oMenuChecks As New frmMenuChecks

                    While oRsArticoli.EOF = False
                        oMenuChecks.AddOption(oRsArticoli.Fields("descr").Value.ToString, oRsArticoli.Fields("idarticolo").Value.ToString)
                        oRsArticoli.MoveNext()
                    End While
                    ' If the checklist is cancelled, the key collection stays empty and the import
                    ' loop is skipped. The source is still closed and the local lists are still
                    ' reloaded.
                    If oMenuChecks.ShowDialog = DialogResult.OK Then
                        cCollArticoliKey = oMenuChecks.SelectedItems
                    End If
                End If
                ' The listing recordset is closed here whether or not it returned rows, because
                ' the variable is reused for each article in the loop.
                oRsArticoli.Close()

                'Elenco degli articoli da importare
                If cCollArticoliKey.Count > 0 Then
                    ' The progress form is shown modelessly. DoEvents lets it paint before the
                    ' long synchronous loop starts, and InfoText is updated at each stage.
                    Dim oFormMessage As New frmProgressBar
                    oFormMessage.ApplyHourglassImage()
                    oFormMessage.InfoText = "Caricamento..."
                    oFormMessage.Show()
                    Application.DoEvents()

                    Try
                        Dim cImportArticolo As Boolean = False
                        Dim cIDCategoria As Long = 0
                        Dim cIDPrezzo As Long = 0
                        ' Each key is handled inside its own Try. A failure shows a message naming
                        ' the key and moves on to the next one, while anything already committed
                        ' for earlier articles or stages stays in the local database.
                        For Each cKeyArticolo As String In cCollArticoliKey
                            Try

                            ' The gate flag and the two ids are declared outside the loop, so they
                            ' are reset here to keep values from leaking from the previous
                            ' article.
                            cImportArticolo = False
                            cIDCategoria = 0
                            cIDPrezzo = 0

                            ' A fresh article with id 0 is bound to the local connection oCon. It
                            ' is filled from source rows and gets its real id only from the insert
                            ' further down.
                            Dim clsArt As New clsArticolo(0, oCon)
                            cSQL = "select a.* from articoli a where a.idarticolo = " & cKeyArticolo
                            oRsArticoli = oConSource.ExecuteQuery(cSQL)
                            ' cImportArticolo gates every later stage. Each check sets it to False
                            ' on failure, later blocks test it before running, and the last
                            ' InfoText written explains why the article was skipped.
                            cImportArticolo = (oRsArticoli.EOF = False)
                            If cImportArticolo = True Then
                                ' *** Controllo Duplicazione articolo già presente
                                oFormMessage.InfoText = "Controllo duplicazione " & clsArt.Descr & " ..."
                                oFormMessage.Refresh()
                                Me.Refresh()
                                ' A duplicate is any local article whose description equals the
                                ' trimmed source description, whatever its state. A duplicate is
                                ' skipped entirely and is never updated.
                                cImportArticolo = (Import_ExistDescArticolo(oRsArticoli.Fields("descr").Value.ToString.Trim(), oCon) = False)
                                If cImportArticolo = False Then oFormMessage.InfoText = "Prodotto già presente nel database locale " & oRsArticoli.Fields("descr").Value.ToString
                            Else
                                oFormMessage.InfoText = "Impossibile determinare l'articolo con codice " & cKeyArticolo & " sul database remoto."
                            End If

                            If cImportArticolo = True Then
                                ' The source category is found through the article row's
                                ' idcategoria. This needs oRsArticoli still open, which is why
                                ' that recordset is closed only after the field copy below.
                                Dim cSQLCat As String = "select * from CATEGORIA_ARTICOLI where IDCATEGORIA = " & oRsArticoli.Fields("idcategoria").Value.ToString
                                Dim oRsCat As IRecordSet = oConSource.ExecuteQuery(cSQLCat)
                                cImportArticolo = (oRsCat.EOF = False)
                                If cImportArticolo = True Then
                                    ' *** Controllo Categoria articolo già presente
                                    oFormMessage.InfoText = "Controllo categoria " & oRsCat.Fields("descr").Value.ToString
                                    ' Maps the source category to a local one by description. A
                                    ' result of 0 means there is no local category with that
                                    ' description, and the article is then not imported.
                                    cIDCategoria = Import_GetIdCategoriaFromDescr(oRsCat, oCon)
                                    cImportArticolo = (cIDCategoria > 0)
                                    If cImportArticolo = False Then oFormMessage.InfoText = "Impossibile determinare la categoria sul database remoto e crearla localmente"
                                Else
                                    oFormMessage.InfoText = "Impossibile determinare la categoria sul database remoto"
                                End If
                            End If

                            If cImportArticolo = True Then
                                ' *** Inizializzazione campi anagrafica Articolo
                                Try
                                    ' Description, name, unit, unit scale, barcode and category
                                    ' share one Try. If one throws, for example CLng on a null
                                    ' idudm, the assignments after it in this block are skipped
                                    ' and the import continues with the object's defaults.
                                    clsArt.Descr = CStr(IIf(oRsArticoli.Fields("descr").IsNull, "", oRsArticoli.Fields("descr").Value.ToString))
                                    clsArt.Nome = CStr(IIf(oRsArticoli.Fields("nome").IsNull, "", oRsArticoli.Fields("nome").Value.ToString))
                                    clsArt.Udm = New clsUDM(CLng(oRsArticoli.Fields("idudm").Value), oCon)
                                    clsArt.ScalaUdm = New clsScalaUDM(Long.Parse(oRsArticoli.Fields("idudm").Value.ToString), Long.Parse(oRsArticoli.Fields("scala_udm").Value.ToString), oCon)
                                    clsArt.BarCode = CStr(IIf(oRsArticoli.Fields("bar_code").IsNull, "", oRsArticoli.Fields("bar_code").Value.ToString))
                                    clsArt.Categoria = New clsCategoriaArticolo(cIDCategoria, oCon)
                                Catch ex As Exception

                                End Try

                                Try
                                    ' A null decimali gives 0, but a value that cannot be
                                    ' converted falls back to 2.
                                    clsArt.Decimali = CLng(IIf(oRsArticoli.Fields("decimali").IsNull, 0, oRsArticoli.Fields("decimali").Value))
                                Catch ex As Exception
                                    clsArt.Decimali = 2
                                End Try

                                Try
                                    ' IIf evaluates both arguments, so the comparison with 1 runs
                                    ' even when the field is null. If that throws, the Catch sets
                                    ' False. Only a stored value equal to 1 gives True.
                                    clsArt.PrezzoVariabile = CBool(IIf(oRsArticoli.Fields("prezzo_variabile").IsNull(), False, oRsArticoli.Fields("prezzo_variabile").Value = 1))
                                Catch ex As Exception
                                    clsArt.PrezzoVariabile = False
                                End Try

                                Try
                                    clsArt.ValoreBollato = CBool(IIf(oRsArticoli.Fields("valore_bollato").IsNull(), False, oRsArticoli.Fields("valore_bollato").Value = 1))
                                Catch ex As Exception
                                    clsArt.ValoreBollato = False
                                End Try

                                Try
                                    ' The source flag is inverted: 0 means sellable and any other
                                    ' value means not sellable. Null gives False, while a
                                    ' conversion failure gives True. The insert below inverts it
                                    ' back, so a source 0 is written locally as 0.
                                    clsArt.Vendibile = CBool(IIf(oRsArticoli.Fields("vendibile").IsNull(), False, oRsArticoli.Fields("vendibile").Value = 0))
                                Catch ex As Exception
                                    clsArt.Vendibile = True
                                End Try
                                Try
                                    ' A null or invalid idtipo_giacenza makes CLng throw, and
                                    ' stock type 0 is used instead.
                                    clsArt.TipoGiacenza = New clsTipoGiacenza(CLng(oRsArticoli.Fields("idtipo_giacenza").Value), oCon)
                                Catch ex As Exception
                                    clsArt.TipoGiacenza = New clsTipoGiacenza(0, oCon)
                                End Try

                                ' The image and bill of materials are cleared (the image may be
                                ' reloaded below), the article is enabled, and the scale flag is
                                ' turned off. ListiniArticolo starts as a new empty collection, so
                                ' only the list built in this method gets inserted.
                                clsArt.Image = Nothing
                                clsArt.DistintaBase = Nothing
                                clsArt.Enable = True
                                clsArt.FlagBilancia = False

                                clsArt.ListiniArticolo = New Collection
                            End If
                            ' Closed once every field has been read, whether or not the article is
                            ' still being imported; the variable is reused for the causal queries.
                            oRsArticoli.Close()

                            If cImportArticolo = True Then
                                ' *** Caricamento Modalità Giacenza articolo
                                If cImportArticolo = True AndAlso clsArt.TipoGiacenza.Gestibile = True Then
                                    oFormMessage.InfoText = "Caricamento Modalità Giacenza " & clsArt.Descr & " ..."
                                    cSQL = "select idtipo_causale from articoli_tipo_causale where tipo_movimento = 'E' and idarticolo = " & cKeyArticolo
                                    oRsArticoli = oConSource.ExecuteQuery(cSQL)
                                    If oRsArticoli.EOF = False AndAlso oRsArticoli.Fields("idtipo_causale").IsNull = False Then
                                        Dim oCauEnt As New clsTipoCausale(CLng(oRsArticoli.Fields("idtipo_causale").Value), oCon)
                                        clsArt.TipoCausaleEnt = oCauEnt
                                    End If
                                    oRsArticoli.Close()

                                    cSQL = "select idtipo_causale from articoli_tipo_causale where tipo_movimento = 'U' and idarticolo = " & cKeyArticolo
                                    oRsArticoli = oConSource.ExecuteQuery(cSQL)
                                    If oRsArticoli.EOF = False AndAlso oRsArticoli.Fields("idtipo_causale").IsNull = False Then
                                        Dim oCauUsc As New clsTipoCausale(CLng(oRsArticoli.Fields("idtipo_causale").Value), oCon)
                                        clsArt.TipoCausaleUsc = oCauUsc
                                    End If
                                    oRsArticoli.Close()
                                End If


                                If cImportArticolo = True Then
                                    ' *** Caricamento Immagine Articolo
                                    oFormMessage.InfoText = "Caricamento Immagine " & clsArt.Descr & " ..."
                                    Dim MsByte As System.IO.MemoryStream
                                    ' Only the immagine_small column of the first image row is
                                    ' used. Its bytes are wrapped in a MemoryStream and decoded
                                    ' with Image.FromStream, and a decode failure ends this
                                    ' article through the per-article Catch.
                                    Dim cSQLImg As String = "select * from immagini_articolo where idarticolo = " & cKeyArticolo
                                    Dim oRsImg As IRecordSet = oConSource.ExecuteQuery(cSQLImg)
                                    If oRsImg.EOF = False AndAlso oRsImg.Fields("immagine_small").IsNull() = False Then
                                        Dim First() As Byte = CType(oRsImg.Fields("immagine_small").Value, Byte())
                                        MsByte = New System.IO.MemoryStream(First)
                                        clsArt.Image = Image.FromStream(MsByte)
                                    End If
                                    oRsImg.Close()
                                End If


                                If cImportArticolo = True Then
                                    ' *** Caricamento Listino articolo

                                    oFormMessage.InfoText = "Caricamento Listini " & clsArt.Descr & " ..."
                                    ' One price list object per article, with zero ids and the
                                    ' local default currency rather than the source currency
                                    ' column.
                                    Dim clsListinoArticolo As New ClassiArticoli.clsListinoArticolo(0, 0, 0, 0, ClassiArticoli.clsValuta.GetValutaDefault(oCon).IdValuta, oCon)

                                    ' Selects rows of the base list (idtipo_listino 0 and
                                    ' idanagrafica 0) that are active (idstato 0) and valid now:
                                    ' started on or before sysdate, with no end or an end on or
                                    ' after sysdate. Missing qta_uni becomes 1 in the query, and
                                    ' only the first returned row is used below.
                                    Dim cSQLListini As String = "select la.idvaluta ," _
                                                                                                            & " nvl(l.qta_uni,1) as qta_uni," _
                                                                                                            & " l.importo," _
                                                                                                            & " l.imponibile," _
                                                                                                            & " l.val_iva," _
                                                                                                            & " l.idiva," _
                                                                                                            & " i.perc," _
                                                                                                            & " i.descr" _
                                                                                                            & " from listini_articoli la," _
                                                                                                            & " listino l," _
                                                                                                            & " iva i" _
                                                                                                            & " where " _
                                                                                                            & " la.idtipo_listino = 0 and " _
                                                                                                            & " la.idanagrafica = 0 and " _
                                                                                                            & " la.idarticolo = " & cKeyArticolo & " and " _
                                                                                                            & " l.idstato = 0 and " _
                                                                                                            & " l.inizio_idprezzo <= sysdate and " _
                                                                                                            & " (l.fine_idprezzo is null or l.fine_idprezzo >= sysdate) and " _
                                                                                                            & " l.idlistino = la.idlistino and " _
                                                                                                            & "l.idiva = i.idiva"
                                    Dim oRsListini As IRecordSet = oConSource.ExecuteQuery(cSQLListini)
                                    If oRsListini.EOF = False Then
                                        ' *** Inizializzazione Iva e Listino
                                        Dim nPercIva As Decimal = CDec(oRsListini.Fields("perc").Value)
                                        Dim cDescIva As String = oRsListini.Fields("descr").Value.ToString
                                        ' The local VAT is looked up by percentage and
                                        ' description, then by percentage alone. If neither
                                        ' matches, the source idiva is used unchanged.
                                        Dim IDiva As Long = GetIdIvaPercDesc(nPercIva, cDescIva)
                                        If IDiva = 0 Then
                                            IDiva = CLng(oRsListini.Fields("idiva").Value)
                                        End If
                                        clsArt.Iva = New clsIVA(IDiva, oCon, False)
                                        ' The price row takes net, VAT id, gross and VAT amount
                                        ' from the source strings, parsed with Decimal.Parse in
                                        ' the current culture.
                                        Dim oListAtt As New clsListino(Decimal.Parse(oRsListini.Fields("imponibile").Value.ToString), IDiva, Decimal.Parse(oRsListini.Fields("importo").Value.ToString), Decimal.Parse(oRsListini.Fields("val_iva").Value.ToString), oCon)
                                        oListAtt.QtaUni = CDec(IIf(oRsListini.Fields("qta_uni").IsNull = True, 1, Decimal.Parse(oRsListini.Fields("qta_uni").Value.ToString)))
                                        clsListinoArticolo.Listini.Add(oListAtt)
                                    End If
                                    oRsListini.Close()

                                    ' The list header is added even when no price row was found,
                                    ' so the article still gets a listini_articoli row with no
                                    ' listino rows under it.
                                    clsArt.ListiniArticolo.Add(clsListinoArticolo)
                                End If

                                If cImportArticolo = True Then
                                    oFormMessage.InfoText = "Inserimento Articolo " & clsArt.Descr & " ..."
                                    ' *** Inserimento articolo
                                    Dim cSQLArt As String = "insert into articoli "
                                    cSQLArt &= " ("
                                    cSQLArt &= " DESCR,"
                                    cSQLArt &= " NOME,"
                                    cSQLArt &= " BAR_CODE,"
                                    cSQLArt &= " IDUDM,"
                                    cSQLArt &= " SCALA_UDM,"
                                    cSQLArt &= " IDCATEGORIA,"
                                    cSQLArt &= " IDMODELLO_ARTICOLO,"
                                    cSQLArt &= " IDMODELLO_LISTINO,"
                                    cSQLArt &= " IDSTATO,"
                                    cSQLArt &= " IDTIPO_GIACENZA,"
                                    cSQLArt &= " IDFLAG_SERIALE,"
                                    cSQLArt &= " IDCRITERIO,"
                                    cSQLArt &= " VENDIBILE,"
                                    cSQLArt &= " DECIMALI,"
                                    cSQLArt &= " PREZZO_VARIABILE,"
                                    cSQLArt &= " VALORE_BOLLATO,"
                                    cSQLArt &= " DATA_INS,"
                                    cSQLArt &= " DATA_AGG"
                                    cSQLArt &= " )"
                                    cSQLArt &= " values"
                                    cSQLArt &= " ("
                                    ' Quotes are doubled so the text can sit inside SQL string
                                    ' literals. A blank barcode is written as null instead of an
                                    ' empty string.
                                    cSQLArt &= " '" & clsArt.Descr.Trim().Replace("'", "''") & "',"
                                    cSQLArt &= " '" & clsArt.Nome.Trim().Replace("'", "''") & "',"
                                    If Not clsArt.BarCode.Trim() = "" Then
                                        cSQLArt &= " '" & clsArt.BarCode.Replace("'", "''") & "',"
                                    Else
                                        cSQLArt &= " null,"
                                    End If
                                    cSQLArt &= " " & clsArt.Udm.IdUdm.ToString & ","
                                    cSQLArt &= " " & clsArt.ScalaUdm.ScalaUdm.ToString & ","
                                    cSQLArt &= " " & clsArt.Categoria.IdCategoria.ToString & ","
                                    ' IDMODELLO_ARTICOLO, IDMODELLO_LISTINO and IDSTATO are
                                    ' written as 0. The IDTIPO_GIACENZA column then gets 1 when
                                    ' the stock type is manageable and 0 otherwise.
                                    cSQLArt &= " 0,"
                                    cSQLArt &= " 0,"
                                    cSQLArt &= " 0,"
                                    cSQLArt &= " " & If(clsArt.TipoGiacenza.Gestibile, "1", "0") & ","
                                    ' Serializzabile is not read from the source in this method,
                                    ' so its value comes from the freshly built article object.
                                    cSQLArt &= " " & If(clsArt.Serializzabile = True, "1", "0") & ","
                                    cSQLArt &= " 0,"
                                    ' Writes the inverse of Vendibile: a sellable article is
                                    ' stored as 0, matching how the source flag was read.
                                    cSQLArt &= " " & If(clsArt.Vendibile = True, "0", "1") & ","
                                    cSQLArt &= " " & clsArt.Decimali.ToString & ","
                                    If clsArt.PrezzoVariabile = True Then
                                        cSQLArt &= " 1,"
                                    Else
                                        cSQLArt &= " 0,"
                                    End If
                                    cSQLArt &= " " & If(clsArt.ValoreBollato = True, "1", "0") & ","
                                    cSQLArt &= " sysdate,"
                                    cSQLArt &= " sysdate"
                                    cSQLArt &= " )"
                                    ' The value returned for the IDARTICOLO column is taken as the
                                    ' new local id. The causal and price list inserts use it as
                                    ' their foreign key, and the image save needs it too.
                                    clsArt.IdArticolo = Convert.ToInt64(oCon.ExecuteNonQuery(cSQLArt, "IDARTICOLO", False))
                                    ' Committed at once, so a failure in any later stage leaves
                                    ' the article row in place without its causals, prices or
                                    ' image.
                                    oCon.ExecuteNonQuery("commit", False)


                                    ' The entry causal is inserted and committed before the exit
                                    ' causal, each as its own statement using the causal objects
                                    ' loaded from the source.
                                    If clsArt.TipoGiacenza.Gestibile = True Then
                                        oFormMessage.InfoText = "Inserimento Gestione giacenza " & clsArt.Descr & " ..."
                                        ' *** Caricamento Articolo Causale - Entrata
                                        Dim cSQLCauEnt As String = "insert into articoli_tipo_causale "
                                        cSQLCauEnt &= " ("
                                        cSQLCauEnt &= " idarticolo,"
                                        cSQLCauEnt &= " tipo_movimento,"
                                        cSQLCauEnt &= " idtipo_causale"
                                        cSQLCauEnt &= " )"
                                        cSQLCauEnt &= " values"
                                        cSQLCauEnt &= " ("
                                        cSQLCauEnt &= " " & clsArt.IdArticolo.ToString & ","
                                        cSQLCauEnt &= " 'E',"
                                        cSQLCauEnt &= " " & clsArt.TipoCausaleEnt.IdTipoCausale.ToString
                                        cSQLCauEnt &= " )"
                                        oCon.ExecuteNonQuery(cSQLCauEnt, False)
                                        oCon.ExecuteNonQuery("commit", False)

                                        ' *** Caricamento Articolo Causale - Uscita
                                        Dim cSQLCauUsc As String = "insert into articoli_tipo_causale "
                                        cSQLCauUsc &= " ("
                                        cSQLCauUsc &= " idarticolo,"
                                        cSQLCauUsc &= " tipo_movimento,"
                                        cSQLCauUsc &= " idtipo_causale"
                                        cSQLCauUsc &= " )"
                                        cSQLCauUsc &= " values"
                                        cSQLCauUsc &= " ("
                                        cSQLCauUsc &= " " & clsArt.IdArticolo.ToString & ","
                                        cSQLCauUsc &= " 'U',"
                                        cSQLCauUsc &= " " & clsArt.TipoCausaleUsc.IdTipoCausale.ToString
                                        cSQLCauUsc &= " )"
                                        oCon.ExecuteNonQuery(cSQLCauUsc, False)
                                        oCon.ExecuteNonQuery("commit", False)

                                    End If


                                    oFormMessage.InfoText = "Inserimento Listini " & clsArt.Descr & " ..."
                                    ' Each price list object gets a header row whose idlistino
                                    ' comes from seq_idlistino.nextval. The returned id is kept in
                                    ' cIDPrezzo to link the price rows inserted just after it.
                                    For Each oListino As ClassiArticoli.clsListinoArticolo In clsArt.ListiniArticolo
                                        Dim cSQLListinoTestata As String = "insert into listini_articoli"
                                        cSQLListinoTestata &= " ("
                                        cSQLListinoTestata &= " idlistino,"
                                        cSQLListinoTestata &= " idarticolo,"
                                        cSQLListinoTestata &= " idanagrafica,"
                                        cSQLListinoTestata &= " idtipo_listino,"
                                        cSQLListinoTestata &= " idvariante,"
                                        cSQLListinoTestata &= " idvaluta"

                                        cSQLListinoTestata &= " )"
                                        cSQLListinoTestata &= " values"
                                        cSQLListinoTestata &= " ("
                                        cSQLListinoTestata &= " seq_idlistino.nextval,"
                                        cSQLListinoTestata &= " " & clsArt.IdArticolo.ToString & ","
                                        cSQLListinoTestata &= " 0,"
                                        cSQLListinoTestata &= " 0,"
                                        cSQLListinoTestata &= " 0,"
                                        ' The currency id is text, so it is quoted and any quotes
                                        ' in it are doubled.
                                        cSQLListinoTestata &= " '" & oListino.Valuta.IdValuta.Replace("'", "''") & "'"
                                        cSQLListinoTestata &= " )"
                                        Try
                                            ' Logging errors are swallowed so that logging can
                                            ' never stop the insert.
                                            clsListino.LogCambioListino(oCon, "ToolStripMenuItemART_IMPORT (LISTINI_ARTICOLI) cSQ = " & cSQLListinoTestata, Nothing)
                                        Catch ex As Exception

                                        End Try
                                        cIDPrezzo = Convert.ToInt64(oCon.ExecuteNonQuery(cSQLListinoTestata, "idlistino", False))
                                        oCon.ExecuteNonQuery("commit", False)

                                        ' Each price row is stored as active (idstato 0), starting
                                        ' at sysdate, with no minimum or maximum quantity. Decimal
                                        ' commas become dots so Oracle accepts the literals; for
                                        ' example, a net of 12,5 is written as 12.5.
                                        For Each lLis As ClassiArticoli.clsListino In oListino.Listini
                                            Dim cSQLListino As String = "insert into listino "
                                            cSQLListino &= " ("
                                            cSQLListino &= " idstato,"
                                            cSQLListino &= " idlistino,"
                                            cSQLListino &= " imponibile,"
                                            cSQLListino &= " importo,"
                                            cSQLListino &= " val_iva,"
                                            cSQLListino &= " idiva,"
                                            cSQLListino &= " qta_min,"
                                            cSQLListino &= " qta_max,"
                                            cSQLListino &= " qta_uni,"
                                            cSQLListino &= " prezzo_variabile,"
                                            cSQLListino &= " inizio_idprezzo,"
                                            cSQLListino &= " fine_idprezzo,"
                                            cSQLListino &= " arrotondamento"
                                            cSQLListino &= " )"
                                            cSQLListino &= " values"
                                            cSQLListino &= " ("
                                            cSQLListino &= " 0,"
                                            cSQLListino &= " " & cIDPrezzo.ToString & ","
                                            cSQLListino &= " " & lLis.Netto.ToString.Replace(",", ".") & ","
                                            cSQLListino &= " " & lLis.Lordo.ToString.Replace(",", ".") & ","
                                            cSQLListino &= " " & lLis.ValIva.ToString.Replace(",", ".") & ","
                                            cSQLListino &= " " & lLis.Iva.IdIva.ToString & ","
                                            cSQLListino &= " null,"
                                            cSQLListino &= " null,"
                                            cSQLListino &= " " & lLis.QtaUni.ToString.Replace(",", ".") & ","
                                            cSQLListino &= " " & If(lLis.PrezzoVariabile = True, "1", "0") & ","
                                            cSQLListino &= " sysdate,"
                                            ' A date equal to Nothing (the default date) writes
                                            ' null. Any other date is formatted as dd-MM-yyyy
                                            ' HH.mm.ss and parsed back with the matching Oracle
                                            ' mask DD-MM-YYYY HH24.MI.SS.
                                            If lLis.FineIdPrezzo = Nothing Then
                                                cSQLListino &= " null,"
                                            Else
                                                cSQLListino &= " to_date('" & Format(lLis.FineIdPrezzo, "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                            End If
                                            cSQLListino &= lLis.Arrotondamento.ToString.Replace(",", ".")
                                            cSQLListino &= " )"
                                            Try
                                                ' Price row logging and inserts go through the
                                                ' control's Connection property rather than oCon,
                                                ' and no commit statement follows them here. The
                                                ' returned IDPREZZO is stored back on the price
                                                ' object.
                                                clsListino.LogCambioListino(Connection, "ToolStripMenuItemART_IMPORT (LISTINI_ARTICOLI) cSQ = " & cSQLListino, lLis)
                                            Catch ex As Exception

                                            End Try
                                            lLis.IdPrezzo = Convert.ToInt64(Connection.ExecuteNonQuery(cSQLListino, "IDPREZZO", False))
                                        Next
                                    Next

                                    oFormMessage.InfoText = "Inserimento Immagine " & clsArt.Descr & " ..."
                                    ' The image is saved last, after IdArticolo has been set by
                                    ' the insert.
                                    clsArt.SaveImageArticolo()
                                End If
                            End If
                            Catch ex As Exception
                                ' The message names the source key, because the article
                                ' description may not have been read when the error happened.
                                BoxMsgBox.Message("Errore nell'importazione dell'articolo " & cKeyArticolo & ": " & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                            End Try
                        Next
                    Catch ex As Exception

                    End Try
                    ' The progress form is closed and disposed only after the loop; the outer Try
                    ' around the loop swallows any error that escapes it.
                    oFormMessage.Close()
                    oFormMessage.Dispose()
                End If
                ' The source is closed first, then the local category and article lists are
                ' reloaded with empty filters so the imported articles appear.
                oConSource.Close()
                LoadCategorie("")
                LoadArticoli("", 0, False)
            End If
        Catch ex As Exception
            ' Errors from listing or closing are shown here, and the Finally closes the source if
            ' it is still open.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        Finally
            If oConSource.State = ConnectionState.Open Then oConSource.Close()
        End Try
    End Function

    ''' <summary>
    ''' Finds a local VAT id: first by exact percentage and description, then by percentage alone,
    ''' taking the first row found. The percentage is written with a dot, so 22,5 becomes 22.5. With
    ''' no match it warns the user and returns 0, and any error also returns 0; the caller then
    ''' falls back to the source id.
    ''' </summary>
    Private Function GetIdIvaPercDesc(ByVal nPer As Decimal, ByVal cDesc As String) As Long
        Dim IDIva As Long = 0
        Try
            Dim cSQL As String = "select * from iva where perc = " & nPer.ToString.Replace(",", ".") & " and descr = '" & cDesc.Replace("'", "''") & "'"
            Dim oRsIva As IRecordSet = Me.Connection.ExecuteQuery(cSQL)
            If oRsIva.EOF = True Then
                oRsIva.Close()
                cSQL = "select * from iva where perc = " & nPer.ToString.Replace(",", ".")
                oRsIva = Me.Connection.ExecuteQuery(cSQL)
            End If
            If Not oRsIva.EOF Then
                IDIva = CLng(oRsIva.Fields("idiva").Value)
            Else
                BoxMsgBox.Message("Attenzione IVA importata non presente, rettificare l'iva dell'articolo dall'appsita maschera.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End If
            oRsIva.Close()
        Catch ex As Exception

        End Try
        Return IDIva
    End Function

    ''' <summary>
    ''' Returns True when at least one local article, in any state, has exactly this description.
    ''' Only the caller trims the text, so local descriptions are compared as they are stored.
    ''' </summary>
    Private Function Import_ExistDescArticolo(ByVal cDesc As String, ByVal Connessione As IConnection) As Boolean
        Dim cSQL As String = "select * from articoli where descr = '" & cDesc.Replace("'", "''") & "'"
        Dim oRs As IRecordSet
        oRs = Connessione.ExecuteQuery(cSQL)
        Dim cRet As Boolean = (oRs.EOF = False)
        oRs.Close()
        Return cRet
    End Function

    ''' <summary>
    ''' Reads the description from the current row of the source category recordset, which must be
    ''' positioned on a row. It returns the first local category with the same description, or 0
    ''' when none exists or its id is null. Nothing is created locally.
    ''' </summary>
    Private Function Import_GetIdCategoriaFromDescr(ByVal oRSCategoria As IRecordSet, ByVal Connessione As IConnection) As Long
        Dim cSQL As String = "select * from categoria_articoli where descr = '" & oRSCategoria.Fields("descr").Value.ToString.Replace("'", "''") & "'"
        Dim oRs As IRecordSet
        oRs = Connessione.ExecuteQuery(cSQL)
        Dim cIdCategoria As Long = 0
        If oRs.EOF = False AndAlso oRs.Fields("idcategoria").IsNull = False Then
            cIdCategoria = CLng(oRs.Fields("idcategoria").Value)
        End If
        oRs.Close()
        Return cIdCategoria
    End Function

End Class
