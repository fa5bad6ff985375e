' Handles the discount button of the bar sales form, plus product search and the always-on barcode
' reader. The discount handler follows one long decision path. It reads the discount limits from
' client and general properties, then may check the operator's SCONTO_CASSA_BAR row or ask for an
' authorising login. Next it offers the configured discount codes and models in a menu and applies
' the chosen one to the selected receipt row or to the document rows. The other choice leads to a
' free or employee percentage dialog. GetInfoScontoDocumento serves the model entries and leaves
' the accepted model in the shared oModelloSconto field, next to oCodiceScontoManuale.
' btnRicerca_Click pauses barcode reading with StopReadBarCodeAlways around its dialog and resumes
' it with StartReadBarCodeAlways; the hidden txtBarCode box turns each scanned line into a sale.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiGestionePosti
Imports ClassiInterfaccia
Imports MelnoTia
Imports HardwareInterfaces

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    'LINK


    'SCONTI 

    Private Sub btnSconto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSconto.Click
        'chiudo lettore badge
        CloseBadgeReader()

        'stoppo pausa nel caso sia inclusi nel form
        StopTimerPausaAutomatica()

        ' Any exception in this block is only shown as a message, so the badge reader and pause
        ' timer stopped above are restarted after the block whether the discount succeeds, is
        ' cancelled or fails.
        Try
            'sconti 
            Dim sPercMaxSconto As String = ClientPC.GetProprieta("PERC_MAX_SCONTO_DOCUMENTO", "0")
            ' The employee percentage comes from the general properties, while the document
            ' ceiling and the flags read next come from this client PC's properties; a missing or
            ' non-numeric percentage becomes 0 in the conversions below.
            Dim sPercSconto As String = ClientPC.ProprietaGenerali.GetProprieta("PERC_SCONTO_DIPENDENTI", "0")


            Dim abilitaSconto As Boolean
            ' With SCONTO_PER_OPERATORE set to ABILITATO (any letter case), the operator's
            ' SCONTO_CASSA_BAR row is checked before the code menu and, if no login happened
            ' there, again before a free discount.
            abilitaSconto = ClientPC.GetProprieta("SCONTO_PER_OPERATORE", "DISABILITATO").ToUpper = "ABILITATO"

            '-----------------------------------------------------------------------------
            'PERC SCONTO MSSSIMO GLOBALE
            '-----------------------------------------------------------------------------
            Dim nMaxPercSconto As Decimal = If(IsNumeric(sPercMaxSconto), Convert.ToDecimal(sPercMaxSconto), 0D)
            ' SCONTO_SOLO_RIGHE forces the document ceiling to 0, so PERC_MAX_SCONTO_DOCUMENTO =
            ' 10 then behaves like 0: the "only the selected row?" question and the document-only
            ' frmSconto dialogs are never reached.
            If ClientPC.GetProprieta("SCONTO_SOLO_RIGHE", "DISABILITATO").ToUpper = "ABILITATO" Then
                nMaxPercSconto = 0
            End If

            '-----------------------------------------------------------------------------
            'SCONTO DIPENDENTI
            '-----------------------------------------------------------------------------
            'PERC SCONTO 
            Dim nPercSconto As Decimal = If(IsNumeric(sPercSconto), Convert.ToDecimal(sPercSconto), 0D)
            ' The selected receipt row, or Nothing. It decides whether a chosen code can go on one
            ' row, and the free path sets it to Nothing in some branches to send the discount to
            ' the whole document.
            Dim oRigaScontrino As usrViewRigaScontrino = Me.usrViewScontrino.GetLastSelectedViewRigaScontrino


            '-----------------------------------------------------------------------------
            'SCONTO ARTICOLO
            '-----------------------------------------------------------------------------
            Dim MaxPercScontoArticolo As Decimal = 0
            ' Row ceiling from the article's current price list and the row's existing discount
            ' value; the row dialog is offered only when one of the two is above zero.
            Dim ValScontoArticolo As Decimal = 0
            Dim oSconto As frmSconto = Nothing

            ' Stays False until the employee question in the free path, so the code-menu part
            ' always reads it as False.
            Dim bIsSconto_DIPENDENTE As Boolean = False

            ' Codes the operator can pick. Nothing or an empty list skips the menu and leads
            ' straight to the free discount path.
            Dim oListaCodiceSconto As SortedList = Me.GetCodiciScontoSelezionabili(True)

            ' autorizzatoSconto True means a login is demanded next. continua says whether the
            ' next stage runs. scontoGiaAutorizzato records a successful menu-time login so the
            ' free path skips the second check. noteSconto keeps the typed reason.
            Dim autorizzatoSconto As Boolean = False
            Dim continua As Boolean = True
            Dim scontoGiaAutorizzato As Boolean = False
            Dim noteSconto As String = ""


            '-----------------------------------------------------------------------------
            'SCELTA SCONTO 
            '-----------------------------------------------------------------------------
            If Not oListaCodiceSconto Is Nothing Then
                ' With an empty list continua keeps its initial True, so control reaches the free
                ' discount path exactly as when the list is Nothing.
                If oListaCodiceSconto.Count > 0 Then
                    If abilitaSconto Then
                        'controllo amministrativo: e' passato per l'ingresso admin quindi questo
                        'caso non dovrebbe succedere mai
                        If Me.Operatore Is Nothing Then
                            autorizzatoSconto = True
                        Else
                            'solo se c'è l'abilitazione scontro cassa c'è operatore
                            'sui sconto per operatore non ci sono menu amministrativi
                            Try
                                Dim sSQL As String = ""
                                sSQL = "select * from v_operazioni_operatori@dblink_cinema"
                                sSQL &= " where idoperazione = 'SCONTO_CASSA_BAR'"
                                sSQL &= " and idoperatore = " & Me.Operatore.IdOperatore.ToString
                                Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(sSQL)
                                ' EOF means the operator has no SCONTO_CASSA_BAR row, which sets
                                ' the flag that demands someone else's login below. An operator
                                ' with the row gets the confirmation message and reaches the menu
                                ' with no login.
                                autorizzatoSconto = oRs.EOF
                                oRs.Close()

                                If Not autorizzatoSconto Then
                                    BoxMsgBox.Message("Utente autorizzato. Procedere alla selezione dello sconto.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                End If
                            Catch ex As Exception
                                ' A failed permission query falls back to demanding a login.
                                autorizzatoSconto = True
                            End Try
                        End If
                    End If


                    '-----------------------------------------------------------------------------
                    'SCONTO DIPENDENTI
                    '-----------------------------------------------------------------------------
                    If autorizzatoSconto Then
                        ' Cleared first, so cancelling the login or failing the permission check
                        ' ends the handler without showing the menu.
                        continua = False
                        Dim frmLoginSconto As frmLoginUser = New frmLoginUser(Me.oConnection, Me.ClientPC, 0, "")
                        ' bIsSconto_DIPENDENTE is always False here, so this login always asks for
                        ' an authorising operator and never relabels the prompt.
                        If bIsSconto_DIPENDENTE Then
                            frmLoginSconto.lblOperatoreRichiesto.Text = "Inserire login del dipendente a cui si fa lo sconto"
                        End If
                        If frmLoginSconto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim nIdDipendente As Long = frmLoginSconto.Operatore.IdOperatore
                            If bIsSconto_DIPENDENTE Then
                                continua = nIdDipendente > 0
                            Else
                                Try
                                    Dim sSQL As String = ""
                                    sSQL = "select * from v_operazioni_operatori@dblink_cinema"
                                    sSQL &= " where idoperazione = 'SCONTO_CASSA_BAR'"
                                    sSQL &= " and idoperatore = " & nIdDipendente.ToString
                                    Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(sSQL)
                                    ' The person who logs in must own a SCONTO_CASSA_BAR row; a
                                    ' query error counts as refusal.
                                    continua = Not oRs.EOF
                                    oRs.Close()
                                Catch ex As Exception
                                    continua = False
                                End Try
                            End If
                        End If
                        frmLoginSconto.Dispose()
                        ' A successful login here lets the free path skip both the permission
                        ' query and the second login, unless an employee discount is chosen there.
                        scontoGiaAutorizzato = continua
                    End If


                    If continua Then
                        ' Cleared before the menu so CHIUDI (EXIT) or an unrecognised answer ends
                        ' the handler; only "Sconto Libero" turns it back on.
                        continua = False

                        Dim oMenu As New ClassiInterfaccia.frmBoxMenu
                        Dim coll As New Microsoft.VisualBasic.Collection
                        Dim option1 As ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu

                        ' Each code adds one entry per loadable model linked to it, tagged
                        ' IDMODELLO=n, or, when it has no model array, one entry tagged
                        ' IDSCONTO=n; an empty array adds nothing for that code. For example, code
                        ' 5 with models 12 and 13 gives two entries tagged IDMODELLO=12 and
                        ' IDMODELLO=13.
                        For Each oEntry As DictionaryEntry In oListaCodiceSconto
                            Dim oCodiceSconto1 As clsCodiceSconto = CType(oEntry.Value, clsCodiceSconto)
                            Dim arl As Long() = clsInfoScontoMODELLO.GetModelliPerIdSconto(Me.Connection, oCodiceSconto1.IdSconto)
                            If Not arl Is Nothing Then
                                For Each lIdModello As Long In arl
                                    Dim oModello As clsInfoScontoMODELLO = clsInfoScontoMODELLO.GetModello(Me.Connection, lIdModello)
                                    ' A model that does not load whole can't be applied, so it is not offered.
                                    If oModello Is Nothing Then Continue For
                                    option1 = New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(oModello.Descr, "IDMODELLO=" & oModello.IdModello.ToString.Trim)
                                    coll.Add(option1)
                                Next
                            Else
                                option1 = New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(oCodiceSconto1.Descr, "IDSCONTO=" & oCodiceSconto1.IdSconto.ToString.Trim)
                                coll.Add(option1)
                            End If
                        Next
                        ' The FREE and EXIT entries are appended after the codes, so the menu
                        ' always has at least these two choices.
                        option1 = New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Sconto Libero", "FREE")
                        coll.Add(option1)
                        option1 = New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("CHIUDI", "EXIT")
                        coll.Add(option1)

                        ' The result is compared below against the tags built above.
                        Dim scelta As String = oMenu.MsgBoxMenu(False, "Sconti:", "", coll, True, Nothing, Nothing)

                        If scelta <> "EXIT" Then
                            If scelta = "FREE" Then
                                continua = True
                            ElseIf scelta.StartsWith("IDSCONTO=") OrElse scelta.StartsWith("IDMODELLO=") Then
                                continua = False
                                Dim lIdSconto As Long = 0
                                Dim lIdModello As Long = 0
                                Dim oCodiceSconto1 As clsCodiceSconto = Nothing
                                ' Reset so a plain IDSCONTO choice carries no model left from an
                                ' earlier discount; GetInfoScontoDocumento sets it again when a
                                ' model is confirmed.
                                oModelloSconto = Nothing
                                ' IDMODELLO=12 goes through the model dialog, which returns a code
                                ' only if the model is valid and confirmed. IDSCONTO=5 is matched
                                ' by IdSconto in the same list that built the menu. A tag that
                                ' fails to parse leaves the code Nothing, and nothing is applied.
                                If scelta.StartsWith("IDMODELLO=") AndAlso Long.TryParse(scelta.Replace("IDMODELLO=", ""), lIdModello) Then
                                    oCodiceSconto1 = Me.GetInfoScontoDocumento(lIdModello)
                                ElseIf scelta.StartsWith("IDSCONTO=") AndAlso Long.TryParse(scelta.Replace("IDSCONTO=", ""), lIdSconto) Then
                                    For Each oEntry As DictionaryEntry In oListaCodiceSconto
                                        Dim oTmpCodiceSconto As clsCodiceSconto = CType(oEntry.Value, clsCodiceSconto)
                                        If oTmpCodiceSconto.IdSconto = lIdSconto Then
                                            oCodiceSconto1 = oTmpCodiceSconto
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' From here the code goes either on the selected row or to the
                                ' document rows; continua stays False, so the free path below is
                                ' skipped.
                                If Not oCodiceSconto1 Is Nothing Then
                                    ' With FLAG_NOTE_SCONTO on, a non-blank reason is required:
                                    ' cancelling or leaving it blank applies no discount at all.
                                    If ClientPC.GetProprieta("FLAG_NOTE_SCONTO", "DISABILITATO").ToUpper = "ABILITATO" Then
                                        Try
                                            Dim oFrmNote = New frmNote("")
                                            oFrmNote.TextForm = "Inserire la motivazione:"
                                            oFrmNote.TopMost = True

                                            If oFrmNote.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso oFrmNote.Nota.Trim <> "" Then
                                                noteSconto = oFrmNote.Nota
                                                ' The reason replaces the document's notes: an
                                                ' existing collection is cleared before it is added
                                                ' at index 0.
                                                If Me.Documento.Note Is Nothing Then
                                                    Me.Documento.Note = New Collection
                                                Else
                                                    Me.Documento.Note.Clear()
                                                End If
                                                Me.Documento.AddNota(0, noteSconto, Me.Connection)


                                                Dim bSettatoScontoRiga As Boolean = False


                                                ' The code is offered for the row only if the row
                                                ' has an article and the code yields a positive
                                                ' value for that article, price list and quantity. A
                                                ' zero value sends it to the document rows instead.
                                                If Not oRigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino.Articolo Is Nothing Then
                                                    Dim MaxPercSconto As Decimal = 0
                                                    ' MaxPercSconto starts at 0, and whatever value it
                                                    ' holds after the call is stored as the row's
                                                    ' PercIdSconto.
                                                    Dim ValSconto As Decimal = oCodiceSconto1.CalcTotaleScontoRigaDocumento(oRigaScontrino.RigaScontrino.Articolo, oRigaScontrino.RigaScontrino.Listino, oRigaScontrino.RigaScontrino.Qta, MaxPercSconto, True)
                                                    If ValSconto > 0 Then
                                                        If ClassiInterfaccia.BoxMsgBox.Message("Applicare lo sconto sulla riga ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                            bSettatoScontoRiga = True
                                                            ' The row takes the code's id, percentage and value;
                                                            ' the promotion fields are zeroed so the code
                                                            ' replaces any promotion on that row.
                                                            oRigaScontrino.RigaScontrino.IdSconto = oCodiceSconto1.IdSconto
                                                            oRigaScontrino.RigaScontrino.PercIdSconto = MaxPercSconto
                                                            oRigaScontrino.RigaScontrino.ValSconto = ValSconto
                                                            oRigaScontrino.RigaScontrino.IdPromo = 0
                                                            oRigaScontrino.RigaScontrino.ContatorePromo = 0
                                                            oRigaScontrino.RigaScontrino.GruppoPromo = 0
                                                            oRigaScontrino.RefreshLayoutRiga()
                                                        End If
                                                    End If
                                                End If
                                                ' If the row was not discounted (no usable row, zero
                                                ' value or a No answer), the code becomes the manual
                                                ' document code and is passed to
                                                ' ApplicaIdScontoRigheDocumento.
                                                If Not bSettatoScontoRiga Then
                                                    oCodiceScontoManuale = oCodiceSconto1

                                                    '20220922
                                                    Me.ApplicaIdScontoRigheDocumento(oCodiceSconto1, False, True)
                                                End If
                                            End If

                                            ' The notes form is closed and disposed whether or not
                                            ' a reason was given.
                                            oFrmNote.Close()
                                            oFrmNote.Dispose()

                                        Catch ex As Exception
                                            ' On an error the reason is dropped and the handler
                                            ' carries on without a message.
                                            noteSconto = ""
                                        End Try
                                    Else
                                        ' Same row-or-document choice as above, without asking for
                                        ' a reason.
                                        Dim bSettatoScontoRiga As Boolean = False
                                        If Not oRigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino.Articolo Is Nothing Then
                                            Dim MaxPercSconto As Decimal = 0
                                            Dim ValSconto As Decimal = oCodiceSconto1.CalcTotaleScontoRigaDocumento(oRigaScontrino.RigaScontrino.Articolo, oRigaScontrino.RigaScontrino.Listino, oRigaScontrino.RigaScontrino.Qta, MaxPercSconto, True)
                                            If ValSconto > 0 Then
                                                If ClassiInterfaccia.BoxMsgBox.Message("Applicare lo sconto sulla riga ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                    bSettatoScontoRiga = True
                                                    oRigaScontrino.RigaScontrino.IdSconto = oCodiceSconto1.IdSconto
                                                    oRigaScontrino.RigaScontrino.PercIdSconto = MaxPercSconto
                                                    oRigaScontrino.RigaScontrino.ValSconto = ValSconto
                                                    oRigaScontrino.RigaScontrino.IdPromo = 0
                                                    oRigaScontrino.RigaScontrino.ContatorePromo = 0
                                                    oRigaScontrino.RigaScontrino.GruppoPromo = 0
                                                    oRigaScontrino.RefreshLayoutRiga()
                                                End If
                                            End If
                                        End If
                                        If Not bSettatoScontoRiga Then
                                            oCodiceScontoManuale = oCodiceSconto1

                                            '20220922
                                            Me.ApplicaIdScontoRigheDocumento(oCodiceSconto1, False, True)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' No code list: go directly to the free discount path.
                continua = True
            End If

            If continua Then
                ' Runs only when no login completed in the menu part, such as with an empty code
                ' list or an operator who already owns SCONTO_CASSA_BAR; in that second case the
                ' query and its message repeat.
                If abilitaSconto AndAlso Not scontoGiaAutorizzato Then
                    If Operatore Is Nothing Then
                        autorizzatoSconto = True
                    Else
                        Try
                            Dim sSQL As String = ""
                            sSQL = "select * from v_operazioni_operatori@dblink_cinema"
                            sSQL &= " where idoperazione = 'SCONTO_CASSA_BAR'"
                            sSQL &= " and idoperatore = " & Me.Operatore.IdOperatore.ToString
                            Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(sSQL)
                            autorizzatoSconto = oRs.EOF
                            oRs.Close()

                            If Not autorizzatoSconto Then
                                BoxMsgBox.Message("Utente autorizzato. Procedere alla selezione dello sconto.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            End If
                        Catch ex As Exception
                            autorizzatoSconto = True
                        End Try
                    End If
                End If


                '-----------------------------------------------------------------------------
                'SCONTO DIPENDENTI
                '-----------------------------------------------------------------------------
                If nPercSconto > 0 Then
                    ' Yes forces a login below, where the person who logs in is the employee
                    ' receiving the discount; with PERC_SCONTO_DIPENDENTI at 0 or non-numeric, the
                    ' question is never asked.
                    bIsSconto_DIPENDENTE = BoxMsgBox.Message("Sconto Dipendenti ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    If bIsSconto_DIPENDENTE Then
                        autorizzatoSconto = True
                    End If
                End If
                ' The login is skipped when no authorisation is demanded, or when one was given in
                ' the menu part and this is not an employee discount.
                If autorizzatoSconto AndAlso (bIsSconto_DIPENDENTE OrElse Not scontoGiaAutorizzato) Then
                    ' Cleared first, so a cancelled login ends the handler here.
                    continua = False
                    Dim frmLoginSconto As frmLoginUser = New frmLoginUser(Me.oConnection, Me.ClientPC, 0, "")
                    If bIsSconto_DIPENDENTE Then
                        frmLoginSconto.lblOperatoreRichiesto.Text = "Inserire login del dipendente a cui si fa lo sconto"
                    End If
                    If frmLoginSconto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim nIdDipendente As Long = frmLoginSconto.Operatore.IdOperatore
                        If bIsSconto_DIPENDENTE Then
                            ' For an employee any id above 0 is enough; no permission row is
                            ' checked.
                            continua = nIdDipendente > 0
                        Else
                            Try
                                Dim sSQL As String = ""
                                sSQL = "select * from v_operazioni_operatori@dblink_cinema"
                                sSQL &= " where idoperazione = 'SCONTO_CASSA_BAR'"
                                sSQL &= " and idoperatore = " & nIdDipendente.ToString
                                Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(sSQL)
                                continua = Not oRs.EOF
                                oRs.Close()
                            Catch ex As Exception
                                continua = False
                            End Try
                        End If
                    End If
                    frmLoginSconto.Dispose()
                End If
            End If

            If continua Then
                If ClientPC.GetProprieta("FLAG_NOTE_SCONTO", "DISABILITATO").ToUpper = "ABILITATO" Then
                    Try
                        Dim oFrmNote = New frmNote("")
                        oFrmNote.TextForm = "Inserire la motivazione:"
                        oFrmNote.TopMost = True
                        ' With FLAG_NOTE_SCONTO on, the free and employee discounts also need a
                        ' non-blank reason; cancel, blank text or an error stops the handler.
                        continua = oFrmNote.ShowDialog() = Windows.Forms.DialogResult.OK
                        If continua Then
                            noteSconto = oFrmNote.Nota
                            continua = noteSconto.Trim <> ""
                        End If

                        oFrmNote.Close()
                        oFrmNote.Dispose()

                    Catch ex As Exception
                        continua = False
                        noteSconto = ""
                    End Try
                End If
            End If

            If continua Then
                ' For a non-employee free discount, this first decides whether the selected row
                ' keeps its own dialog or whether the discount goes to the whole document.
                If Not bIsSconto_DIPENDENTE Then
                    If Not oRigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino.Articolo Is Nothing Then
                        MaxPercScontoArticolo = 0
                        ValScontoArticolo = 0
                        Try
                            ' The current price list is looked up by the document's recipient list
                            ' type, currency and insertion date; if it can't be read, the row
                            ' counts as having no ceiling and no existing discount.
                            Dim mListino As ClassiArticolo.ClassiArticoli.clsListino = oRigaScontrino.RigaScontrino.Articolo.GetCurrentListino(Me.Documento.Destinatario.TipoListino.IdTipoListino,
                                                                                                                       Me.Documento.Valuta.IdValuta,
                                                                                                                       Me.Documento.DataIns)
                            If Not mListino Is Nothing Then
                                MaxPercScontoArticolo = mListino.GetMaxPercScontoListinoArticolo()
                                ValScontoArticolo = oRigaScontrino.RigaScontrino.ValSconto
                            End If
                        Catch ex As Exception
                            MaxPercScontoArticolo = 0
                            ValScontoArticolo = 0
                        End Try

                        ' A row with a list ceiling or an existing discount can keep its own
                        ' dialog. When a document ceiling also exists, Yes keeps the row only,
                        ' while No drops the row and passes Nothing to
                        ' ApplicaIdScontoRigheDocumento.
                        If MaxPercScontoArticolo > 0 OrElse ValScontoArticolo > 0 Then
                            If nMaxPercSconto > 0 Then
                                'chiedo all'operatore se vuole fare uno sconto su tutto il documento oltre allo sconto a livello di articolo
                                If ClassiInterfaccia.BoxMsgBox.Message("Applicare lo sconto solo alla riga selezionata ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    oCodiceScontoManuale = Nothing
                                    oModelloSconto = Nothing
                                Else
                                    oRigaScontrino = Nothing
                                    oCodiceScontoManuale = Nothing
                                    oModelloSconto = Nothing

                                    '20220922
                                    Me.ApplicaIdScontoRigheDocumento(Nothing, False, False)
                                End If
                            Else
                                ' With no document ceiling the row stays selected; only the manual
                                ' code and model are cleared.
                                oCodiceScontoManuale = Nothing
                                oModelloSconto = Nothing
                            End If
                        Else
                            'senza sconto a livello di riga
                            oRigaScontrino = Nothing
                            ' The row is dropped here, but unlike the No answer above,
                            ' ApplicaIdScontoRigheDocumento is not called.
                            oCodiceScontoManuale = Nothing
                            oModelloSconto = Nothing
                        End If
                    Else
                        ' With no usable selected row, the manual code and model are cleared and
                        ' Nothing is passed to ApplicaIdScontoRigheDocumento before the document
                        ' dialog.
                        oCodiceScontoManuale = Nothing
                        oModelloSconto = Nothing

                        '20220922
                        Me.ApplicaIdScontoRigheDocumento(Nothing, False, False)
                    End If

                    '---------------------------------------------------------------------------------
                    'TENTO DI MODIFICARE LO SCONTO PER SINGOLO ARTICOLO 
                    '---------------------------------------------------------------------------------
                    If Not oRigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino Is Nothing AndAlso Not oRigaScontrino.RigaScontrino.Articolo Is Nothing Then
                        ' The price list is read again outside a local Try, so a failure here is
                        ' reported by the outer handler and no dialog opens.
                        Dim mListino As ClassiArticolo.ClassiArticoli.clsListino = oRigaScontrino.RigaScontrino.Articolo.GetCurrentListino(Me.Documento.Destinatario.TipoListino.IdTipoListino,
                                                                                                                       Me.Documento.Valuta.IdValuta,
                                                                                                                       Me.Documento.DataIns)
                        If Not mListino Is Nothing Then
                            MaxPercScontoArticolo = mListino.GetMaxPercScontoListinoArticolo()
                            ValScontoArticolo = oRigaScontrino.RigaScontrino.ValSconto

                            If MaxPercScontoArticolo > 0 OrElse ValScontoArticolo > 0 Then
                                ' The row dialog receives both the row ceiling and the document
                                ' ceiling; on OK, ScontoSuRiga says whether the result is a row
                                ' value or a document percentage.
                                oSconto = New frmSconto(Documento, oRigaScontrino.RigaScontrino, MaxPercScontoArticolo, nMaxPercSconto)
                                If oSconto.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    If oSconto.ScontoSuRiga Then
                                        ' A manual row value replaces any code or promotion, so
                                        ' their ids and percentage are zeroed before the new value
                                        ' is written.
                                        oRigaScontrino.RigaScontrino.IdSconto = 0
                                        oRigaScontrino.RigaScontrino.PercIdSconto = 0
                                        oRigaScontrino.RigaScontrino.IdPromo = 0
                                        oRigaScontrino.RigaScontrino.ContatorePromo = 0
                                        oRigaScontrino.RigaScontrino.GruppoPromo = 0
                                        oRigaScontrino.RigaScontrino.ValSconto = oSconto.ValSconto
                                        oRigaScontrino.RefreshLayoutRiga()
                                    Else
                                        ' Otherwise the dialog's percentage becomes the document
                                        ' percentage and the row is left unchanged.
                                        Me.Documento.PercSconto = oSconto.PercSconto
                                    End If
                                    ' The reason typed earlier replaces the document's notes only
                                    ' after a confirmed dialog.
                                    If noteSconto.Trim <> "" Then
                                        If Me.Documento.Note Is Nothing Then
                                            Me.Documento.Note = New Collection
                                        Else
                                            Me.Documento.Note.Clear()
                                        End If
                                        Me.Documento.AddNota(0, noteSconto, Me.Connection)
                                    End If
                                End If
                                oSconto.Close()
                                oSconto.Dispose()
                            ElseIf nMaxPercSconto > 0 Then
                                oSconto = New frmSconto(Documento, nMaxPercSconto, False)
                                If oSconto.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    Me.Documento.PercSconto = oSconto.PercSconto
                                    If noteSconto.Trim <> "" Then
                                        If Me.Documento.Note Is Nothing Then
                                            Me.Documento.Note = New Collection
                                        Else
                                            Me.Documento.Note.Clear()
                                        End If
                                        Me.Documento.AddNota(0, noteSconto, Me.Connection)
                                    End If
                                End If
                                oSconto.Close()
                                oSconto.Dispose()
                            End If
                        End If
                    ElseIf nMaxPercSconto > 0 Then
                        oSconto = New frmSconto(Documento, nMaxPercSconto, False)
                        If oSconto.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Me.Documento.PercSconto = oSconto.PercSconto
                            If noteSconto.Trim <> "" Then
                                If Me.Documento.Note Is Nothing Then
                                    Me.Documento.Note = New Collection
                                Else
                                    Me.Documento.Note.Clear()
                                End If
                                Me.Documento.AddNota(0, noteSconto, Me.Connection)
                            End If
                        End If
                        oSconto.Close()
                        oSconto.Dispose()
                    End If

                Else
                    ' Employee discount: any manual code or model is cleared and Nothing goes to
                    ' ApplicaIdScontoRigheDocumento. The dialog then opens with nPercSconto and
                    ' True instead of the document ceiling and False.
                    oCodiceScontoManuale = Nothing
                    oModelloSconto = Nothing

                    '20220922
                    Me.ApplicaIdScontoRigheDocumento(Nothing, False, False)
                    Dim oSconto1 As New frmSconto(Documento, nPercSconto, True)
                    If oSconto1.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.Documento.PercSconto = oSconto1.PercSconto
                        If noteSconto.Trim <> "" Then
                            If Me.Documento.Note Is Nothing Then
                                Me.Documento.Note = New Collection
                            Else
                                Me.Documento.Note.Clear()
                            End If
                            Me.Documento.AddNota(0, noteSconto, Me.Connection)
                        End If
                    End If
                    oSconto1.Close()
                    oSconto1.Dispose()
                End If
            End If
        Catch ex As Exception
            ' Errors are only shown; control then reaches the restart lines below.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

        ' Restarts the reader and pause timer stopped at the top of the handler.
        OpenBadgeReader()
        StartTimerPausaAutomatica()

    End Sub

    ''' <summary>
    ''' Loads the model and shows its info dialog only when the model is valid for the connection.
    ''' It returns the model's CodiceSconto on OK, and Nothing otherwise or after an error shown to
    ''' the user. oModelloSconto is reset first and set to the model only on OK, so callers can read
    ''' that field afterwards.
    ''' </summary>
    Public Function GetInfoScontoDocumento(ByVal IdModello As Long) As clsCodiceSconto
        Dim oCodiceSconto As clsCodiceSconto = Nothing
        oModelloSconto = Nothing
        Try
            Dim oModello As clsInfoScontoMODELLO = clsInfoScontoMODELLO.GetModello(Me.Connection, IdModello)
            If Not oModello Is Nothing Then
                If oModello.IsValido(Me.Connection) Then
                    Dim oSconto As New frmInfoScontoDocumento(Me.Connection, oModello)
                    If oSconto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        oCodiceSconto = oModello.CodiceSconto
                        oModelloSconto = oModello
                    End If
                    oSconto.Close()
                    oSconto.Dispose()
                End If
            End If
        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Return oCodiceSconto
    End Function


    Private Sub pnlBtnEmissione_SizeChanged(sender As Object, e As EventArgs) Handles pnlBtnEmissione.SizeChanged
        If btnEmiSubTotale.Visible Then
            ' The subtotal button takes half of the panel width minus its horizontal padding; for
            ' example, a 400 pixel panel with 10 pixels of padding per side gives (400 - 20) / 2 =
            ' 190.
            btnEmiSubTotale.Width = (Me.pnlBtnEmissione.Width - Me.pnlBtnEmissione.Padding.Horizontal) / 2
        End If

    End Sub

    '--------------------------------------------------------------
    '20221109 RICERCA ARTICOLI E SELEZIONE MANUALE
    '-------------------------------------------------------
    Private Sub btnRicercaFull_Click(sender As Object, e As EventArgs) Handles btnRicercaFull.Click
        ' Shows the article search and reads SearchValue on OK; the form is closed and disposed
        ' either way.
        Dim frm As New ClassiArticolo.frmSearchArt()
        Dim artSelezionato As String
        If frm.ShowDialog() = DialogResult.OK Then
            artSelezionato = frm.SearchValue
        End If
        frm.Close()
        frm.Dispose()
    End Sub

    'propietà
    Private Sub btnRicerca_Click(sender As Object, e As EventArgs) Handles btnRicerca.Click
        ' Barcode reading is paused while the search dialog is open and restarted after the Try,
        ' error or not.
        Me.ResetTimerPausaAutomatica()
        Me.StopReadBarCodeAlways()
        Try
            Dim lIdArticolo As Long = 0

            Dim oArticoloVenduto As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing


            ' Entries set to True here are passed to the search form as its fixed columns.
            Dim oFixedCol As New SortedList
            oFixedCol.Add("IDANAGRAFICA_MAG", True)
            oFixedCol.Add("IDCAT_GIACENZA", True)

            ' Numeric column formats: QTA shows whole numbers with group separators (1234 as 1,234
            ' under an English culture); the prices and discount value show two decimals; all are
            ' right-aligned.
            Dim oSetColonneSpecificheRicerca As New SortedList
            Dim col As New ClassiArticolo.usrSearchArticolo.clsItemColonna
            col.Format = "#,##0"
            col.Align = DataGridViewContentAlignment.MiddleRight
            oSetColonneSpecificheRicerca.Add("QTA", col)
            col = New ClassiArticolo.usrSearchArticolo.clsItemColonna
            col.Format = "#,##0.00"
            col.Align = DataGridViewContentAlignment.MiddleRight
            oSetColonneSpecificheRicerca.Add("PREZZO", col)
            col = New ClassiArticolo.usrSearchArticolo.clsItemColonna
            col.Format = "#,##0.00"
            col.Align = DataGridViewContentAlignment.MiddleRight
            oSetColonneSpecificheRicerca.Add("PREZZO_SCONTATO", col)
            col = New ClassiArticolo.usrSearchArticolo.clsItemColonna
            col.Format = "#,##0.00"
            col.Align = DataGridViewContentAlignment.MiddleRight
            oSetColonneSpecificheRicerca.Add("VALORE_SCONTO", col)

            ' The search runs on the V_RICERCA_ARTICOLI_VENDITA view, opens maximized and has the
            ' context option turned off.
            Dim frmR As New ClassiArticolo.frmRicercaArticolo(Me.Connection, True, 0, -1, "V_RICERCA_ARTICOLI_VENDITA", oFixedCol, oSetColonneSpecificheRicerca, False, False)
            frmR.ContestualeAbilitata = False
            frmR.WindowState = FormWindowState.Maximized
            If frmR.ShowDialog = DialogResult.OK Then
                ' An id of 0 or less, like a cancelled dialog, leaves lIdArticolo at 0, so nothing
                ' is sold.
                If frmR.IdArticolo > 0 Then
                    lIdArticolo = frmR.IdArticolo
                End If
            End If

            frmR.Close()
            frmR.Dispose()

            If lIdArticolo > 0 Then
                ' The article is loaded by id, its price lists and LoadDistintaBase data are
                ' loaded, and then it is passed to ExecuteArticoloPressed with quantity 1D.
                oArticoloVenduto = New ClassiArticolo.ClassiArticoli.clsArticolo(New ClassiArticolo.ClassiArticoli.clsArticolo(lIdArticolo, Connection), False)
                oArticoloVenduto.LoadListiniArticolo(True)
                oArticoloVenduto.LoadDistintaBase(0)
                Me.ExecuteArticoloPressed(oArticoloVenduto, 1D, 0, 0, 0, 0, 0D, Nothing)
            End If

        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Me.StartReadBarCodeAlways()
    End Sub


    '--------------------------------------------------------------
    'GESTIONE BARCODE 20230706
    '-------------------------------------------------------
    Private Property BarCodeMode() As DefEnumBarCodeMode
        Get
            Return nBarCodeMode
        End Get
        Set(ByVal value As DefEnumBarCodeMode)
            ' Keeps btnBarCode in step with the mode: shown only for ModForm and hidden for
            ' Disabilitato and ModAlways; any other value leaves its visibility unchanged.
            nBarCodeMode = value

            Select Case nBarCodeMode
                Case DefEnumBarCodeMode.Disabilitato
                    Me.btnBarCode.Visible = False
                Case DefEnumBarCodeMode.ModForm
                    Me.btnBarCode.Visible = True
                Case DefEnumBarCodeMode.ModAlways
                    Me.btnBarCode.Visible = False
            End Select


        End Set
    End Property


    ''' <summary>
    ''' Works only in ModAlways mode. The first time, or after the panel was disabled, it moves the
    ''' barcode panel out of sight, links it to txtBarCode and focuses an empty box, so scanner
    ''' keystrokes land there unseen.
    ''' </summary>
    Private Sub StartReadBarCodeAlways()
        If Me.BarCodeMode = DefEnumBarCodeMode.ModAlways Then
            If Not Me.pnlBarCode.Enabled Then
                Me.btnBarCode.LastPressed = True
                Me.pctBarCodeFound.Image = Me.ImageListBarCodeSearch.Images(0)
                ' Offsets beyond the panel height and the main panel width keep the panel visible
                ' and focusable but out of view; for example, a 50 pixel tall panel goes to Top =
                ' -150.
                Me.pnlBarCode.Top = 0 - (Me.pnlBarCode.Height + 100)
                Me.pnlBarCode.Left = 0 - (Me.pnlMAIN.Width + 100)
                Me.pnlBarCode.Visible = True
                Me.pnlBarCode.Enabled = True
                Me.pnlBarCode.BringToFront()
                Me.clsPanelBarCodeARTICOLI.ControlLinked = Me.txtBarCode
                ' Toggling Enabled around the clear makes the TextChanged handler, which acts only
                ' while enabled, ignore the emptying of the box.
                Me.txtBarCode.Enabled = False
                Me.txtBarCode.Text = ""
                Me.txtBarCode.Enabled = True
                Me.txtBarCode.SelectionStart = Me.txtBarCode.Text.Length
                Me.txtBarCode.SelectionLength = 0
                Me.txtBarCode.Focus()
            End If

            ' Enabled again on every call, since StopReadBarCodeAlways disables only the box and
            ' the timer, not the panel.
            Me.txtBarCode.Enabled = True
            Me.TimerBARCODE_Auto.Enabled = True
            Me.TimerBARCODE_Auto.Start()
        End If
    End Sub

    ''' <summary>
    ''' A disabled box makes TextChanged and LostFocus ignore it, so a modal dialog can take focus
    ''' without the box pulling focus back.
    ''' </summary>
    Private Sub StopReadBarCodeAlways()
        If Me.BarCodeMode = DefEnumBarCodeMode.ModAlways Then
            Me.txtBarCode.Enabled = False
            Me.TimerBARCODE_Auto.Enabled = False
            Me.TimerBARCODE_Auto.Stop()
        End If
    End Sub


    Private Sub txtBarCode_EnabledChanged(sender As Object, e As EventArgs) Handles txtBarCode.EnabledChanged
    End Sub

    Private Sub txtBarCode_TextChanged(sender As Object, e As EventArgs) Handles txtBarCode.TextChanged
        '20230504
        If Me.txtBarCode.Enabled Then
            ' A scanned line ends with a carriage return or line feed. The text is copied and the
            ' box cleared before the sale, so the clearing's own TextChanged sees an empty box and
            ' does nothing. For ABC123 followed by CR, the earlier characters only accumulate, and
            ' the last one passes "ABC123" with its CR to BarCodeTryToSale.
            If Me.txtBarCode.Text.EndsWith(vbLf) OrElse Me.txtBarCode.Text.EndsWith(vbCr) OrElse Me.txtBarCode.Text.EndsWith(vbCrLf) Then
                Dim sCod As String = Me.txtBarCode.Text
                Me.txtBarCode.Text = ""
                BarCodeTryToSale(sCod)
            End If
        End If

    End Sub
    Private Sub txtBarCode_LostFocus(sender As Object, e As EventArgs) Handles txtBarCode.LostFocus
        '20230504
        If Me.txtBarCode.Enabled Then
            ' While reading is enabled, the box takes focus back whenever it loses it, keeping
            ' scanner input in the box.
            Me.txtBarCode.Focus()
        End If
    End Sub

End Class

End Namespace
