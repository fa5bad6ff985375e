' Builds and drives the receipt view of the reversal form. LoadDocumento reads one document's
' header and its active sale lines, turns each line into a row panel of labels tagged with its
' sale id, and wires every label to a shared click handler. A click toggles the row's mark,
' records the sale id in oListIdVendSelected and spreads the same state to the other active lines
' of its group. A timer scrolls the rows down and up while the list is taller than the view, and
' the first click stops it. The remaining functions decide whether a document may be reversed by
' querying the database, the tax-free provider and plug-in modules, and the button hands off to
' StornoDocumentoExec.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase

#Region " Private Sub LoadDocumento "

    ''' <summary>
    ''' Rebuilds the whole receipt view for document IdDoc. nIdDocCorrente becomes IdDoc and
    ''' nIdVendSelected is cleared before any query, so both hold even if the queries fail. Every
    ''' database error is swallowed and leaves the labels as far as they were filled.
    ''' </summary>
    Private Sub LoadDocumento(ByVal IdDoc As Long)

        Dim cSql As String = ""
        Dim oRs As IRecordSet = Nothing

        ResetDocumento()

        ' Temporary placeholder shown while rows load. DoEvents repaints the form so it appears
        ' before the queries run, and the Controls.Clear further down removes it again.
        Dim oLabelLoading As New Label()
        oLabelLoading.Text = clsCulturMessages.Translate("Caricamento...")
        oLabelLoading.TextAlign = ContentAlignment.MiddleCenter
        oLabelLoading.Dock = DockStyle.Fill
        pnlScontrinoInside.Controls.Add(oLabelLoading)
        oLabelLoading.Visible = True
        My.Application.DoEvents()

        cDescTipoDocumento = ""

        lblTitDoc.Text = ""
        lblRifNumDoc.Text = IdDoc.ToString()
        lblRifDatDoc.Text = ""
        lblRifOraDoc.Text = ""
        lblTotDoc.Text = ""

        nIdDocCorrente = IdDoc
        nIdVendSelected = 0

        Dim nValTotale As Decimal = 0

        Dim nPercSconto As Decimal
        Dim nValSconto As Decimal
        Dim nValImpScontato As Decimal = 0

        Try

            ' Header read: the document type, the insert timestamp and the document-level discount
            ' figures.
            cSql = "select idtip_doc, data_ins, importo_scontato, perc_sconto, val_sconto from documenti where iddoc = " & IdDoc.ToString()

            oRs = Connection.ExecuteQuery(cSql)

            If Not oRs.EOF Then

                ' Date and discount fields are read only when the document has a type. Otherwise
                ' the title, date and time labels stay empty and the displayed total stays 0.
                If Not oRs.Fields("idtip_doc").IsNull Then
                    Dim oTipoDoc As New clsTipoDocumento(CType(oRs.Fields("idtip_doc").Value, Long), Connection)
                    cDescTipoDocumento = oTipoDoc.Descr
                    lblTitDoc.Text = cDescTipoDocumento
                    lblRifNumDoc.Text = IdDoc.ToString()
                    If Not oRs.Fields("data_ins").IsNull Then
                        ' The same timestamp feeds two labels: day-month-year for the date and
                        ' hours.minutes for the time, so 14:05 shows as 14.05.
                        lblRifDatDoc.Text = Format(oRs.Fields("data_ins").Value, "dd-MM-yyyy")
                        lblRifOraDoc.Text = Format(oRs.Fields("data_ins").Value, "HH.mm")
                    End If
                    If Not oRs.Fields("perc_sconto").IsNull Then
                        nPercSconto = CType(oRs.Fields("perc_sconto").Value, Decimal)
                    End If
                    If Not oRs.Fields("val_sconto").IsNull Then
                        nValSconto = CType(oRs.Fields("val_sconto").Value, Decimal)
                    End If
                    If Not oRs.Fields("importo_scontato").IsNull Then
                        nValImpScontato = CType(oRs.Fields("importo_scontato").Value, Decimal)
                    End If
                End If

            End If

            oRs.Close()

        Catch oEx As Exception

        End Try

        ' qui abbiamo già recuperato il tipo documento e il totale sconto e il lordo

        Dim nAltezzaRiga As Single

        nAltezzaRiga = 40

        Dim oPanelRiga As Panel
        Dim oLblCella As Label

        oPanelRiga = Nothing
        oLblCella = Nothing

        ' Clearing here also removes the loading label. This matters because SelectItemRiga and
        ' CheckUnCheckRigheGruppo iterate these controls as Panel, and a leftover Label would
        ' raise a cast error inside their loops.
        pnlScontrinoInside.Controls.Clear()

        Try

            ' Only active lines (IDSTATO = 0) with a matching article are listed, ordered by sale
            ' id. NVL turns a missing quantity, decimal count or discount into 0 and a missing
            ' description into a blank.
            cSql = " SELECT"
            cSql = cSql & " V.IDVEND,"
            cSql = cSql & " V.IDARTICOLO,"
            cSql = cSql & " NVL(V.QTA,0) AS QTA,"
            cSql = cSql & " NVL(A.DESCR,' ') AS ARTICOLO,"
            cSql = cSql & " NVL(A.DECIMALI,0) AS DECIMALI,"
            cSql = cSql & " NVL(V.VAL_SCONTO,0) AS VAL_SCONTO,"
            cSql = cSql & " V.IMPORTO AS IMPORTO,"
            cSql = cSql & " V.IMPORTO_SCONTATO"
            cSql = cSql & " FROM"
            cSql = cSql & " VENDITE V, ARTICOLI A"
            cSql = cSql & " WHERE"
            cSql = cSql & " V.IDDOC = " & IdDoc.ToString()
            cSql = cSql & " AND"
            cSql = cSql & " V.IDSTATO = 0"
            cSql = cSql & " AND"
            cSql = cSql & " V.IDARTICOLO = A.IDARTICOLO"
            cSql = cSql & " ORDER BY"
            cSql = cSql & " V.IDVEND"

            oRs = Connection.ExecuteQuery(cSql)

            Do While Not oRs.EOF

                ' Each line becomes a 40-pixel panel docked to the top. Its cells take the widths
                ' of the header labels plus 2 pixels, so they line up with the column titles.
                oPanelRiga = New Panel()
                oPanelRiga.Dock = DockStyle.Top
                oPanelRiga.Height = nAltezzaRiga

                oLblCella = New Label
                oLblCella.AutoSize = False

                ' The quantity format follows the article's decimal count. With DECIMALI = 3 the
                ' pad yields "000", the mask becomes "#,##0.000" and 1.5 shows as 1.500; with 0
                ' the mask has no decimal part.
                If oRs.Fields("decimali").Value = 0 Then
                    oLblCella.Text = Format(oRs.Fields("qta").Value, "#,##0")
                Else
                    oLblCella.Text = Format(oRs.Fields("qta").Value, "#,##0." & "0".PadRight(CType(oRs.Fields("decimali").Value, Integer), "0"c))
                End If
                oLblCella.Width = lblTitQTA.Width + 2
                oLblCella.TextAlign = ContentAlignment.MiddleRight

                oLblCella.Dock = DockStyle.Left
                oLblCella.BorderStyle = BorderStyle.FixedSingle

                oPanelRiga.Controls.Add(oLblCella)
                oLblCella.Visible = True

                ' Empty cell that displays the mark image. Its "CHECK" tag is how the selection
                ' code finds it inside the row.
                oLblCella = New Label
                oLblCella.AutoSize = False

                oLblCella.Text = ""

                oLblCella.Width = lblStorno.Width + 2
                oLblCella.TextAlign = ContentAlignment.MiddleCenter

                oLblCella.Dock = DockStyle.Left
                oLblCella.BorderStyle = BorderStyle.FixedSingle

                oPanelRiga.Controls.Add(oLblCella)
                oLblCella.Visible = True
                oLblCella.Tag = "CHECK"

                oLblCella = New Label
                oLblCella.AutoSize = False
                ' The extended description from GetDescEstesa replaces the article description
                ' whenever it is not blank.
                Dim cDescrArticoloComposto As String = GetDescEstesa(CType(oRs.Fields("IDARTICOLO").Value, Long))

                Dim cDescSuperArticolo As String = oRs.Fields("articolo").Value.ToString()

                If cDescrArticoloComposto.Trim() <> "" Then

                    cDescSuperArticolo = cDescrArticoloComposto

                End If

                ' Lines with a positive line discount show the gross amount and the discount after
                ' the description. For example, importo 10 and val_sconto 2 give "Descr(10 € - 2
                ' €)".
                If Not oRs.Fields("val_sconto").IsNull AndAlso oRs.Fields("val_sconto").Value > 0 Then


                    oLblCella.Text = cDescSuperArticolo & "(" & oRs.Fields("importo").Value.ToString() & " € - " & oRs.Fields("val_sconto").Value.ToString() & " €)"
                Else
                    oLblCella.Text = cDescSuperArticolo
                End If
                oLblCella.Width = lblTitART.Width + 2
                oLblCella.TextAlign = ContentAlignment.MiddleLeft

                oLblCella.Dock = DockStyle.Left
                oLblCella.BorderStyle = BorderStyle.FixedSingle

                oPanelRiga.Controls.Add(oLblCella)
                oLblCella.Visible = True
                oLblCella.BringToFront()


                oLblCella = New Label()
                oLblCella.AutoSize = False
                ' The value cell shows the discounted line amount with two decimals. It is docked
                ' Fill and brought to the front, so it is laid out last and takes whatever width
                ' the left-docked cells leave.
                oLblCella.Text = Format(oRs.Fields("importo_scontato").Value, "#,##0.00")
                oLblCella.Width = lblTitVAL.Width + 2
                oLblCella.TextAlign = ContentAlignment.MiddleRight
                oLblCella.Dock = DockStyle.Fill
                oLblCella.BorderStyle = BorderStyle.FixedSingle

                oPanelRiga.Controls.Add(oLblCella)
                oLblCella.Visible = True
                oLblCella.BringToFront()

                nValTotale = nValTotale + oRs.Fields("importo").Value

                ' Every cell gets the click handler, so clicking anywhere on the row selects it.
                ' The handler reaches the row through the label's Parent.
                For Each oLabelCell As Label In oPanelRiga.Controls
                    AddHandler oLabelCell.MouseClick, AddressOf CaptureLabelCellRigaScontrinoMouse
                Next

                pnlScontrinoInside.Controls.Add(oPanelRiga)
                ' The sale id in the row's Tag is the key that every selection method compares
                ' against.
                oPanelRiga.Tag = oRs.Fields("idvend").Value
                oPanelRiga.Visible = True
                ' BringToFront makes each new top-docked panel dock after the earlier ones. As a
                ' result, rows stack below one another in the query's IDVEND order.
                oPanelRiga.BringToFront()

                ' The inner panel only grows, down to just below the last row. This lets the
                ' scroll bar measure the content against the visible area.
                pnlScontrinoInside.Height = Math.Max(pnlScontrinoInside.Height, oPanelRiga.Bottom + 1)

                vScrollScontrino.RefreshBar()

                ' Called for every row once the list overflows. Each call resets the timer's start
                ' time, so the one-second pause counts from the latest loaded row.
                If vScrollScontrino.CanScroll Then
                    StartTimerAutoScroll()
                End If

                ' Lets each row paint as it is added instead of after the whole loop finishes.
                My.Application.DoEvents()

                oRs.MoveNext()

            Loop

            oRs.Close()

        Catch oEx As Exception

        End Try

        ' The shown total is the header's importo_scontato, not a sum of the listed lines. It
        ' stays 0 when the header was missing or had no type.
        lblTotDoc.Text = "Totale Documento " & nValImpScontato.ToString() & " €"

        ' For a tax-free document, the form picture is replaced with the provider's image, but
        ' only when the provider returns one.
        If Me.oTaxFreeProvider IsNot Nothing Then
            If Me.oTaxFreeProvider.CheckDocumentoIsTaxFree(IdDoc) AndAlso Me.oTaxFreeProvider.ProviderImage() IsNot Nothing Then
                pctStorni.Image = Me.oTaxFreeProvider.ProviderImage()
            End If
        End If

    End Sub

#End Region

#Region " Sub CaptureLabelCellRigaScontrinoMouse "

    ''' <summary>
    ''' Shared MouseClick handler for every cell of every row. Auto-scroll stops first so the rows
    ''' stay still under the user. A Tag that cannot be read as a Long yields id 0 before
    ''' SelectItemRiga toggles the row.
    ''' </summary>
    Private Sub CaptureLabelCellRigaScontrinoMouse(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        StopTimerAutoScroll()

        Try
            nIdVendSelected = CType(DirectCast(sender, Control).Parent.Tag, Long)
        Catch oEx As Exception
            nIdVendSelected = 0
        End Try

        SelectItemRiga()

    End Sub

#End Region

#Region " Sub SelectItemRiga "

    ''' <summary>
    ''' Toggles the row whose Tag equals nIdVendSelected, using the mark image as the state. With no
    ''' image the row gets the first image of ImageListFlag, a red background and an entry in
    ''' oListIdVendSelected; otherwise all three are undone. The new state is then pushed to the
    ''' rest of the line's group.
    ''' </summary>
    Private Sub SelectItemRiga()

        Try

            For Each oPanelRiga As Panel In pnlScontrinoInside.Controls

                ' Tag holds the boxed sale id, so this is a late-bound comparison with the Long
                ' selection.
                If oPanelRiga.Tag = nIdVendSelected Then

                    Dim oLblCheck As Label = Nothing

                    For Each oCnt As Control In oPanelRiga.Controls

                        If Not oCnt.Tag Is Nothing AndAlso oCnt.Tag.ToString() = "CHECK" Then

                            oLblCheck = DirectCast(oCnt, Label)
                            Exit For

                        End If

                    Next

                    If oLblCheck IsNot Nothing Then

                        If oLblCheck.Image Is Nothing Then
                            oLblCheck.Image = ImageListFlag.Images(0)
                            oPanelRiga.BackColor = Color.Red
                            ' The key checks keep Add from failing on a duplicate key and Remove
                            ' from failing on a missing one.
                            If Not oListIdVendSelected.ContainsKey(nIdVendSelected) Then
                                oListIdVendSelected.Add(nIdVendSelected, True)
                            End If
                            CheckUnCheckRigheGruppo(nIdVendSelected, True)
                        Else
                            oLblCheck.Image = Nothing
                            ' An unchecked row takes the inner panel's colour rather than a fixed
                            ' colour.
                            oPanelRiga.BackColor = oPanelRiga.Parent.BackColor
                            If oListIdVendSelected.ContainsKey(nIdVendSelected) Then
                                oListIdVendSelected.Remove(nIdVendSelected)
                            End If
                            CheckUnCheckRigheGruppo(nIdVendSelected, False)
                        End If

                    End If

                End If

            Next

        Catch oEx As Exception

        End Try

        ' nIdVendSelected is meaningful only during one click. Resetting it keeps a later call
        ' from toggling the same row again.
        nIdVendSelected = 0

    End Sub

#End Region

#Region " Sub CheckUnCheckRigheGruppo "

    ''' <summary>
    ''' Extends a check or uncheck to every active line that shares the clicked line's document,
    ''' group and row number. The clicked line counts as grouped only when IDDOC, IDGRUPPO, NUM_RIGA
    ''' and SUB_RIGA are all non-null and both group and row are above 0; otherwise nothing else
    ''' changes. For example, sub-rows 1 to 3 of row 5 in group 7 are checked together.
    ''' </summary>
    Private Sub CheckUnCheckRigheGruppo(ByVal IdVend As Long, ByVal Checked As Boolean)

        Try

            Dim cSql As String = "SELECT * FROM V_VENDITE WHERE IDVEND = :pIDVEND"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSql, New clsParameters(":pIDVEND", IdVend))

            Dim nIdDoc As Long = 0
            Dim nIdGruppo As Long = 0
            Dim nNumRiga As Long = 0

            Dim bValidRow As Boolean = False

            If Not oRs.EOF Then

                If Not oRs.Fields("IDDOC").IsNull AndAlso Not oRs.Fields("IDGRUPPO").IsNull AndAlso Not oRs.Fields("NUM_RIGA").IsNull AndAlso Not oRs.Fields("SUB_RIGA").IsNull Then
                    nIdDoc = CType(oRs.Fields("IDDOC").Value, Long)
                    nIdGruppo = CType(oRs.Fields("IDGRUPPO").Value, Long)
                    nNumRiga = CType(oRs.Fields("NUM_RIGA").Value, Long)

                    If nIdGruppo > 0 AndAlso nNumRiga > 0 Then
                        bValidRow = True
                    End If

                End If

            End If

            oRs.Close()

            ' The query also returns the clicked line itself. Because that line is already in the
            ' requested state, the guarded branches below leave it unchanged.
            If bValidRow Then

                cSql = "SELECT IDVEND FROM V_VENDITE WHERE IDDOC = :pIDDOC AND IDGRUPPO = :pIDGRUPPO AND NUM_RIGA = :pNUM_RIGA AND IDSTATO = 0"
                Dim oPars As New clsParameters()
                oPars.Add(":pIDDOC", nIdDoc)
                oPars.Add(":pIDGRUPPO", nIdGruppo)
                oPars.Add(":pNUM_RIGA", nNumRiga)
                oRs = Connection.ExecuteQuery(cSql, oPars)

                Dim nCurrIdVend As Long

                Do While Not oRs.EOF

                    nCurrIdVend = CType(oRs.Fields("idvend").Value, Long)

                    For Each oPanelRiga As Panel In pnlScontrinoInside.Controls

                        If oPanelRiga.Tag = nCurrIdVend Then

                            Dim oLblCheck As Label = Nothing

                            For Each oCnt As Control In oPanelRiga.Controls

                                If Not oCnt.Tag Is Nothing AndAlso oCnt.Tag.ToString() = "CHECK" Then

                                    oLblCheck = DirectCast(oCnt, Label)
                                    Exit For

                                End If

                            Next

                            If oLblCheck IsNot Nothing Then

                                ' The dictionary and the image are each updated only when they
                                ' differ from Checked. Calling this twice for the same group
                                ' therefore changes nothing the second time.
                                If Checked AndAlso Not oListIdVendSelected.ContainsKey(nCurrIdVend) Then
                                    oListIdVendSelected.Add(nCurrIdVend, True)
                                ElseIf Not Checked AndAlso oListIdVendSelected.ContainsKey(nCurrIdVend) Then
                                    oListIdVendSelected.Remove(nCurrIdVend)
                                End If

                                If Checked AndAlso oLblCheck.Image Is Nothing Then
                                    oLblCheck.Image = ImageListFlag.Images(0)
                                    oPanelRiga.BackColor = Color.Red
                                ElseIf Not Checked AndAlso Not oLblCheck.Image Is Nothing Then
                                    oLblCheck.Image = Nothing
                                    oPanelRiga.BackColor = oPanelRiga.Parent.BackColor
                                End If

                            End If

                        End If

                    Next

                    oRs.MoveNext()

                Loop

                oRs.Close()

            End If

        Catch oEx As Exception

        End Try

    End Sub

#End Region

#Region " Timer Auto Scroll Scontrino "

#Region " Sub StartTimerAutoScroll "

    ''' <summary>
    ''' Restarts auto-scroll moving down (direction 0) and records the start time used by the tick's
    ''' one-second pause.
    ''' </summary>
    Private Sub StartTimerAutoScroll()
        nDirectionTimer = 0
        dLastTimeAutoScroll = Now()
        TimerAutoScrollScontrino.Start()
    End Sub

#End Region

#Region " Sub StopTimerAutoScroll "

    ''' <summary>
    ''' Stopping also resets the direction, so the next start scrolls down again.
    ''' </summary>
    Private Sub StopTimerAutoScroll()
        nDirectionTimer = 0
        TimerAutoScrollScontrino.Stop()
    End Sub

#End Region

#Region " Sub TimerAutoScrollScontrino_Tick "

    ''' <summary>
    ''' Once more than a second has passed since the last start, each tick moves the receipt by one
    ''' step: down until MaxValue, then up until 0, then down again. dLastTimeAutoScroll is set only
    ''' at start, so after the first second every tick moves. If the content no longer overflows,
    ''' the timer stops itself.
    ''' </summary>
    Private Sub TimerAutoScrollScontrino_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAutoScrollScontrino.Tick

        If vScrollScontrino.CanScroll Then

            If Now() > dLastTimeAutoScroll.AddSeconds(1) Then

                If nDirectionTimer = 0 Then

                    If vScrollScontrino.Value < vScrollScontrino.MaxValue Then
                        vScrollScontrino.Value += 1
                    Else
                        nDirectionTimer = 1
                    End If

                Else

                    If vScrollScontrino.Value > 0 Then
                        vScrollScontrino.Value -= 1
                    Else
                        nDirectionTimer = 0
                    End If

                End If

            End If

        Else

            TimerAutoScrollScontrino.Stop()

        End If

    End Sub

#End Region

#End Region

#Region " Sub CheckCanStornoExternal "

    ''' <summary>
    ''' Asks every plug-in module registered for CHECK_STORNO_DOCUMENTO whether IdDoc may be
    ''' reversed. Each module receives a freshly loaded clsDocumento with notes, references and
    ''' payment schedules. A Nothing result counts as no opinion, an exception skips the module, and
    ''' the first False ends the loop and is returned. With no modules the answer is True, and cDesc
    ''' is only cleared here.
    ''' </summary>
    Private Function CheckCanStornoExternal(ByVal IdDoc As Long, ByRef cDesc As String) As Boolean

        Dim bRet As Boolean = True

        cDesc = ""

        Try

            For Each oDicItem As DictionaryEntry In clsFunzioniGenericheCollector.GetModulesPerAzione("CHECK_STORNO_DOCUMENTO")

                Try

                    Dim oAssembly As clsFunzioneGenericaAssembly = DirectCast(oDicItem.Value, clsFunzioneGenericaAssembly)

                    Dim oFunzioneGenericaModule As IFunzioneGenerica = oAssembly.CreateInstance()

                    Dim oDocVar As New clsDocumento(IdDoc, Connection)

                    oDocVar.LoadNoteDocumento()

                    oDocVar.LoadRiferimenti()
                    oDocVar.LoadScadenzePagamenti()

                    Dim oRes As Object = oFunzioneGenericaModule.Execute(oDocVar, Connection, "CHECK_STORNO_DOCUMENTO")

                    If oRes IsNot Nothing Then

                        bRet = CType(oRes, Boolean)


                        If Not bRet Then

                            Exit For

                        End If

                    End If

                Catch

                End Try

            Next

        Catch oEx As Exception

        End Try

        Return bRet

    End Function

#End Region

#Region " Sub CheckGiorniStorno "

    ''' <summary>
    ''' Returns False when the document's insert date plus nGiorniControlloStorno days is earlier
    ''' than today, unless a CHECK_SBLOCCO_STORNO_DOCUMENTO module answers. With a limit of 0 or
    ''' less, no row or a null date, the result is True and cDescDataLimite stays empty.
    ''' </summary>
    Private Function CheckGiorniStorno(ByVal IdDoc As Long, ByRef cDescDataLimite As String) As Boolean

        Dim bRet = True
        cDescDataLimite = ""

        Try

            If nGiorniControlloStorno > 0 Then

                Dim oRs As IRecordSet
                ' Both dates come from the database truncated to the day, so neither the time of
                ' issue nor the client clock plays any part.
                oRs = Connection.ExecuteQuery("SELECT TRUNC(SYSDATE) AS DATA_SISTEMA, TRUNC(DATA_INS) AS DATA_INS FROM V_DOCUMENTI WHERE IDDOC = :pIDDOC", New clsParameters(":pIDDOC", IdDoc))

                If Not oRs.EOF Then

                    If Not oRs.Fields("data_ins").IsNull Then
                        Dim dEmissione As Date = CType(oRs.Fields("data_ins").Value, Date)
                        ' Example: a document issued on the 10th with a 7-day limit gets a limit
                        ' date of the 17th. It is still allowed on the 17th and blocked from the
                        ' 18th.
                        Dim dDataLimite As DateTime = CType(oRs.Fields("data_ins").Value, Date).AddDays(nGiorniControlloStorno)
                        If oRs.Fields("data_sistema").Value > dDataLimite Then

                            bRet = False

                            Dim bCheckStornoSbloccato As Boolean = False

                            Try

                                ' Unlock modules can override the block. Any non-null result
                                ' replaces bRet and marks the check as handled, and a False stops
                                ' the loop.
                                For Each oDicItem As DictionaryEntry In clsFunzioniGenericheCollector.GetModulesPerAzione("CHECK_SBLOCCO_STORNO_DOCUMENTO")

                                    Try
                                        Dim oAssembly As clsFunzioneGenericaAssembly = DirectCast(oDicItem.Value, clsFunzioneGenericaAssembly)
                                        Dim oFunzioneGenericaModule As IFunzioneGenerica = oAssembly.CreateInstance()

                                        Dim oDocVar As New clsDocumento(IdDoc, Connection)

                                        oDocVar.LoadNoteDocumento()

                                        oDocVar.LoadRiferimenti()
                                        oDocVar.LoadScadenzePagamenti()

                                        Dim oRes As Object = oFunzioneGenericaModule.Execute(oDocVar, Connection, "CHECK_SBLOCCO_STORNO_DOCUMENTO")

                                        If oRes IsNot Nothing Then
                                            bRet = CType(oRes, Boolean)
                                            bCheckStornoSbloccato = True
                                            If Not bRet Then
                                                Exit For
                                            End If
                                        End If

                                    Catch

                                    End Try

                                Next

                            Catch oEx As Exception

                            End Try

                            ' The explanatory text is built only when the block stands and no
                            ' module answered, so a module's False leaves it empty. For a limit of
                            ' 1 it reads "giorno", otherwise "giorni".
                            If Not bRet AndAlso Not bCheckStornoSbloccato Then
                                cDescDataLimite = "Emesso " & dEmissione.Day.ToString("00") & "-" & dEmissione.Month.ToString("00") & "-" & dEmissione.Year.ToString("0000") & vbNewLine & "annullabile non oltre " & nGiorniControlloStorno.ToString() & " " & IIf(nGiorniControlloStorno = 1, "giorno", " giorni") & vbNewLine & "quindi fino alla data " & dDataLimite.Day.ToString("00") & "-" & dDataLimite.Month.ToString("00") & "-" & dDataLimite.Year.ToString("0000")
                            End If
                        End If
                    End If

                End If

                oRs.Close()

            End If

        Catch oEx As Exception

        End Try

        Return bRet

    End Function
#End Region

#Region " Function CheckDocumentoEmessoConTaxFree "

    ''' <summary>
    ''' Returns False when no tax-free provider is set or when the provider throws.
    ''' </summary>
    Private Function CheckDocumentoEmessoConTaxFree(ByVal nIdDoc As Long) As Boolean

        Dim bRet As Boolean = False

        Try

            If Me.oTaxFreeProvider IsNot Nothing Then
                bRet = Me.oTaxFreeProvider.CheckDocumentoIsTaxFree(nIdDoc)
            End If

        Catch oEx As Exception

        End Try

        Return bRet

    End Function

#End Region

#Region " Function CheckDocumentoEmessoConTaxFreeAnnullato "

    ''' <summary>
    ''' Same pattern as above, asking the provider whether the tax-free document has been cancelled.
    ''' </summary>
    Private Function CheckDocumentoEmessoConTaxFreeAnnullato(ByVal nIdDoc As Long) As Boolean

        Dim bRet As Boolean = False

        Try

            If Me.oTaxFreeProvider IsNot Nothing Then
                bRet = Me.oTaxFreeProvider.CheckDocumentoIsTaxFreeAnnullato(nIdDoc)
            End If

        Catch oEx As Exception

        End Try

        Return bRet

    End Function

#End Region

#Region " Function CheckDocumentoEmessoSplitPayment "

    ''' <summary>
    ''' True when any row exists for the document in DOCUMENTI_SPLIT_PAYMENT; errors give False.
    ''' </summary>
    Private Function CheckDocumentoEmessoSplitPayment(ByVal nIdDoc As Long) As Boolean

        Dim bRet As Boolean = False

        Try
            Dim cSql As String = "SELECT * FROM DOCUMENTI_SPLIT_PAYMENT WHERE IDDOC = :pIDDOC"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSql, New clsParameters(":pIDDOC", nIdDoc))
            bRet = Not oRs.EOF
            oRs.Close()
        Catch oEx As Exception

        End Try

        Return bRet

    End Function

#End Region

#Region " Function CheckDocumentoPagatoConCoupon "

    ''' <summary>
    ''' True when the document has at least one payment with IDSTATO 1 on an active schedule
    ''' (IDSTATO 0) whose payment mode has TIPO 'X'. Errors give False.
    ''' </summary>
    Private Function CheckDocumentoPagatoConCoupon(ByVal nIdDoc As Long) As Boolean

        Dim bRet As Boolean = False

        Try
            Dim sSQL As New System.Text.StringBuilder
            sSQL.Append("SELECT DOCUMENTI.IDDOC FROM ")
            sSQL.Append(" V_DOCUMENTI DOCUMENTI, V_SCADENZE SCADENZE, V_PAGAMENTI PAGAMENTI, MOD_PAG")
            sSQL.Append(" WHERE DOCUMENTI.IDDOC = :pIDDOC")
            sSQL.Append(" AND SCADENZE.IDSTATO = 0")
            sSQL.Append(" AND PAGAMENTI.IDSTATO = 1")
            sSQL.Append(" AND MOD_PAG.TIPO = 'X'")
            sSQL.Append(" AND DOCUMENTI.IDDOC = SCADENZE.IDDOC")
            sSQL.Append(" AND SCADENZE.IDSCAD = PAGAMENTI.IDSCAD")
            sSQL.Append(" AND PAGAMENTI.IDMOD_PAG = MOD_PAG.IDMOD_PAG")
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString, New clsParameters(":pIDDOC", nIdDoc))
            bRet = Not oRs.EOF
            oRs.Close()
        Catch oEx As Exception

        End Try

        Return bRet

    End Function

#End Region

#Region " Function GetPagatoNonVirtuale "

    ''' <summary>
    ''' Sums the amounts of payments with IDSTATO 1 on active schedules whose mode TIPO is C, R or
    ''' X. NVL makes the sum 0 when nothing matches, and errors also return 0.
    ''' </summary>
    Private Function GetPagatoNonVirtuale(ByVal nIdDoc As Long) As Decimal

        Dim nRet As Decimal = 0

        Try
            Dim sSQL As New System.Text.StringBuilder
            sSQL.Append("SELECT NVL(SUM(PAGAMENTI.IMPORTO),0) AS TOTALE FROM ")
            sSQL.Append(" V_DOCUMENTI DOCUMENTI, V_SCADENZE SCADENZE, V_PAGAMENTI PAGAMENTI, MOD_PAG")
            sSQL.Append(" WHERE DOCUMENTI.IDDOC = :pIDDOC")
            sSQL.Append(" AND SCADENZE.IDSTATO = 0")
            sSQL.Append(" AND PAGAMENTI.IDSTATO = 1")
            sSQL.Append(" AND MOD_PAG.TIPO IN ('C','R','X')")
            sSQL.Append(" AND DOCUMENTI.IDDOC = SCADENZE.IDDOC")
            sSQL.Append(" AND SCADENZE.IDSCAD = PAGAMENTI.IDSCAD")
            sSQL.Append(" AND PAGAMENTI.IDMOD_PAG = MOD_PAG.IDMOD_PAG")

            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString, New clsParameters(":pIDDOC", nIdDoc))
            If Not oRs.EOF Then
                nRet = CType(oRs.Fields("totale").Value, Decimal)
            End If
            oRs.Close()
        Catch oEx As Exception

        End Try

        Return nRet

    End Function

#End Region

#Region " btnStorno_Click "

    ''' <summary>
    ''' Stops auto-scroll and clears nIdClientePerStorno, so StornoDocumentoExec always starts with
    ''' it at 0.
    ''' </summary>
    Private Sub btnStorno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStorno.Click

        StopTimerAutoScroll()

        nIdClientePerStorno = 0

        StornoDocumentoExec(False)

    End Sub

#End Region

End Class
End Namespace
