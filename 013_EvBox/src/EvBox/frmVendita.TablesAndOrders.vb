' Handles the table side of the sales form: picking tables, opening or creating the order that
' goes with them, and filtering the table grid by table and order state. A double-click or the
' Occupa button leads to OccupaUbicazione, which refreshes the table first. An occupied table
' opens its existing order; otherwise the selected tables get a new order through ApriFormOrdine
' and CreaNuovoOrdine. CreaNuovoOrdine asks for covers, saves a new document and occupies the
' tables one cover at a time, undoing everything if any step fails. The grid's refresh timers are
' off while this runs and back on afterwards, and the filter buttons reset and re-add state
' filters on the same grid control.
Imports ClassiGestionePosti
Imports ClassiArticolo
Imports Priradex.Data

Namespace EvBox
Partial Public Class frmVendita
    Inherits ClassiInterfaccia.frmBase

    Private Sub CaptureUbicazioneInVenditaSelectedChanged(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni)
        ' Rebuilds the action menu through ImpostaMenuAZIONI each time the table selection on the
        ' grid changes.
        ImpostaMenuAZIONI()
    End Sub

    ''' <summary>
    ''' Uses only the first selected button's table to choose between opening an existing order and
    ''' creating a new one; for a new order, OccupaUbicazione then works from the grid's whole
    ''' selection.
    ''' </summary>
    Private Sub btnOccupa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOccupa.Click
        Dim oUbicazione As clsUbicazioneInVendita
        ' A missing or empty selection makes the click do nothing.
        If Not UsrVenditaUbicazioni.UbicazioniSelected Is Nothing Then
            If UsrVenditaUbicazioni.UbicazioniSelected.Count > 0 Then
                oUbicazione = Nothing
                Try
                    For Each oButtonUbicazioneSelected As clsButtonVenditaUbicazione In UsrVenditaUbicazioni.UbicazioniSelected
                        oUbicazione = CType(oButtonUbicazioneSelected, clsButtonVenditaUbicazione).UbicazioneInvendita
                        ' Leaves after the first item, so any further selected tables do not
                        ' affect which branch OccupaUbicazione takes.
                        Exit For
                    Next
                    ' Any exception from the refresh or the order forms is caught and dropped
                    ' here, so the click simply ends without a message.
                    If Not oUbicazione Is Nothing Then
                        OccupaUbicazione(UsrVenditaUbicazioni, oUbicazione)
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub CaptureUbicazioneInVenditaMouseDoubleClick(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni, ByVal oButtonUbicazioneInVendita As clsButtonVenditaUbicazione)

        ' The double-clicked button's own table is passed on, whatever the current selection is;
        ' exceptions are dropped as in btnOccupa_Click.
        Dim oUbicazione As clsUbicazioneInVendita = Nothing
        Try
            oUbicazione = oButtonUbicazioneInVendita.UbicazioneInvendita
            OccupaUbicazione(oUsrVenditaUbicazioni, oUbicazione)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Needs a non-Nothing table. The grid timers stay off for the whole step and come back on at
    ''' the end even when an exception is caught, because the Catch falls through to the re-enable.
    ''' </summary>
    Private Sub OccupaUbicazione(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni, ByVal oUbicazioneInVendita As clsUbicazioneInVendita)
        'IDOrdine=0 Creo un nuovo Ordine
        If Not oUbicazioneInVendita Is Nothing Then
            oUsrVenditaUbicazioni.TimersRefreshEnabled = False
            Try
                ' Both the row reload and the state reload must return True; if either fails,
                ' nothing is opened and only the timers are restored.
                If oUbicazioneInVendita.RefreshRigaUbicazione() Then
                    If oUbicazioneInVendita.RefreshStato() Then

                        ' A table occupied with an order opens only that order, IdPrenota, after the
                        ' selection has been cleared.
                        If oUbicazioneInVendita.IdStato = ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato Then
                            oUsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()
                            'Apri solo l'ordine Associato
                            Me.ApriFormOrdine(oUbicazioneInVendita.IdPrenota, oUsrVenditaUbicazioni, False)
                            ' Repaints whichever buttons are still in the selection once the
                            ' existing order's form has closed.
                            For Each oButtonUbicazioneSelected As clsButtonVenditaUbicazione In oUsrVenditaUbicazioni.UbicazioniSelected
                                oButtonUbicazioneSelected.Invalidate()
                            Next
                        Else
                            ' This branch reads the form's own grid, not the oUsrVenditaUbicazioni
                            ' argument, and creates an order only when that grid has a selection.
                            ' ApriFormOrdine builds the order from the selection, not from the
                            ' table passed in here.
                            If UsrVenditaUbicazioni.UbicazioniSelected.Count > 0 Then
                                'Associare Ordine e poi creare il CLIENTE
                                Me.ApriFormOrdine(0, UsrVenditaUbicazioni, True)
                                For Each oButtonUbicazioneSelected As clsButtonVenditaUbicazione In UsrVenditaUbicazioni.UbicazioniSelected
                                    ' After the order form closes, each selected table is unlocked
                                    ' with Sblocca and repainted before the selection is cleared.
                                    oButtonUbicazioneSelected.UbicazioneInvendita.Sblocca()
                                    oButtonUbicazioneSelected.Invalidate()
                                Next
                                UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()

                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            oUsrVenditaUbicazioni.TimersRefreshEnabled = True
        End If

    End Sub

    ''' <summary>
    ''' An IdOrdine of 0 creates a new order for the selected tables; any other value loads that
    ''' order. The order form is then shown modally. If it is not closed with OK and the order was
    ''' created in this call, the order's tables are closed and its document is deleted. On every
    ''' path the timers are re-enabled, nLastIdOrdine is set and the grid is refreshed.
    ''' </summary>
    Private Sub ApriFormOrdine(ByVal IdOrdine As Long, ByVal UsrVenditaUbicazioni As usrVenditaUbicazioni, ByVal lOrdineNuovo As Boolean)

        ' True only when this call created the order; it decides whether a cancelled order form
        ' triggers the rollback.
        Dim lRet As Boolean = False
        Me.UsrVenditaUbicazioni.TimersRefreshEnabled = False
        Dim oDocumentoOrdine As clsDocumentoOrdine = Nothing
        ' The UsrVenditaUbicazioni parameter hides the form field of the same name: lines written
        ' with Me. use the field and the others use the parameter.
        Dim UbicazioniInVenditaSelected As Collection = UsrVenditaUbicazioni.UbicazioniSelected
        Dim oFrmProgressBar As New ClassiInterfaccia.frmProgressBar

        ' CreaNuovoOrdine returns Nothing if the covers dialog is cancelled, 0 covers are entered,
        ' the save fails or a table cannot be occupied. In each of those cases the order form is
        ' skipped below.
        If IdOrdine = 0 Then
            oDocumentoOrdine = CreaNuovoOrdine(UbicazioniInVenditaSelected)
            lRet = True
        Else
            Me.UseWaitCursor = True
            oFrmProgressBar = New ClassiInterfaccia.frmProgressBar
            ' MaxValue and Value are both 1, so the bar shows as full and only the text carries
            ' information while the order loads.
            oFrmProgressBar.MaxValue = 1
            oFrmProgressBar.Value = 1
            oFrmProgressBar.InfoText = "Caricamento ordine " & IdOrdine.ToString & "..."

            oFrmProgressBar.Show()
            ' Lets the progress form paint before the clsDocumentoOrdine constructor loads the
            ' order.
            My.Application.DoEvents()
            oDocumentoOrdine = New clsDocumentoOrdine(IdOrdine, Connection)
            oFrmProgressBar.Close() : oFrmProgressBar.Dispose()
            Me.UseWaitCursor = False
            My.Application.DoEvents()
        End If

        If Not oDocumentoOrdine Is Nothing Then
            oFrmProgressBar = New ClassiInterfaccia.frmProgressBar
            oFrmProgressBar.Show()
            oFrmProgressBar.InfoText = "Impostazioni..."
            Me.UseWaitCursor = True
            My.Application.DoEvents()

            Try
                ' lOrdineNuovo tells the order form whether it is working on a newly created
                ' order.
                Dim oFrmOrdine As New frmOrdine(Connection, oClientPC, oOperatore, lOrdineNuovo)

                oFrmOrdine.ProgressForm = oFrmProgressBar
                oFrmOrdine.Documento = oDocumentoOrdine
                ' The order's recipient record supplies the currency and price-list type that are
                ' applied to the order keypad on the next lines.
                Dim oAnagraficaCliente As New ClassiArticolo.ClassiArticoli.clsAnagrafica(oFrmOrdine.Documento.Documento.Destinatario.IdAnagrafica, Connection)
                oFrmProgressBar.InfoText = "Listino..."
                oFrmProgressBar.Value += 1
                My.Application.DoEvents()
                ' Sets prices on every keypad node from the customer's currency and price-list
                ' type, passing Date.MinValue for the date.
                oFrmTastieraOrdine.UsrTastieraORDINE.Tastiera.Root.SetAllNodiListino(oAnagraficaCliente.Valuta.IdValuta, oAnagraficaCliente.TipoListino.IdTipoListino, Date.MinValue, False)
                oFrmOrdine.UbicazioneParent = Me.UsrVenditaUbicazioni.UbicazioneParent
                oFrmOrdine.FormTastieraOrdine = oFrmTastieraOrdine
                'SCALATURA FORMORDINE OFFSET DI POSIZIONAMENTO
                oFrmProgressBar.Hide()
                Me.UseWaitCursor = False
                My.Application.DoEvents()
                ' Both branches give the order form this form's size as its size and maximum size.
                ' Only when a scale factor is set does the order form also take this form's
                ' location, and the scale factor goes to the order form and its keypad form.
                If oFactorForm = Nothing Then
                    oFrmOrdine.Size = Me.Size
                    oFrmOrdine.MaximumSize = Me.Size
                    oFrmOrdine.WindowState = FormWindowState.Normal
                    oFrmOrdine.StartPosition = FormStartPosition.CenterScreen
                Else
                    oFrmOrdine.Size = Me.Size
                    oFrmOrdine.MaximumSize = Me.Size
                    oFrmOrdine.WindowState = FormWindowState.Normal
                    oFrmOrdine.StartPosition = FormStartPosition.CenterScreen
                    oFrmOrdine.ScaleFactor = oFactorForm
                    oFrmOrdine.Location = Me.Location
                    oFrmOrdine.ScaleFactor = oFactorForm
                    oFrmOrdine.FormTastieraOrdine.ScaleFactor = oFactorForm

                End If
                ' Any result other than OK counts as abandoning the order.
                If oFrmOrdine.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    If lRet = True Then

                        ' The document deletion sits inside the table loop, so it is called once
                        ' per table, and not at all when the order form lists no tables.
                        For Each oUbicazioneInVendita As clsUbicazioneInVendita In oFrmOrdine.UbicazioniInVendita
                            oUbicazioneInVendita.ChiudiEdElimina(Date.MinValue)
                            oFrmOrdine.Documento.Documento.EliminaDocumento()
                        Next
                    End If

                End If
                ' The selection is reset even after OK, so the grid starts empty once the order
                ' form is gone.
                oFrmProgressBar.Close() : oFrmProgressBar.Dispose() : oFrmProgressBar = Nothing
                UsrVenditaUbicazioni.ResetUbicazioniSelected()

                oFrmOrdine.Dispose()
                ' oFrmTastieraOrdine belongs to this form and is reused across orders, so it is
                ' only hidden here, while the order form is disposed.
                oFrmTastieraOrdine.Hide()
            Catch ex As Exception
                ' On an exception only the progress form and wait cursor are cleaned up; the error
                ' is dropped and the timers are still re-enabled below.
                If Not oFrmProgressBar Is Nothing Then
                    oFrmProgressBar.Close() : oFrmProgressBar.Dispose()
                    Me.UseWaitCursor = False
                    My.Application.DoEvents()
                End If
            End Try


        End If
        Me.UsrVenditaUbicazioni.TimersRefreshEnabled = True
        ' Stores the id as passed in, so after a newly created order this is 0, not the new
        ' document's id.
        nLastIdOrdine = IdOrdine
        Me.UsrVenditaUbicazioni.RefreshUbicazioniInVendita()

    End Sub

    ''' <summary>
    ''' Returns the saved order with its tables occupied, or Nothing when the user cancels, enters 0
    ''' covers, the save fails or any table refuses a cover.
    ''' </summary>
    Private Function CreaNuovoOrdine(ByVal UbicazioniInVenditaSelezionate As Collection) As clsDocumentoOrdine


        Dim lRet As Boolean = False
        Dim nQtaCoperti As Decimal = 0
        Dim NumCopertiMax As Long = 0

        Dim oClsDocumentoOrdine As clsDocumentoOrdine = Nothing

        ' The covers ceiling is the sum of the selected tables' Capacita, for example 4 + 6 = 10
        ' for two tables.
        For Each oUbicazioneInVenditaSelezionate As clsButtonVenditaUbicazione In UbicazioniInVenditaSelezionate
            NumCopertiMax += oUbicazioneInVenditaSelezionate.UbicazioneInvendita.Ubicazione.Capacita
        Next
        Dim oFrmCoperti As New frmCoperti
        oFrmCoperti.NumeroCopertiMassimo = NumCopertiMax
        ' The dialog always opens with 0 covers.
        oFrmCoperti.NumeroCoperti = nQtaCoperti
        lRet = oFrmCoperti.ShowDialog() = Windows.Forms.DialogResult.OK
        If lRet Then
            nQtaCoperti = oFrmCoperti.NumeroCoperti
            ' Confirming with 0 covers is treated the same as cancelling.
            lRet = nQtaCoperti > 0
        End If
        oFrmCoperti.Close() : oFrmCoperti.Dispose()
        If lRet Then
            Dim oFrmProgressBar As New ClassiInterfaccia.frmProgressBar
            oFrmProgressBar.InfoText = "Creazione Ordine..."
            oFrmProgressBar.Show()
            Me.UseWaitCursor = True
            My.Application.DoEvents()

            oClsDocumentoOrdine = New clsDocumentoOrdine(Connection)
            ' The sender is loaded from record 1 and the recipient from record 2. The recipient is
            ' also the goods recipient and supplies the document currency.
            oClsDocumentoOrdine.Documento.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
            Dim oClsAnagraficaDestinatario As ClassiArticolo.ClassiArticoli.clsAnagrafica
            oClsAnagraficaDestinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(2, Connection)
            oClsDocumentoOrdine.Documento.Destinatario = oClsAnagraficaDestinatario
            oClsDocumentoOrdine.Documento.DestinatarioMerce = oClsAnagraficaDestinatario

            oClsDocumentoOrdine.Documento.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(oClsAnagraficaDestinatario.Valuta.IdValuta, Connection)
            ' The price-list time band is looked up for the current time. Only when it is valid
            ' does the order get a cover article and a cover row.
            Dim oFasciaTipoListinoOrdini As New ClassiArticolo.ClassiArticoli.clsFasciaOrariaTipoListino(Now, Connection, "FASCE_TIPO_LISTINO_ORDINI", "", 0, 0)
            If Not oFasciaTipoListinoOrdini Is Nothing AndAlso oFasciaTipoListinoOrdini.FasciaValida() Then
                oClsDocumentoOrdine.ArticoloCoperto = oFasciaTipoListinoOrdini.Articolo

                If Not oClsDocumentoOrdine.ArticoloCoperto Is Nothing Then
                    ' The cover row's quantity is the number of covers entered, priced with the
                    ' document currency and the band's price list.
                    Dim oRiga As New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oClsDocumentoOrdine.ArticoloCoperto, _
                                                                                    oClsDocumentoOrdine.Documento.Valuta, _
                                                                                    oFasciaTipoListinoOrdini.TipoListino, _
                                                                                    nQtaCoperti, _
                                                                                    Connection, 0)
                    If Not oRiga Is Nothing Then
                        ' The cover row is tagged TAVOLI_COPERTI and placed as group 1, row 1,
                        ' sub-row 0, the first row of the new document.
                        oRiga.StatoAvanzamento = New ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.TAVOLI_COPERTI, Connection)
                        oRiga.IdGruppo = 1
                        oRiga.NumRiga = 1
                        oRiga.SubRiga = 0

                        oClsDocumentoOrdine.Documento.AddRiga(oRiga)
                    End If
                End If
            Else
                ' Without a valid band the order is saved with no cover article and no cover row.
                oClsDocumentoOrdine.ArticoloCoperto = Nothing
            End If

            ' The document must be saved before any table is occupied, because Occupa is given the
            ' saved document's IdDoc.
            lRet = oClsDocumentoOrdine.Documento.SaveDocumento(False, False)
            If lRet Then
                oFrmProgressBar.InfoText = "Occupazione..."
                Me.UseWaitCursor = True
                My.Application.DoEvents()
                'ASSOCIAZIONE DEL NUMERO ORDINE SU TUTTE LE UBICAZIONI SELEZIONATE
                Dim nQtaBlocco As Long = 0
                'Occupazione delle ubicazioni selezionate
                Dim slOcc As New SortedList
                ' Every selected table's Qta starts from 0 so that the per-table cover counts
                ' below are built up from scratch.
                For Each oButtonUbicazioneSelected As clsButtonVenditaUbicazione In UbicazioniInVenditaSelezionate
                    oButtonUbicazioneSelected.UbicazioneInvendita.Qta = 0
                Next

                nQtaBlocco = nQtaCoperti

                ' Hands out covers round-robin: each pass through the selection gives one cover to
                ' each table until none are left. With 5 covers on tables A and B, A gets 3 and B
                ' gets 2. Each Occupa call passes the table's new total, Qta + 1, and individual
                ' table capacity is not checked here.
                Do While nQtaBlocco > 0 And lRet
                    For Each oButtonUbicazioneSelected As clsButtonVenditaUbicazione In UbicazioniInVenditaSelezionate
                        If nQtaBlocco <= 0 OrElse Not lRet Then Exit For
                        ' The cover is counted as used before Occupa is tried; a failure ends both
                        ' loops anyway through lRet.
                        nQtaBlocco -= 1

                        'Se riesci ad Occupare 1pax allora va bene
                        If oButtonUbicazioneSelected.UbicazioneInvendita.Occupa(oClsDocumentoOrdine.Documento.IdDoc, oButtonUbicazioneSelected.UbicazioneInvendita.IdUbicazione, oButtonUbicazioneSelected.UbicazioneInvendita.Qta + 1) Then
                            oButtonUbicazioneSelected.UbicazioneInvendita.Qta += 1
                            ' Keyed by IdUbicazione so that each table enters the rollback list
                            ' once, at its first successful cover.
                            If Not slOcc.ContainsKey(oButtonUbicazioneSelected.UbicazioneInvendita.Ubicazione.IdUbicazione) Then
                                slOcc.Add(oButtonUbicazioneSelected.UbicazioneInvendita.Ubicazione.IdUbicazione, oButtonUbicazioneSelected.UbicazioneInvendita)
                            End If
                        Else
                            ' On the first refusal, every table already in slOcc is closed and
                            ' deleted, the saved document is deleted and the failing table is
                            ' named in a message. The failing table is rolled back only if it had
                            ' taken a cover on an earlier pass.
                            lRet = False
                            For Each oBtn As DictionaryEntry In slOcc
                                DirectCast(oBtn.Value, clsUbicazioneInVendita).ChiudiEdElimina(Date.MinValue)
                            Next
                            oClsDocumentoOrdine.Documento.EliminaDocumento()

                            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Impossibile occupare " & oButtonUbicazioneSelected.UbicazioneInvendita.Ubicazione.Nome, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

                        End If

                    Next

                Loop
                ' Returning Nothing makes ApriFormOrdine skip the order form.
                If Not lRet Then oClsDocumentoOrdine = Nothing
            Else
                oClsDocumentoOrdine = Nothing
            End If
            oFrmProgressBar.Close() : oFrmProgressBar.Dispose()

            Me.UseWaitCursor = False
            My.Application.DoEvents()
        End If
        Return oClsDocumentoOrdine

    End Function


    ''' <summary>
    ''' Shows only the filter buttons whose states are present in the grid, matching each enum
    ''' value's ToString name against the grid's table-state and order-state collections; the All
    ''' button is always shown.
    ''' </summary>
    Private Sub ImpostaMenuFILTRI()
        'Stato delle Ubicazioni Presenti
        Dim UbicazioniInVenditaStatoRiga As Collection = UsrVenditaUbicazioni.StatiTavoliPresenti
        Dim UbicazioniInVenditaStatoOrdine As Collection = UsrVenditaUbicazioni.StatiTavoliOrdiniPresenti
        'Visibilità Menu
        btnTavoliALL.Visible = True
        'se UbicazioneInVendita = Libero allora FREE
        btnTavoliFREE.Visible = UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Libero, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString())
        ' Occupied covers every in-use table state (OCCUPATA and PRENOTATA are both Occupato), plus
        ' tables whose order is in WAIT or WAIT_PICK.
        btnTavoliOCC.Visible = UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString()) _
            OrElse UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString()) _
            OrElse UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Conto, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString()) _
           OrElse UbicazioniInVenditaStatoOrdine.Contains(CType(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.WAIT, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine).ToString()) _
           OrElse UbicazioniInVenditaStatoOrdine.Contains(CType(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.WAIT_PICK, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine).ToString())



        ' The WAIT button depends only on the order states, not on any table state.
        btnTavoliWAIT.Visible = UbicazioniInVenditaStatoOrdine.Contains(CType(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.WAIT, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine).ToString())

        btnTavoliMERCE_PRONTA.Visible = UbicazioniInVenditaStatoOrdine.Contains(CType(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.WAIT_PICK, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine).ToString())
        btnTavoliWAIT_CONTO.Visible = UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString())

        ' Needs both a table in Pagamento and an order in WAIT_PAY.
        btnWaitPAY.Visible = UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString()) AndAlso UbicazioniInVenditaStatoOrdine.Contains(CType(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.WAIT_PAY, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine).ToString())
        ' Needs a table in Conto or Chiuso, together with an order in CONTO.
        btnFatturazione.Visible = (UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Conto, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString()) OrElse UbicazioniInVenditaStatoRiga.Contains(CType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso, ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione).ToString())) AndAlso UbicazioniInVenditaStatoOrdine.Contains(CType(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.CONTO, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine).ToString())

        ' The label names the mode a click switches to: in multi-select it offers single
        ' selection. This must match btnMultiSelect_Click.
        If UsrVenditaUbicazioni.MultiSelect Then
            btnMultiSelect.ImageIndex = 0
            btnMultiSelect.Text = "Sel. Singola"
        Else
            btnMultiSelect.ImageIndex = 1
            btnMultiSelect.Text = "Sel.Multipl."
        End If

    End Sub

    Private Sub btnMultiSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMultiSelect.Click
        ' Flips the grid's selection mode and updates the label and image the same way
        ' ImpostaMenuFILTRI does.
        UsrVenditaUbicazioni.MultiSelect = Not UsrVenditaUbicazioni.MultiSelect
        If UsrVenditaUbicazioni.MultiSelect Then
            btnMultiSelect.ImageIndex = 0
            btnMultiSelect.Text = "Sel. Singola"
        Else
            btnMultiSelect.ImageIndex = 1
            btnMultiSelect.Text = "Sel.Multipl."
        End If
    End Sub

    Private Sub btnAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAggiorna.Click
        ' Manual reload of the grid, outside the timer cycle.
        UsrVenditaUbicazioni.RefreshUbicazioniInVendita()
    End Sub

    ''' <summary>
    ''' Keeps reopening the login form until a login succeeds; cancelling just shows it again, so
    ''' the operator is replaced only by a successful login.
    ''' </summary>
    Private Sub btnOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOperatore.Click
        Dim lControlla As Boolean = True
        Do While lControlla
            Dim oFrmLogin As New frmLoginUser(oConnection, ClientPC, 0, "")
            If (oFrmLogin.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Me.Operatore = oFrmLogin.Operatore
                lControlla = False
            Else
                lControlla = True
            End If
            oFrmLogin.Close() : oFrmLogin.Dispose()
        Loop

    End Sub

    Private Sub btnTavoliALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliALL.Click
        ' Every filter handler follows the same order: set the load mode, reset both filters, then
        ' add the wanted states. Only the last reset or add call in each handler passes True; the
        ' others pass False.
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_ID
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(True)
        EvidenziaFiltroTavoli(btnTavoliALL)
    End Sub

    Private Sub btnTavoliFREE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliFREE.Click
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_ID
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Libero, True)
        EvidenziaFiltroTavoli(btnTavoliFREE)
    End Sub

    Private Sub btnTavoliOCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliOCC.Click
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_ID
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        ' The OCC filter adds three table states and no order state, even though ImpostaMenuFILTRI
        ' also shows this button for orders in WAIT or WAIT_PICK.
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto, False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Conto, True)

        EvidenziaFiltroTavoli(btnTavoliOCC)
    End Sub

    Private Sub btnTavoliWAIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliWAIT.Click
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_ID
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        ' Occupied tables, further limited to orders in WAIT.
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, False)
        UsrVenditaUbicazioni.AddFiltroStatoOrdine(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.WAIT, True)

        EvidenziaFiltroTavoli(btnTavoliWAIT)
    End Sub

    Private Sub btnTavoliWAIT_CONTO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliWAIT_CONTO.Click
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_ID
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto, True)
        EvidenziaFiltroTavoli(btnTavoliWAIT_CONTO)

    End Sub

    Private Sub btnTavoliMERCE_PRONTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliMERCE_PRONTA.Click
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_ID
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, False)
        ' Occupied tables, further limited to orders in WAIT_PICK.
        UsrVenditaUbicazioni.AddFiltroStatoOrdine(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.WAIT_PICK, True)
        EvidenziaFiltroTavoli(btnTavoliMERCE_PRONTA)

    End Sub
    Private Sub btnFatturazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFatturazione.Click

        ' Unlike the other filters, this one loads by state combination and matches Occupato,
        ' Conto and Pagamento tables with CONTO orders. It does not call EvidenziaFiltroTavoli, so
        ' the highlight stays on the previously chosen button.
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_STATI_COMBINAZIONE
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, False)

        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Conto, False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento, False)

        UsrVenditaUbicazioni.AddFiltroStatoOrdine(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.CONTO, True)
    End Sub

    Private Sub btnWaitPAY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWaitPAY.Click
        UsrVenditaUbicazioni.ModeLoadChild = clsUbicazioneInVendita.DefTypeLoadChild.LOAD_BY_ID
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento, True)
        EvidenziaFiltroTavoli(btnWaitPAY)

    End Sub

    ''' <summary>
    ''' Turns all seven table-filter buttons orange and then the chosen one yellow; btnFatturazione
    ''' is not among them.
    ''' </summary>
    Private Sub EvidenziaFiltroTavoli(ByVal ButtonDaEvidenziare As ClassiInterfaccia.clsBoxButton)
        btnTavoliALL.ForeColorEnabled = Color.Orange
        btnTavoliFREE.ForeColorEnabled = Color.Orange
        btnTavoliMERCE_PRONTA.ForeColorEnabled = Color.Orange
        btnTavoliOCC.ForeColorEnabled = Color.Orange
        btnTavoliWAIT.ForeColorEnabled = Color.Orange
        btnTavoliWAIT_CONTO.ForeColorEnabled = Color.Orange
        btnWaitPAY.ForeColorEnabled = Color.Orange

        ButtonDaEvidenziare.ForeColorEnabled = Color.Yellow
    End Sub


End Class
End Namespace
