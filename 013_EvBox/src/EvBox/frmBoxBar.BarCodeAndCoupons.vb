' Turns a scanned code into a till action and manages the on-screen barcode panel that receives
' scanner input. BarCodeTryToSale strips line breaks from the code and tries each interpretation
' in a fixed order, stopping at the first that succeeds. The order is: a "VEN" code, which is
' rewritten into an "ORD" code; an "ORD" code, which imports sale lines into the current document;
' a card number; "9998"/"9997" withdrawal codes; a seller code; a "BRS" coupon; an article barcode
' or catalogue code; and finally a card number again. The coupon methods keep ListaCoupon in step
' with the document's value discount.
Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region " Barcode Event "


    ''' <summary>
    ''' Each tick makes sure scanner input has somewhere to land. If the panel is disabled, it is
    ''' opened off-screen; on every tick, focus is returned to txtBarCode if it has lost it.
    ''' </summary>
    Private Sub TimerBARCODE_Auto_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerBARCODE_Auto.Tick
        If pnlBarCode.Enabled = False Then
            btnBarCode.LastPressed = True
            pctBarCodeFound.Image = ImageListBarCodeSearch.Images(0)
            ' Negative Top and Left put the panel outside the visible area, so the text box can
            ' hold focus and take scans without the panel covering the screen.
            pnlBarCode.Top = 0 - (pnlBarCode.Height + 100)
            pnlBarCode.Left = 0 - (pnlMAIN.Width + 100)
            pnlBarCode.Visible = True
            pnlBarCode.Enabled = True
            pnlBarCode.BringToFront()
            clsPanelBarCodeARTICOLI.ControlLinked = Me.txtBarCode
            txtBarCode.Enabled = False
            txtBarCode.Text = ""
            txtBarCode.Enabled = True
            txtBarCode.SelectionStart = txtBarCode.Text.Length
            txtBarCode.SelectionLength = 0
            txtBarCode.Focus()
        End If
        If txtBarCode.Focused = False Then
            txtBarCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the panel visibly, unlike the timer path. It disables the keypad, the document
    ''' calculation panel and the top menu, so only the barcode panel can be used until
    ''' BarCodePanelCLOSE enables them again.
    ''' </summary>
    Private Sub BarCodePanelOPEN()
        PanelTASTIERA.Enabled = False
        PanelCALCDOC.Enabled = False
        panelMenuTop.Enabled = False
        btnBarCode.LastPressed = True
        pctBarCodeFound.Image = ImageListBarCodeSearch.Images(0)
        ' Centres the panel inside pnlMAIN. For example, with pnlMAIN 600 high and the panel 200
        ' high, Top becomes (600 - 200) / 2 = 200.
        pnlBarCode.Top = (pnlMAIN.Height - pnlBarCode.Height) / 2
        pnlBarCode.Left = (pnlMAIN.Width - pnlBarCode.Width) / 2
        pnlBarCode.Visible = True
        pnlBarCode.Enabled = True
        pnlBarCode.BringToFront()
        ' Links txtBarCode to clsPanelBarCodeARTICOLI while the panel is open; BarCodePanelCLOSE
        ' sets the link back to Nothing.
        clsPanelBarCodeARTICOLI.ControlLinked = Me.txtBarCode
        txtBarCode.Enabled = False
        txtBarCode.Text = ""
        txtBarCode.Enabled = True
        txtBarCode.SelectionStart = txtBarCode.Text.Length
        txtBarCode.SelectionLength = 0
        txtBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Undoes BarCodePanelOPEN: it hides and disables the panel, drops the link to txtBarCode,
    ''' enables the panels that OPEN disabled and puts the search image back to index 0.
    ''' </summary>
    Private Sub BarCodePanelCLOSE()
        pnlBarCode.Visible = False
        pnlBarCode.Enabled = False
        clsPanelBarCodeARTICOLI.ControlLinked = Nothing
        PanelTASTIERA.Enabled = True
        PanelCALCDOC.Enabled = True
        panelMenuTop.Enabled = True
        pctBarCodeFound.Image = ImageListBarCodeSearch.Images(0)
    End Sub

    ''' <summary>
    ''' The panel is opened only when BarCodeMode is ModForm; in other modes the click only resets
    ''' the automatic pause timer.
    ''' </summary>
    Private Sub btnBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBarCode.Click
        ResetTimerPausaAutomatica()
        If Me.BarCodeMode = DefEnumBarCodeMode.ModForm Then
            BarCodePanelOPEN()
        End If
    End Sub

    Private Sub btnCloseBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseBarCode.Click
        ResetTimerPausaAutomatica()
        BarCodePanelCLOSE()
    End Sub

    ''' <summary>
    ''' Returns True when some interpretation of the code succeeded. lRet starts False, and each
    ''' later fallback runs only while it is still False.
    ''' </summary>
    Private Function BarCodeTryToSale(ByVal cBarCode As String) As Boolean
        Dim lRet As Boolean = False

        Try

            Dim cBarCodeTMP As String = ""
            cBarCodeTMP = cBarCode
            ' CR/LF pairs are removed before single CR and LF characters, so trailing terminators
            ' sent by the scanner never reach the prefix checks or the SQL parameters.
            cBarCodeTMP = cBarCodeTMP.Replace(vbCrLf, "")
            cBarCodeTMP = cBarCodeTMP.Replace(vbCr, "")
            cBarCodeTMP = cBarCodeTMP.Replace(vbLf, "")

            Dim cSQL As String = ""

            Dim oRs As Priradex.Data.IRecordSet = Nothing
            Dim lIdArticolo As Long = 0
            Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
            Dim lPrimoArticoloPassato As Boolean = True

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' CONTROLLO SE ENTRO VIA ORDINE VENEZUELA
            Dim lIdComandaPerGestioneOrdineVenezuela As Long = 0

            ' A "VEN" code is handled only when no card insertion is pending. The rest of the text
            ' is read as a hexadecimal id and looked up through GRUPPI_VENDITE_COMANDE; if a
            ' matching document is found, the code is rewritten so the "ORD" branch below handles
            ' it.
            If cBarCodeTMP.ToUpper.StartsWith("VEN") AndAlso oTipoCardWaitInsert Is Nothing Then

                Dim IdDocOrdineInCassa As Long = 0
                Try
                    ' Example: "VEN1A" parses as hex 1A = 26. Text that is not valid hex throws,
                    ' and the catch resets the id to 0.
                    lIdComandaPerGestioneOrdineVenezuela = Long.Parse(cBarCodeTMP.Replace("VEN", ""), Globalization.NumberStyles.HexNumber)
                    If lIdComandaPerGestioneOrdineVenezuela > 0 Then
                        ' NVL(MIN(...),0) makes the query return 0 rather than no value when no
                        ' document of type 16 is joined to this id, and a 0 result disables the
                        ' rewrite.
                        Dim RsTmpOrdinePerGestioneOrdineVenezuela As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(MIN(DOCUMENTI.IDDOC),0) AS IDDOC FROM DOCUMENTI, VENDITE, GRUPPI_VENDITE_COMANDE WHERE DOCUMENTI.IDTIP_DOC = 16 AND GRUPPI_VENDITE_COMANDE.IDCOMANDA = " & lIdComandaPerGestioneOrdineVenezuela.ToString & " AND GRUPPI_VENDITE_COMANDE.IDVEND = VENDITE.IDVEND AND VENDITE.IDDOC = DOCUMENTI.IDDOC")
                        If Not RsTmpOrdinePerGestioneOrdineVenezuela.EOF AndAlso Not RsTmpOrdinePerGestioneOrdineVenezuela.Fields("IDDOC").IsNull Then
                            IdDocOrdineInCassa = RsTmpOrdinePerGestioneOrdineVenezuela.Fields("IDDOC").Value
                        End If
                        RsTmpOrdinePerGestioneOrdineVenezuela.Close()
                        If IdDocOrdineInCassa <= 0 Then
                            lIdComandaPerGestioneOrdineVenezuela = 0
                        End If
                    Else
                        lIdComandaPerGestioneOrdineVenezuela = 0
                    End If
                Catch ex As Exception
                    lIdComandaPerGestioneOrdineVenezuela = 0
                End Try
                If IdDocOrdineInCassa > 0 AndAlso lIdComandaPerGestioneOrdineVenezuela > 0 Then
                    ' Example: document 300 is hex "12C", padded to "0012C", which gives
                    ' "ORD0012C00". The trailing "00" is a group of 0, so the "ORD" branch does
                    ' not filter by group.
                    cBarCodeTMP = "ORD" & IdDocOrdineInCassa.ToString("X").Trim.PadLeft(5, "0"c) & "00"
                Else
                    IdDocOrdineInCassa = 0
                    lIdComandaPerGestioneOrdineVenezuela = 0
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If cBarCodeTMP.ToUpper.StartsWith("ORD") AndAlso oTipoCardWaitInsert Is Nothing Then
                ' Marks whether an "ORD" import actually added a line to the document; it is set
                ' True after the first line that ExecuteArticoloPressed accepts.
                lCreatedDocumentoDaOrdineInCassa = False
                Dim lIdDocRitiro As Long = 0
                Dim lIdGruppoRitiro As Long = 0
                Try
                    ' The last two characters of the code are the hex group and everything before
                    ' them is the hex document id. Example: "ORD0012C00" gives document 300 and
                    ' group 0. Codes shorter than two characters after "ORD" make Substring throw,
                    ' which leaves both values at 0.
                    Dim cIdDocRit As String = cBarCodeTMP.Replace("ORD", "").Substring(0, cBarCodeTMP.Replace("ORD", "").Length - 2)
                    Dim cIdGrupo As String = cBarCodeTMP.Replace("ORD", "").Substring(cBarCodeTMP.Replace("ORD", "").Length - 2, 2)
                    lIdDocRitiro = Long.Parse(cIdDocRit, Globalization.NumberStyles.HexNumber)
                    lIdGruppoRitiro = Long.Parse(cIdGrupo, Globalization.NumberStyles.HexNumber)
                Catch ex As Exception
                    lIdDocRitiro = 0
                    lIdGruppoRitiro = 0
                End Try
                ' With a document id of 0 no query runs, lRet becomes False and the error sound
                ' plays.
                If lIdDocRitiro > 0 Then
                    ' Modificata per ordini Venezuela per sblocco gettoniere iframe
                    cSQL = "select * "
                    cSQL = cSQL & " from VENDITE "
                    ' The join to GRUPPI_VENDITE_COMANDE and its two conditions are added only
                    ' when the code arrived as "VEN". This limits the import to sale lines tied to
                    ' that id.
                    If lIdComandaPerGestioneOrdineVenezuela > 0 Then
                        cSQL = cSQL & " , GRUPPI_VENDITE_COMANDE"
                    End If
                    cSQL = cSQL & " where "
                    cSQL = cSQL & " VENDITE.IDDOC = " & lIdDocRitiro.ToString
                    If lIdGruppoRitiro > 0 Then
                        cSQL = cSQL & " and "
                        cSQL = cSQL & " VENDITE.IDGRUPPO = " & lIdGruppoRitiro.ToString
                    End If
                    cSQL = cSQL & " and "
                    cSQL = cSQL & " VENDITE.IDSTATO = 0"
                    cSQL = cSQL & " and"
                    cSQL = cSQL & " VENDITE.IDSTATO_AVANZAMENTO = " & 22L
                    If lIdComandaPerGestioneOrdineVenezuela > 0 Then
                        cSQL = cSQL & " and"
                        cSQL = cSQL & " GRUPPI_VENDITE_COMANDE.IDCOMANDA = " & lIdComandaPerGestioneOrdineVenezuela.ToString
                        cSQL = cSQL & " and"
                        cSQL = cSQL & " VENDITE.IDVEND = GRUPPI_VENDITE_COMANDE.IDVEND"
                    End If
                    cSQL = cSQL & " order by"
                    cSQL = cSQL & " VENDITE.IDGRUPPO, VENDITE.NUM_RIGA, VENDITE.SUB_RIGA, VENDITE.IDVEND"
                    oRs = Connection.ExecuteQuery(cSQL)
                    ' lRet first records whether any row matched. Inside the loop it is
                    ' overwritten by each processed row, so it ends holding the outcome of the
                    ' last row that was processed.
                    lRet = Not oRs.EOF
                    Dim oRaggruppaVariantiCollection As New SortedList


                    If lRet Then

                        ' The receipt view is detached while lines are added one by one. The
                        ' Finally block reattaches it to Documento even if the loop throws.
                        usrViewScontrino.Scontrino = Nothing
                        Try
                        While Not oRs.EOF

                            lIdArticolo = oRs.Fields("idarticolo").Value

                            oArticolo = Nothing
                            ' oBarCodeScanned caches loaded articles keyed by their id as text, so
                            ' repeated scans and order rows do not load the same article from the
                            ' database again.
                            If oBarCodeScanned.Contains(lIdArticolo) Then
                                oArticolo = oBarCodeScanned(lIdArticolo.ToString())
                            Else
                                oArticolo = New ClassiArticolo.ClassiArticoli.clsArticolo(lIdArticolo, Me.Connection)
                                oBarCodeScanned.Add(oArticolo, lIdArticolo.ToString)
                            End If

                            ' Rows whose idvend the document already holds as a previous sale are
                            ' skipped, so scanning the same order twice does not duplicate lines.
                            If Not oArticolo Is Nothing AndAlso Not Documento.ExistIdVendPrec(oRs.Fields("idvend").Value) Then
                                ' Rows with sub_riga 0 are main lines. Each one gets a new row
                                ' number and is added through ExecuteArticoloPressed, and its
                                ' source group and row are mapped to the receipt line just
                                ' created.
                                If oRs.Fields("sub_riga").Value = 0 Then
                                    Me.nNumRigaArticoliVarianti += 1
                                    lRet = ExecuteArticoloPressed(oArticolo, oRs.Fields("qta").Value, oRs.Fields("idvend").Value, 1, nNumRigaArticoliVarianti, 0, 0, Nothing)
                                    If lRet Then
                                        lCreatedDocumentoDaOrdineInCassa = True

                                        'Documento
                                        Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Documento.LastRiga
                                        ' Records the source group and row together with the new
                                        ' receipt line's price-list type, group and row number, so
                                        ' later variant rows of the same source line can be
                                        ' attached under it.
                                        Dim oRaggruppaVarianti As clsRaggruppaVariantiOrdine = New clsRaggruppaVariantiOrdine( _
                                                oRs.Fields("idvend").Value, _
                                                oRs.Fields("idgruppo").Value, _
                                                oRs.Fields("num_riga").Value, _
                                                oRigaDocumento.Listino.TipoListino.IdTipoListino, _
                                                oRigaDocumento.IdGruppo, _
                                                oRigaDocumento.NumRiga)
                                        If Not oRaggruppaVariantiCollection.ContainsKey(oRaggruppaVarianti.IdVendPrec) Then
                                            oRaggruppaVariantiCollection.Add(oRaggruppaVarianti.IdVendPrec, oRaggruppaVarianti)
                                        End If
                                    End If
                                ElseIf oRs.Fields("qta").Value <> 0 Then
                                    'Ricerca La prima Riga (CELLULARE; PIZZA) per aggiungere la sua variante solo se prima era stato premuto un ordine di una comanda elettronica
                                    Dim oRaggruppaVarianti As clsRaggruppaVariantiOrdine = Nothing
                                    ' A variant row takes the first mapping with the same source
                                    ' group and row. If no main line was imported for it, no
                                    ' mapping exists and the row is skipped without changing lRet.
                                    For Each oPair As DictionaryEntry In oRaggruppaVariantiCollection
                                        Dim oRaggruppaVariantiTmp As clsRaggruppaVariantiOrdine = oPair.Value
                                        If oRaggruppaVariantiTmp.IdGruppo = oRs.Fields("idgruppo").Value And _
                                            oRaggruppaVariantiTmp.NumRiga = oRs.Fields("num_riga").Value _
                                        Then
                                            oRaggruppaVarianti = oRaggruppaVariantiTmp
                                            Exit For
                                        End If
                                    Next
                                    If Not oRaggruppaVarianti Is Nothing Then

                                        'Documento
                                        oRaggruppaVarianti.SubRiga += 1

                                        ' The mapping is removed and added again under the same
                                        ' IdVendPrec key after SubRiga has been incremented, so
                                        ' each variant of one main line gets the next sub-row: 1,
                                        ' 2, 3 and so on.
                                        oRaggruppaVariantiCollection.RemoveAt(oRaggruppaVariantiCollection.IndexOfKey(oRaggruppaVarianti.IdVendPrec))
                                        oRaggruppaVariantiCollection.Add(oRaggruppaVarianti.IdVendPrec, oRaggruppaVarianti)

                                        lRet = AggiungiRigaDocumentoGruppo(oArticolo, _
                                                                    oRs.Fields("qta").Value, _
                                                                    oRaggruppaVarianti.IdTipoListino, _
                                                                    oRaggruppaVarianti.IdGruppoScontrino, _
                                                                    oRaggruppaVarianti.NumRigaScontrino, _
                                                                    oRaggruppaVarianti.SubRiga, _
                                                                    0, _
                                                                    Nothing)
                                    End If
                                End If
                                ' The OK sound plays only for the first successful row, while the
                                ' error sound plays for each row that fails.
                                If lRet Then
                                    If lPrimoArticoloPassato Then
                                        lPrimoArticoloPassato = False
                                        mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeOK)
                                    End If
                                Else
                                    mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeError)
                                End If
                            End If
                            oRs.MoveNext()
                        End While
                        Finally
                        usrViewScontrino.Scontrino = Me.Documento
                        End Try
                    Else
                        mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeError)
                        pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                    End If
                    ' oRs is closed after both outcomes of the query. When no id was parsed, no
                    ' record set was ever opened.
                    oRs.Close()
                Else
                    lRet = False
                End If
                If Not lRet Then
                    mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeError)
                End If
            Else
                ' While a card insertion is pending, the code is first checked as a card number.
                ' CheckCardNumber is called with False here and in the fallback further below.
                If Not oTipoCardWaitInsert Is Nothing Then
                    If CheckCardNumber(cBarCodeTMP, False) Then
                        lRet = True
                        mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeOK)

                    End If
                End If
                ' Codes starting with "9998" or "9997" and longer than five characters go through
                ' CheckIdVendRitiro. A positive id opens the withdrawal for "9998" and builds a
                ' document from the order for "9997".
                If Not lRet AndAlso cBarCodeTMP.StartsWith("9998") AndAlso cBarCodeTMP.Length > 5 Then
                    Dim lIdVendRitiro As Long = ClassiArticolo.ClassiArticoli.clsRigaDocumento.CheckIdVendRitiro(cBarCodeTMP)
                    lRet = lIdVendRitiro > 0
                    If lRet Then
                        OpenRitiroVendite(lIdVendRitiro)
                    End If
                End If
                If Not lRet AndAlso cBarCodeTMP.StartsWith("9997") AndAlso cBarCodeTMP.Length > 5 Then
                    Dim lIdVendRitiro As Long = ClassiArticolo.ClassiArticoli.clsRigaDocumento.CheckIdVendRitiro(cBarCodeTMP)
                    lRet = lIdVendRitiro > 0
                    If lRet Then
                        lRet = CreaDocumentoDaOrdineInCassa(lIdVendRitiro)
                    End If
                End If
                If Not lRet Then
                    ' A seller with IdVenditore above 0 becomes the current seller, and the code
                    ' is then treated as handled.
                    Dim oVenditore As ClassiArticolo.ClassiArticoli.clsVenditore = New ClassiArticolo.ClassiArticoli.clsVenditore(cBarCodeTMP, Me.Connection)
                    If oVenditore.IdVenditore > 0 Then
                        lRet = True
                        Me.VenditoreCorrente = oVenditore
                    End If
                End If
                ' "BRS" codes count as coupons only when the client property
                ' COUPON_MODALITA_SCONTO is "ABILITATO" and CheckIsCoupon finds the number. The
                ' prefix is stripped before both calls.
                If Not lRet AndAlso (oClientPc.GetProprieta("COUPON_MODALITA_SCONTO", "DISABILITATO") = "ABILITATO") AndAlso cBarCodeTMP.Trim.ToUpper.StartsWith("BRS") AndAlso CheckIsCoupon(cBarCodeTMP.Trim.ToUpper.Replace("BRS", "")) Then
                    lRet = GetCouponDiPagamentoComeScontoInValore(cBarCodeTMP.Trim.ToUpper.Replace("BRS", ""))
                End If
                If Not lRet Then
                    Dim BarCodeParams As New Priradex.Data.clsParameters(":pBAR_CODE", cBarCodeTMP)
                    cSQL = " SELECT ARTICOLI.IDARTICOLO" & _
                            " FROM ARTICOLI," & _
                            "  (SELECT ARTICOLI.IDARTICOLO" & _
                            " FROM ARTICOLI" & _
                            " WHERE" & _
                            " ARTICOLI.IDSTATO = 0 AND" & _
                            " ARTICOLI.BAR_CODE = :pBAR_CODE" & _
                            " UNION ALL " & _
                            " SELECT ARTICOLI.IDARTICOLO" & _
                            " FROM ARTICOLI, DECODE_ARTICOLI" & _
                            " WHERE" & _
                            " ARTICOLI.IDSTATO = 0 AND" & _
                            " (DECODE_ARTICOLI.BAR_CODE = :pBAR_CODE OR DECODE_ARTICOLI.COD_CATALOGO = :pBAR_CODE) AND" & _
                            " DECODE_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO) BAR_CODE_ARTICOLI" & _
                            " WHERE BAR_CODE_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO" & _
                            " GROUP BY ARTICOLI.IDARTICOLO, ARTICOLI.NOME" & _
                            " ORDER BY ARTICOLI.NOME"
                    ' Finds active articles whose own barcode matches, or whose DECODE_ARTICOLI
                    ' barcode or catalogue code matches. UNION ALL can return an article twice;
                    ' GROUP BY removes the duplicates, and the results are sorted by name.
                    oRs = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pBAR_CODE", cBarCodeTMP))

                    If Not oRs.EOF AndAlso Not oRs.Fields("idarticolo").IsNull Then
                        pctBarCodeFound.Image = ImageListBarCodeSearch.Images(1)
                        ' With more than one match the operator picks an article in
                        ' frmSelectTraListaArticoli. Cancelling leaves oArticolo as Nothing and
                        ' lRet False.
                        If oRs.RecordCount > 1 Then
                            Dim oListaPerSelezione As New Collection
                            While Not oRs.EOF
                                oListaPerSelezione.Add(oRs.Fields("idarticolo").Value)
                                oRs.MoveNext()
                            End While
                            Dim oSelectArticoli As New frmSelectTraListaArticoli(Me.Connection, _
                                                                                 0, _
                                                                                 False, _
                                                                                 oListaPerSelezione)
                            If oSelectArticoli.ShowDialog = Windows.Forms.DialogResult.OK Then
                                If Not oSelectArticoli.Articolo Is Nothing Then
                                    oArticolo = oSelectArticoli.Articolo
                                End If
                            End If
                            oSelectArticoli.Close()
                            oSelectArticoli.Dispose()
                            If Not oArticolo Is Nothing Then
                                lIdArticolo = oArticolo.IdArticolo
                                CaptureArticoloPressed(oArticolo, Nothing)
                                mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeOK)
                                lRet = True
                            End If
                        Else
                            ' With a single match the article comes from the cache or is loaded
                            ' and cached, then added through CaptureArticoloPressed.
                            lIdArticolo = oRs.Fields("idarticolo").Value
                            If oBarCodeScanned.Contains(lIdArticolo) Then
                                oArticolo = oBarCodeScanned(lIdArticolo.ToString())
                            Else
                                oArticolo = New ClassiArticolo.ClassiArticoli.clsArticolo(lIdArticolo, Me.Connection)
                                oBarCodeScanned.Add(oArticolo, lIdArticolo.ToString)
                            End If
                            If Not oArticolo Is Nothing Then
                                CaptureArticoloPressed(oArticolo, Nothing)
                                mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeOK)
                                lRet = True
                            Else
                                mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeError)
                                lRet = False
                            End If
                        End If

                    ElseIf (Not oTipiCards Is Nothing) AndAlso (Not oTipiCards.TipiCard Is Nothing) _
                            AndAlso (oTipiCards.TipiCard.Count > 0) Then

                        ' When no article matches but card types are configured, the code gets one
                        ' last check as a card number; otherwise it is rejected.
                        If CheckCardNumber(cBarCodeTMP, False) Then
                            lRet = True
                            mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeOK)
                        Else
                            mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeError)
                            pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                            lRet = False
                        End If

                    Else
                        mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeError)
                        pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                        lRet = False
                    End If
                    oRs.Close()
                End If
                ' Any code that no interpretation accepted ends with the error sound and the "not
                ' found" image, index 2.
                If Not lRet Then
                    mdlBoxSound.clsSound.SharedPlay(My.Resources.BarCodeError)
                    pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                End If

            End If

        Catch ex As Exception
            'nasconde l'errore: il barcode può contenere caratteri alfanumerici
        End Try

        ' Exceptions swallowed by the outer catch return whatever lRet held when the exception was
        ' thrown.
        Return lRet
    End Function

#End Region

#Region "Gestione Coupon"

    ''' <summary>
    ''' Returns True on every path, so a "BRS" code that CheckIsCoupon accepted counts as handled
    ''' even if the coupon is refused or the dialog is cancelled.
    ''' </summary>
    Private Function GetCouponDiPagamentoComeScontoInValore(ByVal cCode As String) As Boolean

        Dim lRet As Boolean = True


        'Gestione coupon pagamento
        Dim decTotSconto As Decimal = 0
        Dim oDocCouponSelezionato As ClassiArticolo.ClassiArticoli.clsCouponDocumento = Nothing
        Try
            Dim lPresenteInLista As Boolean
            ' ListaCoupon is created on first use. It is keyed by IdCoupon and holds every coupon
            ' applied to the current document.
            If ListaCoupon Is Nothing Then ListaCoupon = New SortedList

            'Controllo se il codice è già inserito
            lPresenteInLista = False
            ' A coupon already in the list is refused with a message. cCode is compared as a
            ' number, so non-numeric text throws and ends in the silent catch.
            For Each d As DictionaryEntry In ListaCoupon
                If CType(d.Value, ClassiArticolo.ClassiArticoli.clsCouponDocumento).IdCoupon = CDbl(cCode) Then
                    lPresenteInLista = True
                End If
            Next
            If lPresenteInLista Then
                'Codice già presente, avviso
                ClassiInterfaccia.BoxMsgBox.Message("Coupon già inserito.", MsgBoxStyle.Information)
            Else

                Dim oDocCoupon As ClassiArticolo.ClassiArticoli.clsCouponDocumento = _
                    New ClassiArticolo.ClassiArticoli.clsCouponDocumento(Long.Parse(cCode), Me.Connection)
                ' If loading the coupon fails, frmNumCoupon receives Nothing; the coupon actually
                ' used is whatever the dialog returns in DocCoupon.
                Try
                    oDocCoupon = New ClassiArticolo.ClassiArticoli.clsCouponDocumento(Long.Parse(cCode), Me.Connection)
                Catch ex As Exception
                    oDocCoupon = Nothing
                End Try

                Dim oFrmNumCoupon As New frmNumCoupon(Me.Connection, Me.oClientPc, oDocCoupon)
                If oFrmNumCoupon.ShowDialog = DialogResult.OK Then
                    oDocCouponSelezionato = oFrmNumCoupon.DocCoupon
                End If
                oFrmNumCoupon.Close()
                oFrmNumCoupon.Dispose()
                If Not oDocCouponSelezionato Is Nothing Then
                    'Controllo se il valore totale coupons + valore nuovo coupon >= del valore documento
                    decTotSconto = 0
                    For Each d As DictionaryEntry In ListaCoupon
                        Dim oCoupon As ClassiArticolo.ClassiArticoli.clsCouponDocumento = d.Value
                        decTotSconto += oCoupon.Importo
                    Next
                    ' The coupon total must stay strictly below the document amount. Example:
                    ' existing coupons of 30 plus a new one of 20 against a document of 50 gives
                    ' 50 >= 50, so the new coupon is refused.
                    If decTotSconto + oDocCouponSelezionato.Importo >= Documento.Importo Then
                        ClassiInterfaccia.BoxMsgBox.Message(String.Format("L'importo dei coupons di {0} deve essere inferiore al totale del documento di {1}.", (decTotSconto + oDocCouponSelezionato.Importo).ToString("#,##0.00"), Documento.Importo.ToString("#,##0.00")), MsgBoxStyle.Information)
                    Else
                        ListaCoupon.Add(oDocCouponSelezionato.IdCoupon, oDocCouponSelezionato)
                    End If
                End If

            End If
        Catch ex As Exception
        End Try

        Dim lInvalidate As Boolean
        ' The discount is rebuilt from the full list each time: the sum of all coupon amounts
        ' replaces ValSconto, and PercSconto is cleared so only the value discount applies.
        If ListaCoupon.Count > 0 Then

            decTotSconto = 0
            For Each d As DictionaryEntry In ListaCoupon
                Dim oCoupon As ClassiArticolo.ClassiArticoli.clsCouponDocumento = d.Value
                decTotSconto += oCoupon.Importo
            Next

            ' Document and receipt event handlers are detached while the discount is set. They are
            ' reattached only if they were attached before, tracked through lInvalidate.
            If lHandlerEventiDocumentoAdded Then
                RemoveHandlerEventiDocumento()
                usrViewScontrino.RemoveHandlerScontrino()
                lInvalidate = True
            End If

            Documento.PercSconto = 0
            Documento.ValSconto = decTotSconto

            If lInvalidate Then
                InitHandlerEventiDocumento()
                usrViewScontrino.InitHandlerScontrino()
            End If
            usrViewScontrino.Refresh()
            usrViewScontrino.RefreshTotaleScontrino()

        End If

        usrViewScontrino.Refresh()
        usrViewScontrino.RefreshTotaleScontrino()

        Return lRet
    End Function


    ''' <summary>
    ''' Returns -1 (True converted with CInt) when documenti_coupon has a row for the number. It
    ''' returns 0 for non-numeric text, an unknown number or a query error.
    ''' </summary>
    Private Function CheckIsCoupon(ByVal cNumeroCoupon As String) As Integer
        Dim lRet As Boolean = False
        Try
            Dim cSQL As String = ""
            ' IsNumeric gates the query, so only numeric coupon codes are ever passed as the
            ' :pIDCOUPON parameter.
            If IsNumeric(cNumeroCoupon) Then
                cSQL = "select iddoc_ritiro, decode(scadenza, null, null, trunc(scadenza)) as scadenza, trunc(sysdate) as data_sistema from documenti_coupon"
                cSQL = cSQL & " where "
                cSQL = cSQL & " idcoupon = :pIDCOUPON"

                Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDCOUPON", cNumeroCoupon))
                If rs.EOF Then
                    lRet = False
                Else
                    lRet = True
                End If
                rs.Close()
            End If

        Catch ex As Exception

        End Try

        Return CInt(lRet)
    End Function

#End Region

End Class
End Namespace
