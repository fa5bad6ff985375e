' Runs the point-of-sale function menu and carries out the function the user picks. It first
' suspends the badge reader and the automatic pause timer, and closes the fiscal port if it is
' kept open. It then shows the menu, or takes the operation passed in, and dispatches on the
' selected key. The order-loading branch reads VENDITE rows for each chosen order and rebuilds
' them as document rows, using clsRaggruppaVariantiOrdine to attach variant sub-rows to the parent
' row created for them. Afterwards a new document is created unless a branch cleared
' bDoCreaDocumento, and the reader, timer and print image are restored.
Imports Priradex.Data
Imports HardwareInterfaces
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports Printers
Imports ClassiInterfaccia
Imports EvComponents.Interfaces

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Classi"
    ''' <summary>
    ''' Links one parent sale row from VENDITE (its IDVEND, IDGRUPPO and NUM_RIGA) to the price list
    ''' type, group and line number that row received in the current document. Later sub-rows with
    ''' the same IDGRUPPO and NUM_RIGA can then be added under it. SubRiga counts the sub-rows
    ''' attached so far and starts at 0.
    ''' </summary>
    Private Class clsRaggruppaVariantiOrdine
        Public IdVendPrec As Long
        Public IdGruppo As Long
        Public NumRiga As Long
        Public IdTipoListino As Long
        Public IdGruppoScontrino As Long
        Public NumRigaScontrino As Long
        Public SubRiga As Long
        Public Sub New(ByVal nIdVendPrec As Long, ByVal nIdGruppo As Long, ByVal nNumRiga As Long, ByVal nIdTipoListino As Long, ByVal nIdGruppoScontrino As Long, ByVal nNumRigaScontrino As Long, Optional ByVal nSubRiga As Long = 0)
            IdVendPrec = nIdVendPrec
            IdGruppo = nIdGruppo
            NumRiga = nNumRiga
            IdTipoListino = nIdTipoListino
            SubRiga = nSubRiga
            IdGruppoScontrino = nIdGruppoScontrino
            NumRigaScontrino = nNumRigaScontrino
        End Sub
    End Class
#End Region

#Region "Variabili Generali"

#End Region


    ''' <summary>
    ''' With OpenFormMenuFunzioni True, the menu form is shown and its selection is used. With
    ''' False, OperazioneDaFare is executed directly. Functions run only when there is no session or
    ''' the session is in Login state; otherwise only the readers, timer and print image are
    ''' restored at the end.
    ''' </summary>
    Private Sub OpenMenuFunzioni(ByVal OpenFormMenuFunzioni As Boolean, ByVal OperazioneDaFare As String)

        Dim bDoCreaDocumento As Boolean = True
        Dim bIsEnabled As Boolean = True
        Dim oFunzioniDevoDormire As frmMenuFunzioni
        Dim cFunzioneSelected As String

        CloseBadgeReader()
        StopTimerPausaAutomatica()

        ' With no session, bIsEnabled keeps its default True, so the menu is still allowed.
        If Me.ClientPC.Sessione IsNot Nothing Then
            bIsEnabled = (Me.ClientPC.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Login)
        End If

        If bIsEnabled Then

            If OpenFormMenuFunzioni Then
                Me.Undo()
            End If

            ' Maps each document kind to its printer id for the menu form; a printer is passed
            ' only when its id is positive, and each key is added at most once.
            Dim oDocumenti As New SortedList
            If Me.IdPrintScontrino > 0 Then
                oDocumenti.Add("FISCALE", Me.IdPrintScontrino)
            End If
            If Me.IdPrintRicevuta > 0 Then
                oDocumenti.Add("RICEVUTE", Me.IdPrintRicevuta)
            End If
            If Me.IdPrintFattura > 0 Then
                oDocumenti.Add("FATTURE", Me.IdPrintFattura)
            End If
            If Me.IdPrintScontrinoNonFiscale > 0 Then
                oDocumenti.Add("ORDINI", Me.IdPrintScontrinoNonFiscale)
            End If

            ' The port is closed while the menu is open. It is reopened before a function runs, or
            ' in the Else branch when nothing was chosen. Errors on close or open are swallowed.
            Try
                If Me.lComFiscaleSempreAperta Then
                    If Me.Printer IsNot Nothing AndAlso Me.Printer.IsOpen Then
                        Me.Printer.CloseComPort()
                    End If
                End If
            Catch ex As Exception
            End Try

            cFunzioneSelected = ""


            ' Selection is read only on OK, so a cancelled menu leaves cFunzioneSelected empty and
            ' falls to the Else branch.
            If OpenFormMenuFunzioni Then
                oFunzioniDevoDormire = New frmMenuFunzioni(oDocumenti, Me.usrTastieraBox.Tastiera, Me.oConnection, Me.oOperatore, Me.ClientPC)
                oFunzioniDevoDormire.Operazione = OperazioneDaFare
                ' The menu receives the opposite of this form's layout flag.
                oFunzioniDevoDormire.LayoutSX = Not Me.LayoutSX
                If Not Me.oFactorForm = Nothing Then
                    oFunzioniDevoDormire.Scale(Me.oFactorForm)
                End If
                If oFunzioniDevoDormire.ShowDialog() = DialogResult.OK Then
                    cFunzioneSelected = oFunzioniDevoDormire.Selection
                End If
                oFunzioniDevoDormire.Close()
                oFunzioniDevoDormire.Dispose()
            Else
                cFunzioneSelected = OperazioneDaFare
            End If

            If cFunzioneSelected.Trim <> "" Then

                ' Stays 0 unless the archive-by-operator step below picks an operator; the
                ' orders-to-invoice branch uses it to choose how the dialog is opened.
                Dim nIdOperatore As Long = 0

                Try
                    If Me.lComFiscaleSempreAperta Then
                        If Me.Printer IsNot Nothing AndAlso Not Me.Printer.IsOpen() Then
                            Me.Printer.Open()
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' Runs before the Select. It turns the current document into an open customer
                ' order for the chosen operator, with every row marked taken in charge in the
                ' COMANDA group. If ChiudiDocumento succeeds, the selection is rewritten so the
                ' Select falls into OPENFORM_ORDINI_DA_FATTURARE for that operator. If the
                ' operator dialog is cancelled or the close fails, the key matches no Case and
                ' only CreaDocumento runs.
                If cFunzioneSelected = "FUNZ_SERVIZIO_ARCHIVIA_ORDINE_OPERATORE" Then
                    Dim frmSelOperatore As New frmSelezioneOperatore(Me.Connection)
                    If frmSelOperatore.ShowDialog() = DialogResult.OK Then
                        If frmSelOperatore.IdOperatoreSelected > 0 Then
                            nIdOperatore = frmSelOperatore.IdOperatoreSelected
                            Me.Documento.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoORDINE_CLIENTE, Me.Connection)
                            Me.Documento.IdOperatore = nIdOperatore
                            Me.Documento.StatoDocumento = clsDocumento.DefStatoDocumento.APERTO
                            For Each oRigaDocumento As clsRigaDocumento In Me.Documento.Righe
                                oRigaDocumento.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.PRESA_IN_CARICO, Me.Connection)
                                oRigaDocumento.IdGruppo = clsDocumento.DefTipiGruppoRigaDocumento.COMANDA
                            Next
                            If ChiudiDocumento() Then
                                cFunzioneSelected = "OPENFORM_ORDINI_DA_FATTURARE"
                            End If
                        End If
                    End If
                    frmSelOperatore.Close()
                    frmSelOperatore.Dispose()
                End If

                Select Case cFunzioneSelected
                    ' Works as a toggle: an existing seller is cleared; otherwise a code is
                    ' requested. An empty code changes nothing, "0" clears the seller, and any
                    ' other code builds a clsVenditore. The document is never recreated here.
                    Case "FUNZ_VENDITORE_ATTUALE"
                        bDoCreaDocumento = False
                        If Me.VenditoreCorrente IsNot Nothing Then
                            Me.VenditoreCorrente = Nothing
                        Else
                            Dim frmCodiceInt As New frmCodiceInterno
                            frmCodiceInt.TextForm = "Codice del venditore"
                            Dim oValidaCodice As New clsValidatoreCodiceVenditore
                            Dim cCodice As String = ""
                            oValidaCodice.Connection = Me.Connection
                            frmCodiceInt.Validatore = oValidaCodice
                            If frmCodiceInt.ShowDialog() = DialogResult.OK Then
                                If frmCodiceInt.Codice.Trim <> "" Then
                                    cCodice = frmCodiceInt.Codice
                                End If
                            End If
                            frmCodiceInt.Close()
                            frmCodiceInt.Dispose()
                            If cCodice.Trim <> "" Then
                                If cCodice.Trim = "0" Then
                                    Me.VenditoreCorrente = Nothing
                                Else
                                    Me.VenditoreCorrente = New clsVenditore(cCodice, Me.Connection)
                                End If
                            End If
                        End If

                    Case "FUNZ_SERVIZIO_PREFERITI"
                        Me.ApriPreferiti()
                    Case "FUNZ_SERVIZIO_CARDS"
                        ' When no card types are loaded, Exit Select leaves bDoCreaDocumento True,
                        ' so a new document is still created.
                        If Me.oTipiCards Is Nothing OrElse Me.oTipiCards.TipiCard Is Nothing OrElse Me.oTipiCards.TipiCard.Count <= 0 Then Exit Select
                        Me.SelezionaTipoCard()
                        bDoCreaDocumento = False
                    ' bDoCreaDocumento stays True, so a fresh document follows the layout change.
                    Case "INVERTI_LAYOUT"
                        Me.LayoutSX = Not Me.LayoutSX
                        Me.InitLayoutBoxForm()

                    Case "OPENFORM_ORDINI_DA_FATTURARE"
                        ' Barcode reading stays stopped through the dialog and the loading, and is
                        ' restarted after the Try even if loading fails.
                        Me.StopReadBarCodeAlways()

                        Dim frmOrdDaFatt As frmOrdiniDaFatturare
                        ' With an operator chosen by the archive step, the dialog gets that
                        ' operator id and True; otherwise it gets zeros and False.
                        If nIdOperatore > 0 Then
                            frmOrdDaFatt = New frmOrdiniDaFatturare(Me.oConnection, 0, 0, nIdOperatore, True)
                        Else
                            frmOrdDaFatt = New frmOrdiniDaFatturare(Me.oConnection, 0, 0, 0, False)
                        End If
                        ' Stays empty on cancel, so loading is skipped and bDoCreaDocumento stays
                        ' True.
                        Dim Orders As New SortedList
                        If frmOrdDaFatt.ShowDialog = DialogResult.OK Then
                            Orders = frmOrdDaFatt.Orders
                        End If
                        frmOrdDaFatt.Close()
                        frmOrdDaFatt.Dispose()

                        Dim frm As New frmProgressBar
                        frm.InfoText = "Caricamento Ordini..."
                        ' MaxValue starts at 0 and is reset for each order once its row count is
                        ' known.
                        frm.MaxValue = 0
                        frm.Value = 0
                        frm.TopMost = True
                        frm.ApplyHourglassImage()
                        frm.Show()
                        My.Application.DoEvents()

                        Dim cMsg As String
                        Dim oRecordSet As IRecordSet
                        Dim nIdArticolo As Long
                        Dim oArticolo As clsArticolo

                        Try
                            If Orders.Count > 0 Then
                                nIdArticolo = 0
                                oArticolo = Nothing

                                Dim nConta As Long = 0
                                ' The receipt view is detached while rows are added and reattached
                                ' after loading, or in the Catch.
                                Me.usrViewScontrino.Scontrino = Nothing
                                For Each oEntry As DictionaryEntry In Orders
                                    nConta += 1
                                    frm.InfoText = "Caricamento Ordini (" & nConta.ToString.Trim & " di " & Orders.Count.ToString.Trim & ") ..."
                                    My.Application.DoEvents()
                                    ' An order value is either "IDDOC/IDGRUPPO" or just IDDOC. For
                                    ' example "125/3" gives IDDOC 125 and group 3. "125" gives
                                    ' group 0, which drops the group filter. The strings are
                                    ' converted implicitly to Long, so a non-numeric part throws
                                    ' into the Catch.
                                    Dim cOrdine As String = oEntry.Value.ToString
                                    Dim nIdDoc As Long = 0
                                    Dim nIdGruppo As Long = 0
                                    ' Created anew for each order, so parent rows from one order
                                    ' are never matched by sub-rows of another.
                                    Dim oListVarianti As New SortedList

                                    If cOrdine.Contains("/") Then
                                        nIdDoc = cOrdine.Split("/")(0)
                                        nIdGruppo = cOrdine.Split("/")(1)
                                    Else
                                        nIdGruppo = 0
                                        nIdDoc = cOrdine
                                    End If

                                    ' Selects only active rows (IDSTATO 0) in the taken-in-charge
                                    ' state. Ascending SUB_RIGA within each IDGRUPPO and NUM_RIGA
                                    ' puts a line's SUB_RIGA 0 row ahead of its higher sub-rows,
                                    ' which the parent lookup below relies on.
                                    cMsg = "select * "
                                    cMsg &= " from VENDITE "
                                    cMsg &= " where "
                                    cMsg &= " IDDOC = " & nIdDoc.ToString
                                    cMsg &= " and "
                                    If nIdGruppo > 0 Then
                                        cMsg &= " IDGRUPPO = " & nIdGruppo.ToString
                                        cMsg &= " and "
                                    End If
                                    cMsg &= " IDSTATO = 0"
                                    cMsg &= " and"
                                    cMsg &= " IDSTATO_AVANZAMENTO = " & clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.PRESA_IN_CARICO
                                    cMsg &= " order by"
                                    cMsg &= " IDGRUPPO, NUM_RIGA, SUB_RIGA, IDVEND"

                                    oRecordSet = Me.Connection.ExecuteQuery(cMsg)

                                    ' bIsEnabled is reused as a flag here; an order with no
                                    ' matching rows is skipped.
                                    bIsEnabled = Not oRecordSet.EOF
                                    If bIsEnabled Then
                                        ' The bar measures progress within the current order only.
                                        frm.MaxValue = Convert.ToInt64(oRecordSet.RecordCount)
                                        frm.Value = 0
                                        While Not oRecordSet.EOF
                                            frm.Value += 1
                                            My.Application.DoEvents()
                                            nIdArticolo = oRecordSet.Fields("idarticolo").Value
                                            oArticolo = Nothing
                                            ' oBarCodeScanned serves as a cache keyed by the
                                            ' article id as a string. A missing article is loaded
                                            ' once and added, so repeated articles across rows and
                                            ' orders reuse the same object.
                                            If Me.oBarCodeScanned.Contains(CType(nIdArticolo, String)) Then
                                                oArticolo = CType(Me.oBarCodeScanned.Item(nIdArticolo.ToString), clsArticolo)
                                            Else
                                                oArticolo = New clsArticolo(nIdArticolo, Me.Connection)
                                                Me.oBarCodeScanned.Add(oArticolo, nIdArticolo.ToString)
                                            End If

                                            ' A row whose IDVEND is already recorded in the
                                            ' document is skipped. When a parent is skipped, it is
                                            ' never added to oListVarianti, so its sub-rows find
                                            ' no parent and are ignored as well.
                                            If oArticolo IsNot Nothing AndAlso Not Me.Documento.ExistIdVendPrec(oRecordSet.Fields("idvend").Value) Then

                                                ' SUB_RIGA 0 is a main line. It gets the next value
                                                ' of nNumRigaArticoliVarianti as its line number and
                                                ' is added through ExecuteArticoloPressed, with its
                                                ' IDVEND as the previous sale id, in the COMANDA
                                                ' group.
                                                If oRecordSet.Fields("sub_riga").Value = 0 Then
                                                    Me.nNumRigaArticoliVarianti += 1
                                                    bIsEnabled = ExecuteArticoloPressed(oArticolo, oRecordSet.Fields("qta").Value, oRecordSet.Fields("idvend").Value, clsDocumento.DefTipiGruppoRigaDocumento.COMANDA, Me.nNumRigaArticoliVarianti, 0, 0, Nothing)
                                                    If bIsEnabled Then
                                                        ' The record is built from LastRiga, so it depends
                                                        ' on ExecuteArticoloPressed having appended the new
                                                        ' row last.
                                                        Dim oLastRigaDoc As clsRigaDocumento = Me.Documento.LastRiga
                                                        Dim oRaggruppaVariantiOrdine As New clsRaggruppaVariantiOrdine(oRecordSet.Fields("idvend").Value, oRecordSet.Fields("idgruppo").Value, oRecordSet.Fields("num_riga").Value, oLastRigaDoc.Listino.TipoListino.IdTipoListino, oLastRigaDoc.IdGruppo, oLastRigaDoc.NumRiga)
                                                        ' Keyed by the source IDVEND; if the key is already
                                                        ' present, the earlier entry is kept.
                                                        If Not oListVarianti.ContainsKey(oRaggruppaVariantiOrdine.IdVendPrec) Then
                                                            oListVarianti.Add(oRaggruppaVariantiOrdine.IdVendPrec, oRaggruppaVariantiOrdine)
                                                        End If
                                                    End If

                                                ElseIf oRecordSet.Fields("qta").Value > 0 Then
                                                    Dim oRaggruppaVariante As clsRaggruppaVariantiOrdine = Nothing
                                                    ' Linear search for the parent whose source IDGRUPPO
                                                    ' and NUM_RIGA match this sub-row.
                                                    For Each oEntryVariante As DictionaryEntry In oListVarianti
                                                        Dim oRaggruppaVarianteTemp As clsRaggruppaVariantiOrdine = CType(oEntryVariante.Value, clsRaggruppaVariantiOrdine)
                                                        If oRaggruppaVarianteTemp.IdGruppo = oRecordSet.Fields("idgruppo").Value And _
                                                            oRaggruppaVarianteTemp.NumRiga = oRecordSet.Fields("num_riga").Value Then
                                                            oRaggruppaVariante = oRaggruppaVarianteTemp
                                                            Exit For
                                                        End If
                                                    Next
                                                    If oRaggruppaVariante IsNot Nothing Then
                                                        ' Numbers sub-rows per parent: the first variant
                                                        ' gets 1, the next 2, and so on.
                                                        oRaggruppaVariante.SubRiga += 1

                                                        oListVarianti.RemoveAt(oListVarianti.IndexOfKey(oRaggruppaVariante.IdVendPrec))
                                                        oListVarianti.Add(oRaggruppaVariante.IdVendPrec, oRaggruppaVariante)

                                                        ' The variant is added with the parent's price list
                                                        ' type, its group and line number in the document,
                                                        ' and the new sub-row number.
                                                        bIsEnabled = AggiungiRigaDocumentoGruppo(oArticolo, oRecordSet.Fields("qta").Value, oRaggruppaVariante.IdTipoListino, oRaggruppaVariante.IdGruppoScontrino, oRaggruppaVariante.NumRigaScontrino, oRaggruppaVariante.SubRiga, 0, Nothing)
                                                    End If
                                                End If
                                            End If



                                            ' Reached for every row, including skipped ones, so
                                            ' the loop always advances.
                                            oRecordSet.MoveNext()
                                        End While
                                    End If
                                    oRecordSet.Close()

                                Next
                                ' Runs only after every order has been processed without an
                                ' exception.
                                frm.InfoText = "Totalizzazione..."
                                My.Application.DoEvents()

                                ' Attaches the loaded document to the view; clearing the flag
                                ' keeps the loaded rows instead of creating a new document.
                                Me.usrViewScontrino.Scontrino = Me.Documento
                                bDoCreaDocumento = False
                            End If
                        Catch ex As Exception
                            ' On any failure, the view shows whatever was loaded so far, but the
                            ' flag set to True makes CreaDocumento(0) replace it afterwards.
                            bDoCreaDocumento = True
                            My.Application.DoEvents()
                            Me.usrViewScontrino.Scontrino = Me.Documento
                        End Try
                        frm.Close()
                        frm.Dispose()
                        Me.StartReadBarCodeAlways()

                    Case "OPENFORM_RITIRO_ORDINI"
                        ' Barcode reading is paused only while the pickup dialog is open.
                        Me.StopReadBarCodeAlways()
                        Me.OpenRitiroVendite()
                        Me.StartReadBarCodeAlways()

                    Case "OPENFORM_ORDINI_CONSEGNATI"
                        Me.StopReadBarCodeAlways()
                        Dim frmOrdiniConseganti As New frmOrdiniConsegnati(Me.oConnection, Me.ClientPC, True, True, "", 0, 0, 0, Nothing)

                        Dim oDaConsegnare As New SortedList
                        If frmOrdiniConseganti.ShowDialog = DialogResult.OK Then
                            oDaConsegnare = frmOrdiniConseganti.Orders
                        End If
                        frmOrdiniConseganti.Close()
                        frmOrdiniConseganti.Dispose()

                        ' Guards against the dialog returning Nothing as its order list.
                        If oDaConsegnare IsNot Nothing Then
                            If oDaConsegnare.Count > 0 Then
                                ' The bar shows only a message here; its value is not advanced
                                ' during the loop.
                                Dim frm As New frmProgressBar
                                frm.InfoText = "Conferma consegna Ordini..."
                                frm.MaxValue = 0
                                frm.Value = 0
                                frm.TopMost = True
                                frm.ApplyHourglassImage()
                                frm.Show()
                                My.Application.DoEvents()

                                For Each oEntry As DictionaryEntry In oDaConsegnare
                                    ' nIdDoc is inferred as String. CLng converts it inside the
                                    ' Try, so a bad value skips that order only.
                                    Dim nIdDoc = oEntry.Value.ToString
                                    Try
                                        Dim cSql As String = ""
                                        ' Moves the order's active rows from IN_CONSEGNA to
                                        ' CONSEGNATO. The subquery limits this to documents that
                                        ' have an active DOCUMENTI row with IDTIP_DOC 16 for the
                                        ' same IDDOC.
                                        cSql = "update VENDITE V"
                                        cSql &= " set V.IDSTATO_AVANZAMENTO = " & clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.CONSEGNATO
                                        cSql &= " where "
                                        cSql &= " V.IDSTATO_AVANZAMENTO = " & clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.IN_CONSEGNA
                                        cSql &= " and "
                                        cSql &= " V.IDDOC = " & CLng(nIdDoc).ToString
                                        cSql &= " and "
                                        cSql &= " V.IDSTATO = 0 "
                                        cSql &= " and "
                                        cSql &= " V.IDDOC = "
                                        cSql &= " (select D.IDDOC FROM DOCUMENTI D"
                                        cSql &= "  where D.IDTIP_DOC = 16"
                                        cSql &= "  and "
                                        cSql &= "  D.IDDOC = " & CLng(nIdDoc).ToString
                                        cSql &= "  and "
                                        cSql &= "  D.IDSTATO = 0)"
                                        Me.Connection.ExecuteNonQuery(cSql, False)

                                        ' Each order is committed on its own. A failure in one
                                        ' order is swallowed and the loop continues with the next.
                                        Me.Connection.ExecuteNonQuery("COMMIT", False)
                                    Catch ex As Exception

                                    End Try

                                Next

                                frm.Close()
                                frm.Dispose()

                                My.Application.DoEvents()

                            End If
                        End If

                        Me.StartReadBarCodeAlways()

                    ' Shuts down activities, then restarts the application; End terminates the
                    ' process, so nothing after this Case runs.
                    Case "RESTART_APPLICATION"
                        Me.CloseActivities(False)
                        Application.Restart()
                        End

                End Select
            Else

                ' Nothing was selected, so only the port closed before the menu is reopened.
                Try
                    If Me.lComFiscaleSempreAperta Then
                        If Me.Printer IsNot Nothing AndAlso Not Me.Printer.IsOpen() Then
                            Me.Printer.Open()
                        End If
                    End If
                Catch ex As Exception
                End Try

            End If

            ' Skipped only when a branch cleared the flag: seller toggle, card selection with card
            ' types present, or orders loaded without error.
            If bDoCreaDocumento Then
                Me.CreaDocumento(0)
            End If
        End If

        ' Runs whether or not the session allowed the functions, undoing the stops made at the
        ' start.
        Me.OpenBadgeReader()
        Me.StartTimerPausaAutomatica()

        Me.RefreshImagePrintComandeOnScontrino()
    End Sub

    ''' <summary>
    ''' Opens the pickup dialog with the PRONTO and CONSEGNATO states and an optional IDVEND, where
    ''' 0 is the default. The IDVEND values selected on OK are passed to
    ''' AggiornaStatoAvanzamentoVendite.
    ''' </summary>
    Private Sub OpenRitiroVendite(Optional ByVal nIdVend As Long = 0)
        Dim frmCons As New frmRitiroVendite(Me.Connection, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.PRONTO, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.CONSEGNATO, nIdVend)
        Dim oList As SortedList = Nothing
        If frmCons.ShowDialog = DialogResult.OK Then
            oList = frmCons.ListIdVendSelected
        End If
        frmCons.Close()
        frmCons.Dispose()
        ' Stays Nothing when the dialog is cancelled, so no state is updated.
        If Not oList Is Nothing Then
            Me.AggiornaStatoAvanzamentoVendite(oList)
        End If
    End Sub

End Class

End Namespace
