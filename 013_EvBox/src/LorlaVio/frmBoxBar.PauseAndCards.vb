' Covers four jobs of the sales form: looking up favourite articles, choosing and reading a card
' or coupon, pausing and unlocking the register, and checking the cinema database for pending
' reintegration rows. Favourite articles are cached in the oArticoliPreferiti dictionary, which is
' shared under a lock. Card reading either lets the card type's provider read the card, or records
' the chosen type in oTipoCardWaitInsert and collects a code by keyboard, barcode or badge.
' Pausing and unlocking share lPaused and oPanelMenuTopControlsStates. Each pause disables pnlMAIN
' and the top menu, shows the restart overlay and stops the badge reader and pause timer, and each
' unlock undoes these steps in reverse.
Imports System.Drawing.Drawing2D
Imports Priradex.Data
Imports System.Drawing.Printing
Imports System.Threading
Imports ClassiArticolo.ClassiArticoli
Imports libTicketoEvolution

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase








    ''' <summary>
    ''' Returns the article from the oArticoliPreferiti cache by id. On a miss it builds the article
    ''' from the database through Me.Connection, loads its image and stores it in the cache. The
    ''' whole lookup runs under a lock on the dictionary, so two callers cannot both insert the same
    ''' article.
    ''' </summary>
    Private Function GetArticoloPreferiti(ByVal IdArticoloPreferred As Long) As clsArticolo
        Dim oArticoloPreferiti As clsArticolo = Nothing

        SyncLock oArticoliPreferiti
            Try
                ' Any error during the lookup is swallowed and leaves oArticoloPreferiti Nothing,
                ' so the code falls through to loading the article.
                If oArticoliPreferiti.ContainsKey(IdArticoloPreferred) = True Then
                    oArticoloPreferiti = oArticoliPreferiti(IdArticoloPreferred)
                End If
            Catch ex As Exception
            End Try

            'Articolo non in memoria
            If oArticoloPreferiti Is Nothing Then
                'Creo Articolo
                Try
                    oArticoloPreferiti = New clsArticolo(IdArticoloPreferred, Me.Connection)
                    oArticoloPreferiti.GetImageArticolo(True, Date.MinValue)
                    ' The cache is checked again before Add. The entry is stored under the
                    ' IdArticolo the loaded object reports.
                    If oArticoliPreferiti.ContainsKey(IdArticoloPreferred) = False Then
                        oArticoliPreferiti.Add(oArticoloPreferiti.IdArticolo, oArticoloPreferiti)
                    End If
                Catch ex As Exception
                    ' A failed load returns Nothing and caches nothing, so the next call for the
                    ' same id tries the database again.
                    oArticoloPreferiti = Nothing
                End Try
            End If
        End SyncLock

        Return oArticoloPreferiti
    End Function

    ''' <summary>
    ''' Shows the favourites dialog modally and takes a selection only when it returns OK. The
    ''' dialog is closed and disposed before the chosen article goes to CaptureArticoloPressed, so a
    ''' cancel adds nothing to the document.
    ''' </summary>
    Private Sub ApriPreferiti()

        Dim oFrm As New frmPreferitiBox(Me, Me.Connection)

        Dim oArticoloSelezionato As clsArticolo = Nothing

        If oFrm.ShowDialog() = DialogResult.OK Then
            oArticoloSelezionato = oFrm.ArticoloSelezionato
        End If

        oFrm.Close()
        oFrm.Dispose()

        'Descrizione articolo capture nel documento
        If oArticoloSelezionato Is Nothing = False Then
            CaptureArticoloPressed(oArticoloSelezionato, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a card type, then gets the card code either from the type's provider or
    ''' from a chosen input method. The badge reader and automatic pause timer stop here and restart
    ''' at the end on every path.
    ''' </summary>
    Private Sub SelezionaTipoCard()

        CloseBadgeReader()
        StopTimerPausaAutomatica()

        BarCodePanelCLOSE()

        usrViewScontrino.UnselectAll()

        ' If the document already holds a Cards collection, it is replaced by an empty one, which
        ' drops cards read earlier. A document whose Cards is Nothing keeps Nothing.
        If Me.Documento Is Nothing = False AndAlso Me.Documento.Cards Is Nothing = False Then
            Me.Documento.Cards = New clsCardsDocumento
        End If

        Try
            Dim oTipoCard As clsTipoCard = Nothing

            Dim oColM As New Collection
            Dim oTipiCardAMenu As New SortedList
            Dim sUniqueIdTipoCard As String = ""

            ' Menu entries are de-duplicated by description, so the first type with a given Descr
            ' wins. sUniqueIdTipoCard keeps the id of the last added entry, which is read only
            ' when exactly one entry exists.
            For Each oItem As DictionaryEntry In oTipiCards.TipiCard
                Try
                    Dim oCard As clsTipoCard = CType(oItem.Value, clsTipoCard)

                    If oTipiCardAMenu.ContainsKey(oCard.Descr) = False Then
                        sUniqueIdTipoCard = oCard.IdTipoCard.ToString
                        oTipiCardAMenu.Add(oCard.Descr, oCard.Descr)
                        If oCard.Image Is Nothing = False Then
                            oColM.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(oCard.Descr, oCard.IdTipoCard.ToString, oCard.Image))
                        Else
                            oColM.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(oCard.Descr, oCard.IdTipoCard.ToString))
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            If oColM.Count > 0 Then
                Dim sKey As String = ""

                ' Example: with a single card type its id is used directly and no menu appears.
                ' With two or more types, an "Abbandona" entry keyed EXIT is appended and the menu
                ' decides.
                If oColM.Count = 1 Then
                    sKey = sUniqueIdTipoCard
                Else

                    oColM.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(ClassiInterfaccia.clsCulturMessages.Translate("Abbandona"), "EXIT"))

                    Dim oFrm As New ClassiInterfaccia.frmBoxMenu

                    sKey = oFrm.MsgBoxMenu(False,
                                           ClassiInterfaccia.clsCulturMessages.Translate("Carte/Coupons"),
                                           ClassiInterfaccia.clsCulturMessages.Translate("Selezionare il tipo di card o coupon"),
                                           oColM,
                                           True,
                                           New Font("Tahoma", 12, FontStyle.Bold),
                                           Nothing)
                    oFrm.Close()
                    oFrm.Dispose()

                End If

                ' EXIT, or a key that matches no type id, leaves oTipoCard Nothing, so the rest of
                ' the method does nothing.
                If sKey <> "EXIT" Then
                    For Each oItem As DictionaryEntry In oTipiCards.TipiCard
                        Try
                            Dim oCard As clsTipoCard = CType(oItem.Value, clsTipoCard)

                            ' Matching is done on the id as a string, because the menu keys were
                            ' built from IdTipoCard.ToString.
                            If oCard.IdTipoCard.ToString = sKey Then
                                oTipoCard = oCard
                                Exit For
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If


            If oTipoCard Is Nothing = False Then

                'Cerco Provider
                If oTipoCard.TipoCardProvider Is Nothing = False AndAlso oTipoCard.TipoCardProvider.ReadImplemented Then

                    Dim oRes As ClassiArticolo.ClassiArticoli.clsCard = oTipoCard.TipoCardProvider.Read(Connection, Me.Documento, oTipoCard)
                    Try
                        If oRes Is Nothing = False Then
                            ' A successful read replaces the document's Cards with a new
                            ' collection that holds only this card, marked Checked.
                            Dim oCards As New clsCardsDocumento

                            Dim oCard As New clsCard(oTipoCard.IdTipoCard, oRes.CardCode, Connection)
                            oCard.Status = clsCard.DefCardStatus.Checked

                            oCards.IdDoc = Me.Documento.IdDoc
                            oCards.AddCard(oCard)

                            Me.Documento.Cards = oCards


                            If oCard.TipoCard Is Nothing = False Then

                                ' When the card type carries a discount id above zero, the manual
                                ' discount code and discount model are cleared first. The discount
                                ' is then applied to the document lines, with the over-article
                                ' flag true only when ScontoOverArticolo is 1.
                                If oCard.TipoCard.IdSconto > 0 Then

                                    oCodiceScontoManuale = Nothing
                                    oModelloSconto = Nothing

                                    ApplicaIdScontoRigheDocumento(New clsCodiceSconto(oCard.TipoCard.IdSconto, Me.Connection), oCard.TipoCard.ScontoOverArticolo = 1, True)


                                End If
                            End If

                        End If
                    Catch ex As Exception
                    End Try

                    ' Focus, repaint and retaking control of the borsellino happen even when the
                    ' provider returned Nothing or an error was swallowed.
                    Me.Focus()
                    My.Application.DoEvents()

                    PrendiControlloBorsellino()
                Else
                    Dim oColMenu As New Collection

                    Dim sValueRes As String = ""

                    ' Barcode input is offered only when BAR_CODE_CASSA is BARCODE_CASSA_FORM or
                    ' BARCODE_CASSA_ALWAYS. Badge input is offered only when BADGE_READER_CASSA is
                    ' BADGEREADER_COM. Both properties default to DISABILITATO.
                    If ClientPC.GetProprieta("BAR_CODE_CASSA", "DISABILITATO") <> "DISABILITATO" Then
                        If ClientPC.GetProprieta("BAR_CODE_CASSA", "DISABILITATO") = "BARCODE_CASSA_FORM" OrElse ClientPC.GetProprieta("BAR_CODE_CASSA", "DISABILITATO") = "BARCODE_CASSA_ALWAYS" Then
                            oColMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("BarCode Reader", "BAR_CODE"))
                        End If
                    End If

                    If oClientPc.GetProprieta("BADGE_READER_CASSA", "DISABILITATO") = "BADGEREADER_COM" Then
                        oColMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Badge Reader", "BADGE_READER_COM"))
                    End If

                    ' "Manuale" and "Abbandona" are added only when at least one reader option
                    ' exists. With no reader configured, manual entry starts without a menu.
                    If oColMenu.Count > 0 Then
                        oColMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Manuale", "MANUALE"))
                        oColMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))

                        Dim oFrmMFrase As New ClassiInterfaccia.frmBoxMenu
                        Dim oFontMenu As New Font("Tahoma", 10, FontStyle.Bold)
                        sValueRes = oFrmMFrase.MsgBoxMenu(False, "Tipo di Codice/Lettoree", "Selezionare come immettere il codice", oColMenu, False, oFontMenu, Nothing)
                        oFrmMFrase.Close()
                        oFrmMFrase.Dispose()
                        oFontMenu.Dispose()
                    Else
                        sValueRes = "MANUALE"
                    End If

                    If sValueRes = "MANUALE" Then
                        ' oTipoCardWaitInsert holds the card type that the code about to be
                        ' entered belongs to. It is set before each of the three input paths.
                        oTipoCardWaitInsert = oTipoCard

                        Dim oFrmKybd As New ClassiInterfaccia.frmKeyboardT9
                        oFrmKybd.TextBoxValue.AcceptsReturn = False
                        oFrmKybd.TextBoxValue.Multiline = False

                        Dim sValue As String = ""

                        If oFrmKybd.ShowDialog = DialogResult.OK Then
                            sValue = oFrmKybd.Value
                        End If

                        oFrmKybd.Close()
                        oFrmKybd.Dispose()

                        ' Blank or whitespace-only input is ignored. CheckCardNumber gets True for
                        ' keyboard entry and False for badge entry.
                        If sValue.Trim <> "" Then
                            CheckCardNumber(sValue, True)
                        End If

                    ElseIf sValueRes = "BAR_CODE" Then

                        oTipoCardWaitInsert = oTipoCard
                        ' The barcode path only opens the panel and does not wait for a code. The
                        ' pending type stays in oTipoCardWaitInsert.
                        BarCodePanelOPEN()

                    ElseIf sValueRes = "BADGE_READER_COM" Then

                        oTipoCardWaitInsert = oTipoCard
                        Dim frmLeggiCoupon As New frmCOMCapture(Me)
                        frmLeggiCoupon.BadgeReaderCom = oBadgeReaderCom
                        Dim sCouponInserito As String = ""
                        If frmLeggiCoupon.ShowDialog() = DialogResult.OK Then
                            sCouponInserito = frmLeggiCoupon.TextReaded
                        End If
                        frmLeggiCoupon.Close()
                        frmLeggiCoupon.Dispose()

                        If sCouponInserito.Trim <> "" Then
                            CheckCardNumber(sCouponInserito, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' Reached after every branch, including abandon and swallowed exceptions, so the reader
        ' and timer are always restarted.
        OpenBadgeReader()
        StartTimerPausaAutomatica()

    End Sub

    ''' <summary>
    ''' Clicking the overlay picture runs the same toggle as the pause button.
    ''' </summary>
    Private Sub pctRestartPausa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pctRestartPausa.Click
        btnPausa_Click(sender, e)
    End Sub

    Private Sub btnPausa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPausa.Click
        CallPausa()
    End Sub

    ''' <summary>
    ''' When disabling, each top-menu control's Enabled value is saved by Name and the control is
    ''' disabled. Controls tagged EXIT_APPLICATION, UNDO or ICONIZE are skipped and stay usable.
    ''' When enabling, the saved values are restored by name and the store is cleared, so a control
    ''' that was already disabled stays disabled. Each disable must be followed by one enable: a
    ''' second disable would save the already-disabled values.
    ''' </summary>
    Private Sub EnableDisablePanelMenuTop(ByVal Enable As Boolean)
        If Enable = True Then
            For Each oCtrl As Control In panelMenuTop.Controls
                For Each oItem As DictionaryEntry In oPanelMenuTopControlsStates
                    ' Keys in the saved-state store are control names, so the match is by Name.
                    If oItem.Key = oCtrl.Name Then
                        oCtrl.Enabled = oItem.Value
                    End If
                Next
            Next

            oPanelMenuTopControlsStates.Clear()
        Else
            oPanelMenuTopControlsStates.Clear()

            For Each oCtrl As Control In panelMenuTop.Controls
                If oCtrl.Tag Is Nothing = False AndAlso (oCtrl.Tag.ToString = "EXIT_APPLICATION" Or oCtrl.Tag.ToString = "UNDO" Or oCtrl.Tag.ToString = "ICONIZE") Then

                Else
                    If oPanelMenuTopControlsStates.ContainsKey(oCtrl.Name) = False Then
                        oPanelMenuTopControlsStates.Add(oCtrl.Name, oCtrl.Enabled)
                        oCtrl.Enabled = False
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Toggles between pause and work, checking in order for a cinema request in progress, an
    ''' operator session, a logged operator, and no operator. Pausing disables the main panel and
    ''' top menu, covers pnlMAIN with the restart overlay, closes the badge reader and stops the
    ''' pause timer. Unlocking always needs an OK from frmLoginUser.
    ''' </summary>
    Private Sub CallPausa()

        ' This branch only pauses and sets lPaused. While lRichiestaCinemaInCorso stays true,
        ' every call takes this branch again, and it does not release the borsellino.
        If lRichiestaCinemaInCorso = True Then
            '=============================
            'Pausa Cinema

            Dim oService As FormWindowState = Me.WindowState
            ' The window is maximized while the overlay takes pnlMAIN's bounds, then returned to
            ' the saved state.
            If Me.WindowState <> FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Maximized
            End If

            'Lock Servizio
            lPaused = True
            pnlMAIN.Enabled = False
            EnableDisablePanelMenuTop(False)

            pnlRestartPausa.Left = pnlMAIN.Left
            pnlRestartPausa.Top = pnlMAIN.Top
            pnlRestartPausa.Width = pnlMAIN.Width
            pnlRestartPausa.Height = pnlMAIN.Height

            ' Centers the picture in the overlay. Example: an overlay 801 wide and a picture 200
            ' wide give 300.5, which CInt rounds to the even value 300.
            pctRestartPausa.Left = CInt((pnlRestartPausa.Width - pctRestartPausa.Width) / 2)
            pctRestartPausa.Top = CInt((pnlRestartPausa.Height - pctRestartPausa.Height) / 2)

            pnlRestartPausa.Visible = True
            pnlRestartPausa.BringToFront()
            If oService <> FormWindowState.Maximized Then
                Me.WindowState = oService
            End If

            CloseBadgeReader()
            StopTimerPausaAutomatica()

            My.Application.DoEvents()

            Exit Sub
        ElseIf Not ClientPC.Sessione Is Nothing Then
            '===============

            If ClientPC.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Login Then
                ' The pause goes ahead only if the session state changes to Pause. Otherwise the
                ' method returns and leaves the UI as it was.
                If ClientPC.Sessione.UpdateStato(ClasseOperatore.clsOperatore.TypeStatoOperatore.Pause) = True Then
                Else

                    Exit Sub
                End If

                pnlMAIN.Enabled = False
                EnableDisablePanelMenuTop(False)

                pnlRestartPausa.Left = pnlMAIN.Left
                pnlRestartPausa.Top = pnlMAIN.Top
                pnlRestartPausa.Width = pnlMAIN.Width
                pnlRestartPausa.Height = pnlMAIN.Height

                pctRestartPausa.Left = CInt((pnlRestartPausa.Width - pctRestartPausa.Width) / 2)
                pctRestartPausa.Top = CInt((pnlRestartPausa.Height - pctRestartPausa.Height) / 2)

                pnlRestartPausa.Visible = True

                pnlRestartPausa.BringToFront()

                ' Releasing the borsellino on pause is paired with PrendiControlloBorsellino on
                ' unlock.
                LasciaControlloBorsellino()

                CloseBadgeReader()
                StopTimerPausaAutomatica()

                My.Application.DoEvents()

            ElseIf ClientPC.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Pause Then

                CloseBadgeReader()
                StopTimerPausaAutomatica()

                'SBLOCCO
                Dim oFrm As New frmLoginUser(Me.Connection, Me.ClientPC, Me.Operatore.IdOperatore, "SALE_CONCESSION")
                If oFrm.ShowDialog() = DialogResult.OK Then
                    If ClientPC.Sessione.UpdateStato(ClasseOperatore.clsOperatore.TypeStatoOperatore.Login) = True Then
                        pnlMAIN.Enabled = True

                        EnableDisablePanelMenuTop(True)


                        pnlRestartPausa.Visible = False

                        PrendiControlloBorsellino()

                        OpenBadgeReader()
                        StartTimerPausaAutomatica()

                    End If
                Else
                    Exit Sub

                End If
            Else
                ' A session in any state other than Login or Pause is left untouched.
                Exit Sub
            End If
            '=============================
        ElseIf Not Operatore Is Nothing Then
            '=============================
            'Lavora con l'operatore LOGGATO
            If lPaused = True Then
                'SBLOCCO
                CloseBadgeReader()
                StopTimerPausaAutomatica()

                Dim oFrmOp As New frmLoginUser(Me.Connection, Me.ClientPC, Me.Operatore.IdOperatore, "SALE_CONCESSION")
                If oFrmOp.ShowDialog() = DialogResult.OK Then
                    ' btnExit is disabled on pause and re-enabled here only when
                    ' lCheckLastLoginAfterPause is set.
                    If lCheckLastLoginAfterPause = True Then
                        btnExit.Enabled = True
                    End If
                    lPaused = False

                    pnlMAIN.Enabled = True

                    EnableDisablePanelMenuTop(True)
                    ' Beyond restoring each control, the top panel itself is enabled.
                    panelMenuTop.Enabled = True

                    pnlRestartPausa.Visible = False

                    'Aggiorna Operatore
                    If Not oFrmOp.Operatore Is Nothing Then
                        Me.Operatore = New clsOperatoreBox(oFrmOp.Operatore.IdOperatore, Me.Connection)
                        If Not Me.Documento Is Nothing Then
                            Me.Documento.IdOperatore = Me.Operatore.IdOperatore
                        End If
                    End If

                    PrendiControlloBorsellino()

                    OpenBadgeReader()
                    StartTimerPausaAutomatica()
                Else
                    Exit Sub
                End If
            Else
                lPaused = True


                ' TopMost is cleared on pause and is not restored by this method on unlock.
                If TopMost Then
                    TopMost = False
                End If

                pnlMAIN.Enabled = False

                EnableDisablePanelMenuTop(False)

                pnlRestartPausa.Left = pnlMAIN.Left
                pnlRestartPausa.Top = pnlMAIN.Top
                pnlRestartPausa.Width = pnlMAIN.Width
                pnlRestartPausa.Height = pnlMAIN.Height

                pctRestartPausa.Left = CInt((pnlRestartPausa.Width - pctRestartPausa.Width) / 2)
                pctRestartPausa.Top = CInt((pnlRestartPausa.Height - pctRestartPausa.Height) / 2)

                pnlRestartPausa.Visible = True
                pnlRestartPausa.Enabled = True
                pctRestartPausa.Enabled = True

                pnlRestartPausa.BringToFront()

                If lCheckLastLoginAfterPause = True Then
                    btnExit.Enabled = False
                End If



                LasciaControlloBorsellino()

                CloseBadgeReader()
                StopTimerPausaAutomatica()

                My.Application.DoEvents()

                Exit Sub
            End If

            '=============================
        ElseIf Operatore Is Nothing Then
            '=============================
            'Lavora con l'operatore NN loggato
            If lPaused = True Then
                'SBLOCCO
                CloseBadgeReader()
                StopTimerPausaAutomatica()

                ' With no operator, the login form gets id 0.
                Dim oFrmOp As New frmLoginUser(Me.Connection, Me.ClientPC, 0, "SALE_CONCESSION")
                If oFrmOp.ShowDialog() = DialogResult.OK Then
                    lPaused = False

                    pnlMAIN.Enabled = True

                    EnableDisablePanelMenuTop(True)
                    panelMenuTop.Enabled = True

                    pnlRestartPausa.Visible = False

                    'Aggiorna Operatore
                    If Not oFrmOp.Operatore Is Nothing Then
                        Me.Operatore = New clsOperatoreBox(oFrmOp.Operatore.IdOperatore, Me.Connection)
                        If Not Me.Documento Is Nothing Then
                            Me.Documento.IdOperatore = Me.Operatore.IdOperatore
                        End If
                    End If

                    PrendiControlloBorsellino()

                    OpenBadgeReader()
                    StartTimerPausaAutomatica()
                Else
                    Exit Sub
                End If
            Else
                lPaused = True

                pnlMAIN.Enabled = False
                lPaused = True

                If TopMost Then
                    TopMost = False
                End If


                EnableDisablePanelMenuTop(False)

                pnlRestartPausa.Left = pnlMAIN.Left
                pnlRestartPausa.Top = pnlMAIN.Top
                pnlRestartPausa.Width = pnlMAIN.Width
                pnlRestartPausa.Height = pnlMAIN.Height

                pctRestartPausa.Left = CInt((pnlRestartPausa.Width - pctRestartPausa.Width) / 2)
                pctRestartPausa.Top = CInt((pnlRestartPausa.Height - pctRestartPausa.Height) / 2)


                pnlRestartPausa.Visible = True
                pnlRestartPausa.Enabled = True
                pctRestartPausa.Enabled = True

                pnlRestartPausa.BringToFront()

                LasciaControlloBorsellino()

                CloseBadgeReader()
                StopTimerPausaAutomatica()

                My.Application.DoEvents()
            End If

            ' Both sub-branches for a missing operator end here.
            Exit Sub
        Else

            Exit Sub
        End If
        '=============================
    End Sub

    ''' <summary>
    ''' Returns True when the cinema database, reached through dblink_cinema, has table MM_REINTEGRI
    ''' and at least one row for the current session with stato 0. Any error, including a missing
    ''' session, gives False. As a side effect it resets the button colour and starts or stops
    ''' TimerIntegrazione.
    ''' </summary>
    Private Function CheckIntegrazioni() As Boolean
        Dim lRes As Boolean = False
        Try
            ' VERIFICO se il DB-CINEMA ha la struttura prevista.
            Dim sSql As String = "select table_name from user_tables@dblink_cinema where table_name = 'MM_REINTEGRI'"
            Dim loRs As IRecordSet = Connection.ExecuteQuery(sSql)
            ' The first query only tests that the table exists. Its recordset is closed before the
            ' variable is reused.
            Dim llMore As Boolean = Not loRs.EOF
            Call loRs.Close()
            If llMore Then
                ' LEGGO i dati reintegro per la mia Box e la mia sessione
                sSql = "select * from mm_reintegri@dblink_cinema where idsessione = " & ClientPC.Sessione.IdSessione.ToString & " and stato = 0"
                loRs = Connection.ExecuteQuery(sSql)
                lRes = (loRs.EOF = False)
                Call loRs.Close()
            End If

        Catch ex As Exception
            lRes = False
        End Try
        btnIntegrazione.ForeColor = Color.WhiteSmoke
        If lRes = True Then
            ' The timer is started only when not already running, so an active timer is not
            ' restarted.
            If TimerIntegrazione.Enabled = False Then
                TimerIntegrazione.Enabled = True
                TimerIntegrazione.Start()
            End If
        Else
            ' When there are no pending rows, or an error occurred, the timer is stopped.
            TimerIntegrazione.Stop()
            TimerIntegrazione.Enabled = False
        End If

        Return lRes
    End Function
End Class
End Namespace
