' Drives the sale screen's action buttons for the locations (tables) selected in
' UsrVenditaUbicazioni, and carries out each action on that same selection. ImpostaMenuAZIONI
' reads the states of the selected locations and decides which of the lock, unlock, free,
' occupy/order, bill, bill-and-free and reprint buttons are visible. The bill handlers gather the
' distinct booking ids of the selection, warn when order rows are still in progress, and open
' frmRicevutaFattura. After the bill, they move every location row of those bookings to payment or
' close it. Most handlers end by clearing the selection and refreshing the location view so the
' new states show.
Imports ClassiInterfaccia
Imports ClassiGestionePosti
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Partial Class frmVendita
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Rebuilds the button set from scratch: every action is hidden and the occupy caption reset to
    ''' "OCCUPA" first, so nothing survives from a previous selection. With nothing selected all
    ''' buttons stay hidden; with one location its state picks the buttons; with several, buttons
    ''' appear only when all share one state.
    ''' </summary>
    Private Sub ImpostaMenuAZIONI()
        btnLOCK.Visible = False
        btnUNLOCK.Visible = False
        btnLibera.Visible = False
        btnFaiConto.Visible = False
        btnFaiContoLibera.Visible = False
        btnOccupa.Visible = False
        btnOccupa.Text = "OCCUPA"
        btnRistampaOrdine.Visible = False

        If UsrVenditaUbicazioni.UbicazioniSelected.Count > 0 Then

            Dim oCLickBoxPosti As ClassiGestionePosti.clsButtonVenditaUbicazione = Nothing


            ' With a single selection the loop body runs once, and the billing buttons here also
            ' depend on the printers the client reports.
            If UsrVenditaUbicazioni.UbicazioniSelected.Count = 1 Then

                For Each oCLickBoxPosti In UsrVenditaUbicazioni.UbicazioniSelected

                    Select Case oCLickBoxPosti.UbicazioneInvendita.IdStato

                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Libero
                            '-Libera = 0 (Permette il lock)
                            btnLOCK.Visible = True
                            btnOccupa.Visible = True
                            btnOccupa.Text = "OCCUPA"

                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                            '- Locked = 100 (Permette lo Sblocco)
                            btnUNLOCK.Visible = True

                        ' An occupied table turns the occupy button into "ORDINA", so further
                        ' orders can be added to it.
                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato
                            '  - Occupato = 300; (Permette il fai conto )
                            btnOccupa.Visible = True
                            btnOccupa.Text = "ORDINA"

                            ' The bill button appears only when GetStampante returns a value above
                            ' zero for at least one of ids 10, 18 or 2; bill-and-free follows it,
                            ' and reprint needs a nonzero result for id 16.
                            btnFaiConto.Visible = (oClientPC.GetStampante(10) > 0 _
                                        OrElse oClientPC.GetStampante(18) > 0 _
                                        OrElse oClientPC.GetStampante(2) > 0)


                            btnFaiContoLibera.Visible = btnFaiConto.Visible
                            btnRistampaOrdine.Visible = ClientPC.GetStampante(16) <> 0

                        ' A billed table can be freed only when children are loaded in
                        ' UbicazioneConSoloFiglioAttivi mode; in the other mode no button is
                        ' offered.
                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Conto
                            '  - Prenotato = 350;
                            If UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConSoloFiglioAttivi Then
                                btnLibera.Visible = True
                            ElseIf UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConFigliGiaListato Then
                            End If

                        ' A table awaiting payment can be freed in either load mode, and its order can
                        ' always be reprinted.
                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento
                            '-Confermato = 360;
                            If UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConSoloFiglioAttivi Then
                                btnLibera.Visible = True
                            ElseIf UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConFigliGiaListato Then
                                btnLibera.Visible = True
                            End If

                            ' For a table awaiting payment, reprint is shown without any printer
                            ' check, unlike the occupied and bill-requested cases.
                            btnRistampaOrdine.Visible = True

                        ' A closed table gets no action at all.
                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso
                            '  -OccupatoInPagamento = 400; Eliminare
                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto
                            '- OccupatoConOrdinazione = 340; (Permette il fai Ordine)


                            btnFaiConto.Visible = (oClientPC.GetStampante(10) > 0 _
                                                 OrElse oClientPC.GetStampante(18) > 0 _
                                                 OrElse oClientPC.GetStampante(2) > 0)
                            btnFaiContoLibera.Visible = btnFaiConto.Visible
                            btnRistampaOrdine.Visible = ClientPC.GetStampante(16) <> 0
                            ' As for an occupied table, a table whose bill was requested can still
                            ' take orders under the "ORDINA" caption.
                            btnOccupa.Visible = True
                            btnOccupa.Text = "ORDINA"

                    End Select
                Next
            Else

                ' The loop records the first state and stops at the first different one; a mix
                ' such as one free and one occupied table leaves bAllStesso False, so every button
                ' stays hidden.
                Dim StatoUbicazione As ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione = 0
                Dim bFirst As Boolean = True
                Dim bAllStesso As Boolean = True


                For Each oCLickBoxPosti In UsrVenditaUbicazioni.UbicazioniSelected

                    If bFirst Then
                        bFirst = False
                        StatoUbicazione = oCLickBoxPosti.UbicazioneInvendita.IdStato
                    Else
                        If (StatoUbicazione <> oCLickBoxPosti.UbicazioneInvendita.IdStato) Then
                            bAllStesso = False
                            Exit For
                        End If
                    End If
                Next

                ' When all share one state the choices match the single-location case, except that
                ' for occupied or bill-requested tables the bill, bill-and-free and reprint
                ' buttons are shown without checking printers.
                If bAllStesso Then
                    Select Case StatoUbicazione

                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Libero
                            '-Libera = 0 (Permette il lock)
                            btnLOCK.Visible = True
                            btnOccupa.Visible = True
                            btnOccupa.Text = "OCCUPA"

                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                            '- Locked = 100 (Permette lo Sblocco)
                            btnUNLOCK.Visible = True

                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato
                            '  - Occupato = 300; (Permette il fai conto )
                            btnOccupa.Visible = True
                            btnOccupa.Text = "ORDINA"
                            btnFaiConto.Visible = True
                            btnFaiContoLibera.Visible = True
                            btnRistampaOrdine.Visible = True

                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Conto
                            '  - Prenotato = 350;
                            If UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConSoloFiglioAttivi Then
                                btnLibera.Visible = True
                            ElseIf UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConFigliGiaListato Then
                            End If

                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento
                            '-Confermato = 360;
                            If UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConSoloFiglioAttivi Then
                                btnLibera.Visible = True
                            ElseIf UsrVenditaUbicazioni.ModeLoadChild = ClassiGestionePosti.clsUbicazioneInVendita.DefTypeLoadChild.UbicazioneConFigliGiaListato Then
                                btnLibera.Visible = True
                            End If
                            btnRistampaOrdine.Visible = True
                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso
                            '  -OccupatoInPagamento = 400; Eliminare
                        Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto
                            '- OccupatoConOrdinazione = 340; (Permette il fai Ordine)
                            btnFaiConto.Visible = True
                            btnFaiContoLibera.Visible = True
                            btnRistampaOrdine.Visible = True
                            btnOccupa.Visible = True
                            btnOccupa.Text = "ORDINA"
                    End Select
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Locks each selected location, repaints its button through Invalidate so the new state shows
    ''' at once, then clears the selection.
    ''' </summary>
    Private Sub btnLOCK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLOCK.Click

        For Each oClickPosto As ClassiGestionePosti.clsButtonVenditaUbicazione In UsrVenditaUbicazioni.UbicazioniSelected
            oClickPosto.UbicazioneInvendita.Blocca()
            oClickPosto.Invalidate()
        Next

        UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()


    End Sub

    ''' <summary>
    ''' Mirror of the lock handler: Sblocca on each selected location, repaint, then clear the
    ''' selection.
    ''' </summary>
    Private Sub btnUNLOCK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUNLOCK.Click

        For Each oClickPosto As ClassiGestionePosti.clsButtonVenditaUbicazione In UsrVenditaUbicazioni.UbicazioniSelected
            oClickPosto.UbicazioneInvendita.Sblocca()
            oClickPosto.Invalidate()
        Next
        UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()
    End Sub

    ''' <summary>
    ''' Frees billed or paying tables: collects their booking ids, then closes and deletes every
    ''' location row returned for those bookings before refreshing the view.
    ''' </summary>
    Private Sub btnLibera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLibera.Click

        ' The selection is copied before it is cleared, so the loop below still sees what the
        ' operator picked.
        Dim oCollectionUbicazioniAListare As Collection = UsrVenditaUbicazioni.GetCopyUbicazioniInVenditaSelected()
        Dim oCollectionUbicazioniAListareIdPrenotazione As New Collection

        UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()


        Dim oCLickBoxPosti As ClassiGestionePosti.clsButtonVenditaUbicazione = Nothing
        For Each oCLickBoxPosti In oCollectionUbicazioniAListare
            ' Only billed tables or tables awaiting payment count. The booking id, as text, is the key, so a
            ' booking spanning several selected tables is collected once.
            If oCLickBoxPosti.UbicazioneInvendita.IdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Conto OrElse _
               oCLickBoxPosti.UbicazioneInvendita.IdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento Then
                If Not oCollectionUbicazioniAListareIdPrenotazione.Contains(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString()) Then
                    oCollectionUbicazioniAListareIdPrenotazione.Add(oCLickBoxPosti.UbicazioneInvendita.IdPrenota, oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString())
                End If
            End If
        Next

        ' With no billed or paying table in the selection nothing is closed, but the selection is
        ' still cleared and the view refreshed.
        If oCollectionUbicazioniAListareIdPrenotazione.Count > 0 Then
            ' GetUbicazioneInVemditaIdPrenotaMulti turns the booking ids into a collection of
            ' location ids; each is loaded into its own clsUbicazioneInVendita from the connection
            ' and closed with ChiudiEdElimina.
            Dim oIdUbicazioneInVendimaList As Collection = clsUbicazioneInVendita.GetUbicazioneInVemditaIdPrenotaMulti(Connection, oCollectionUbicazioniAListareIdPrenotazione)
            For Each iLID As Long In oIdUbicazioneInVendimaList
                Dim oUbicInVenditaALibera As New clsUbicazioneInVendita(iLID, Connection)
                oUbicInVenditaALibera.ChiudiEdElimina()
            Next
        End If

        UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()
        ' Reloading the view makes the closed tables show their new state.
        UsrVenditaUbicazioni.RefreshUbicazioniInVendita()



    End Sub

#Region " FaiConto Libera  "


    ''' <summary>
    ''' Immediate bill-and-free, run only while the ORDINE_CONTO_IMMEDIATO property is "ABILITATO",
    ''' which is also its default. When the property is off, or no selected location has a booking,
    ''' nothing happens and the selection is kept.
    ''' </summary>
    Private Sub btnFaiContoLibera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFaiContoLibera.Click
        Dim oCLickBoxPosti As ClassiGestionePosti.clsButtonVenditaUbicazione = Nothing
        Dim bResult As Boolean = True

        If ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_IMMEDIATO", "ABILITATO") = "ABILITATO" Then

            Dim oCollectionUbicazioniAListareIdPrenotazione As New Collection
            Dim oCollectionUbicazioniListare As New Collection

            ' Two sets of the same distinct booking ids above zero: the first holds the id text
            ' keyed by the id and feeds GetStatoPiuOrdini and the bill form; the second holds the
            ' Long ids keyed by their text and feeds the location-id lookup. Two selected tables
            ' on booking 42 give one entry in each.
            For Each oCLickBoxPosti In UsrVenditaUbicazioni.UbicazioniSelected
                If oCLickBoxPosti.UbicazioneInvendita.IdPrenota > 0 Then
                    If Not oCollectionUbicazioniAListareIdPrenotazione.Contains(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString()) Then
                        oCollectionUbicazioniAListareIdPrenotazione.Add(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString(), _
                                                                          oCLickBoxPosti.UbicazioneInvendita.IdPrenota)
                    End If
                End If

                If oCLickBoxPosti.UbicazioneInvendita.IdPrenota > 0 Then
                    If Not oCollectionUbicazioniListare.Contains(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString()) Then
                        oCollectionUbicazioniListare.Add(oCLickBoxPosti.UbicazioneInvendita.IdPrenota, _
                                                                          oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString())
                    End If
                End If
            Next

            ' bResult stays True only if some booking was found; every later step checks it.
            bResult = (oCollectionUbicazioniAListareIdPrenotazione.Count > 0)

            Dim oCollectionIdUbicazioneInVendimaList As Collection = Nothing
            If bResult Then
                oCollectionIdUbicazioneInVendimaList = clsUbicazioneInVendita.GetUbicazioneInVemditaIdPrenotaMulti(Connection, oCollectionUbicazioniListare)
            End If


            If bResult Then

                ' GetStatoPiuOrdini returns a collection keyed by the enum names of the row states
                ' present; each state found adds a line to the warning. Rows both in order and to
                ' be delivered make sRighe a line break, "In Ordine", another line break, "Da
                ' Consegnare".
                Dim oCollection As Collection = GetStatoPiuOrdini(oCollectionUbicazioniAListareIdPrenotazione)
                Dim sRighe As String = ""
                If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoInSospeso.ToString()) Then
                    sRighe = sRighe & vbCrLf & "In sospeso"
                End If
                If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoInOrdine.ToString()) Then
                    sRighe = sRighe & vbCrLf & "In Ordine"
                End If
                If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoInProduzione.ToString()) Then
                    sRighe = sRighe & vbCrLf & "In Produzione"
                End If
                If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoDaConsegnare.ToString()) Then
                    sRighe = sRighe & vbCrLf & "Da Consegnare"
                End If


                If sRighe.Trim() <> "" Then
                    ' Answering No leaves bResult False, so the bill form is not opened and the
                    ' selection is left as it is.
                    bResult = (BoxMsgBox.Message("Attenzione !!! alcune righe dell'ordine sono nello stato:" & sRighe & vbCrLf & _
                                              "Procedere comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                End If
            End If

            If bResult Then

                Try

                    Dim frmfatturalocale As New frmRicevutaFattura(Connection, ClientPC, oCollectionUbicazioniAListareIdPrenotazione, _
                     oOperatore, UsrVenditaUbicazioni.ScaleFactor)


                    ' Bill form sizing: when oFactorForm differs from Nothing the form copies this
                    ' form's size and position; otherwise a normal window is fixed to this form's
                    ' size through equal minimum and maximum, and a maximized screen opens it
                    ' maximized.
                    If Not oFactorForm = Nothing Then
                        frmfatturalocale.WindowState = FormWindowState.Normal
                        frmfatturalocale.Size = Me.Size
                        frmfatturalocale.Location = Me.Location
                    ElseIf Me.WindowState = FormWindowState.Normal Then
                        frmfatturalocale.WindowState = FormWindowState.Normal
                        frmfatturalocale.MinimumSize = Me.Size
                        frmfatturalocale.MaximumSize = Me.Size
                        frmfatturalocale.Size = Me.Size
                    Else
                        frmfatturalocale.WindowState = FormWindowState.Maximized
                    End If


                    ' Tables are closed only when the bill form returns OK and reports no
                    ' unprocessed rows in RigheNonElaborate; any other outcome only closes the
                    ' form.
                    If frmfatturalocale.ShowDialog() = DialogResult.OK Then

                        If frmfatturalocale.RigheNonElaborate.Count = 0 Then

                            ' The progress bar counts one step per location id; DoEvents lets it
                            ' paint before the closing loop keeps the UI thread busy.
                            Dim oProgressBar As New frmProgressBar
                            oProgressBar.InfoText = "Conferma..."
                            oProgressBar.ApplyHourglassImage()
                            oProgressBar.MaxValue = oCollectionIdUbicazioneInVendimaList.Count
                            oProgressBar.Value = 0
                            oProgressBar.Show()
                            My.Application.DoEvents()

                            For Each iLID As Long In oCollectionIdUbicazioneInVendimaList
                                oProgressBar.Value += 1
                                Dim oUbicInVenditaALibera As New clsUbicazioneInVendita(iLID, Connection)
                                oUbicInVenditaALibera.ChiudiEdElimina()
                            Next
                            oProgressBar.Close()
                            oProgressBar.Dispose()
                        End If
                    End If
                    frmfatturalocale.Close()
                    frmfatturalocale.Dispose()

                Catch ex As Exception
                    BoxMsgBox.Message("Errore durante l'operazione: " & ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End Try
                ' Exceptions from the bill form or the closing loop are shown to the operator. The
                ' selection is still cleared and the screen refreshed here.
                UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()
                UsrVenditaUbicazioni.RefreshUbicazioniInVendita()

            End If
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Deferred billing, governed by ORDINE_CONTO_MODALITA_DIFFERITO: "DISABILITATO" turns it off,
    ''' the default "NON_LIBERARE_ATTENDI_PAGAMENTO" moves the tables to payment after the bill, and
    ''' "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE" offers to close them. With ORDINE_CONTO_RICHIESTA
    ''' enabled, the handler only marks the bill as requested.
    ''' </summary>
    Private Sub btnFaiConto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFaiConto.Click
        Dim oCLickBoxPosti As ClassiGestionePosti.clsButtonVenditaUbicazione = Nothing
        Dim bResult As Boolean = True

        Dim sModalitaAvanzataConto As String = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_MODALITA_DIFFERITO", "NON_LIBERARE_ATTENDI_PAGAMENTO")
        If Not sModalitaAvanzataConto = "DISABILITATO" Then

            'sModalità LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE , NON_LIBERARE_ATTENDI_PAGAMENTO  DISABILITATO

            Dim sModalitaRichiestaConto As String = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_RICHIESTA", "DISABILITATO") = "ABILITATO"
            Dim sIdPrintRichiestaConto As Long = IIf(sModalitaRichiestaConto, ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_RICHIESTA_IDPRINT", "0"), 0) 'IN CASO ABILITATO STAMPA CON ID 


            Dim oCollectionUbicazioniListare As New Collection
            'MODALITA RICHIESTAFATTURA
            If sModalitaRichiestaConto Then
                ' In request mode every selected location, with or without a booking, gets
                ' RichiestaConto, and no bill form is opened.
                For Each oCLickBoxPosti In UsrVenditaUbicazioni.UbicazioniSelected
                    oCLickBoxPosti.UbicazioneInvendita.RichiestaConto()
                Next
                UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()
                UsrVenditaUbicazioni.RefreshUbicazioniInVendita()
            Else
                Dim oCollectionUbicazioniAListareIdPrenotazione As New Collection


                ' Same pair of booking-id sets as in the bill-and-free handler: id text keyed by
                ' id for the state check and bill form, Long ids keyed by text for the location
                ' lookup.
                For Each oCLickBoxPosti In UsrVenditaUbicazioni.UbicazioniSelected
                    If oCLickBoxPosti.UbicazioneInvendita.IdPrenota > 0 Then
                        If Not oCollectionUbicazioniAListareIdPrenotazione.Contains(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString()) Then
                            oCollectionUbicazioniAListareIdPrenotazione.Add(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString(), _
                                                                              oCLickBoxPosti.UbicazioneInvendita.IdPrenota)
                        End If
                    End If

                    If oCLickBoxPosti.UbicazioneInvendita.IdPrenota > 0 Then
                        If Not oCollectionUbicazioniListare.Contains(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString()) Then
                            oCollectionUbicazioniListare.Add(oCLickBoxPosti.UbicazioneInvendita.IdPrenota, _
                                                                              oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString())
                        End If
                    End If
                Next

                Dim oCollectionIdUbicazioneInVendimaList As Collection = clsUbicazioneInVendita.GetUbicazioneInVemditaIdPrenotaMulti(Connection, oCollectionUbicazioniListare)
                bResult = (oCollectionUbicazioniAListareIdPrenotazione.Count > 0)

                If bResult Then
                    Dim oCollection As Collection = GetStatoPiuOrdini(oCollectionUbicazioniAListareIdPrenotazione)

                    Dim sRighe As String = ""
                    If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoInSospeso.ToString()) Then
                        sRighe = sRighe & vbCrLf & "In sospeso"
                    End If
                    If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoInOrdine.ToString()) Then
                        sRighe = sRighe & vbCrLf & "In Ordine"
                    End If
                    If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoInProduzione.ToString()) Then
                        sRighe = sRighe & vbCrLf & "In Produzione"
                    End If
                    If oCollection.Contains(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StatoDaConsegnare.ToString()) Then
                        sRighe = sRighe & vbCrLf & "Da Consegnare"
                    End If

                    If sRighe.Trim() <> "" Then
                        bResult = (BoxMsgBox.Message("Attenzione !!! alcune righe dell'ordine sono nello stato:" & sRighe & vbCrLf & _
                                                  "Procedere comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                    End If
                End If

                ' The form opens only when some booking was found and any in-progress warning was
                ' accepted; otherwise the selection and view are left untouched.
                If bResult And oCollectionUbicazioniAListareIdPrenotazione.Count > 0 Then

                    Dim frmfatturalocale As New frmRicevutaFattura(Connection, ClientPC, oCollectionUbicazioniAListareIdPrenotazione, oOperatore, UsrVenditaUbicazioni.ScaleFactor)


                    If Not oFactorForm = Nothing Then
                        frmfatturalocale.WindowState = FormWindowState.Normal
                        frmfatturalocale.Size = Me.Size
                        frmfatturalocale.Location = Me.Location
                    ElseIf Me.WindowState = FormWindowState.Normal Then
                        frmfatturalocale.WindowState = FormWindowState.Normal
                        frmfatturalocale.MinimumSize = Me.Size
                        frmfatturalocale.MaximumSize = Me.Size
                        frmfatturalocale.Size = Me.Size
                    Else
                        frmfatturalocale.WindowState = FormWindowState.Maximized

                    End If

                    If frmfatturalocale.ShowDialog() = DialogResult.OK Then

                        If frmfatturalocale.RigheNonElaborate.Count = 0 Then

                            ' What follows a confirmed bill depends on the mode: waiting for
                            ' payment always proceeds, the invoicing mode asks the operator
                            ' (singular wording for one location id, plural otherwise), and any
                            ' other property value leaves the tables as they are.
                            Dim bSbrocia As Boolean = False
                            If sModalitaAvanzataConto = "NON_LIBERARE_ATTENDI_PAGAMENTO" Then
                                bSbrocia = True

                            ElseIf sModalitaAvanzataConto = "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE" Then
                                bSbrocia = ClassiInterfaccia.BoxMsgBox.Message("Liberare " & IIf(oCollectionIdUbicazioneInVendimaList.Count = 1, "il tavolo", "i tavoli") & " ?", _
                                                                                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                            End If

                            If bSbrocia Then

                                For Each iLID As Long In oCollectionIdUbicazioneInVendimaList

                                    Dim oUbicInVenditaALibera As New clsUbicazioneInVendita(iLID, Connection)

                                    ' Each location row of the billed bookings is either moved to
                                    ' payment with InPagamento or closed and deleted with
                                    ' ChiudiEdElimina, matching the mode chosen above.
                                    If sModalitaAvanzataConto = "NON_LIBERARE_ATTENDI_PAGAMENTO" Then
                                        oUbicInVenditaALibera.InPagamento()

                                    ElseIf sModalitaAvanzataConto = "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE" Then
                                        oUbicInVenditaALibera.ChiudiEdElimina()

                                    End If
                                Next
                            End If
                        End If
                    End If
                    frmfatturalocale.Close()
                    frmfatturalocale.Dispose()

                    ' Runs whatever the bill form returned, so the selection is cleared and the
                    ' view reloaded even after a cancel.
                    UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()
                    UsrVenditaUbicazioni.RefreshUbicazioniInVendita()

                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Reprints each distinct order of the selection once, by booking id; locations whose booking
    ''' id is zero or below are skipped. Items hold the id text and are converted back to Long by
    ''' the loop variable.
    ''' </summary>
    Private Sub btnRistampaOrdine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRistampaOrdine.Click
        Dim oCLickBoxPosti As ClassiGestionePosti.clsButtonVenditaUbicazione = Nothing
        Dim oCollectionOrdiniARistampare As New Collection

        For Each oCLickBoxPosti In UsrVenditaUbicazioni.UbicazioniSelected
            If oCLickBoxPosti.UbicazioneInvendita.IdPrenota > 0 Then
                If Not oCollectionOrdiniARistampare.Contains(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString()) Then
                    oCollectionOrdiniARistampare.Add(oCLickBoxPosti.UbicazioneInvendita.IdPrenota.ToString(), _
                                                                      oCLickBoxPosti.UbicazioneInvendita.IdPrenota)
                End If
            End If
        Next

        If oCollectionOrdiniARistampare.Count > 0 Then
            For Each iID As Long In oCollectionOrdiniARistampare

                RistampaOrdine(iID)

            Next
        End If
    End Sub

End Class
End Namespace
