' Resets the workstation settings form to its default values and refills its selection lists, here
' when the user starts a new workstation record. InitControlProperties clears every flag, text and
' numeric field and rebuilds the function list with all entries checked. It refills the combo
' boxes from fixed pairs, an enumeration and two database queries (InitZone always,
' InitCasseCinema only when IsCinemaExist is True), then scrolls the properties panel back to its
' topmost control. btnNew_Click runs that reset, enables editing, drops the loaded oPostazione and
' locks New, Delete and workstation selection until Undo. Query failures in the loaders are caught
' and ignored, so the affected combo simply stays empty.
Imports ClassiInterfaccia

Imports Priradex.Data

Partial Public Class frmPostazioni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Default printer-check mode; the assignment in InitControlProperties selects the list entry
    ''' equal to this text, so it must match that entry exactly.
    ''' </summary>
    Private Const constMOD_CHECK_STAMPANTE_SEMPRE As String = "Ad ogni articolo selezionato"

#Region "Controls Structure"
    ''' <summary>
    ''' Puts every control back to a blank or default state and rebuilds the lists whose contents
    ''' are fixed or read from the database, so a new record starts from known values.
    ''' </summary>
    Private Sub InitControlProperties()
        chkDisplay.Checked = False
        chkFooterRicevuta.Checked = False
        txtFooterRicevuta1.Text = ""
        txtFooterRicevuta2.Text = ""
        chkHideWindowsBar.Checked = False
        chkTouchScroll.Checked = False
        chkViewInWindowsBar.Checked = False
        TrackBarOPACITY.Value = 100

        chkPrintCASSA.Checked = False
        chkPrintOPERATORE.Checked = False

        numTolleranzaTouch.Value = 0

        chkCassetto.Checked = False
        chkLOGIN.Checked = False
        chkPasswordStorni.Checked = False
        chkStornoSTESSA_POSTAZIONE.Checked = False
        chkStornoSTESSO_OPERATORE.Checked = False
        chkStornoSTESSA_SESSIONE.Checked = False
        chkStornoEMETTI_NOTA_DI_CREDITO.Checked = False
        chkSTORNO_EMETTI_RESO_MERCE.Checked = False
        chkSTORNO_EMETTI_BUONO.Checked = False
        numGiorniSTORNO.Value = 0

        txtEseguiAVVIO.Text = ""
        txtEseguiUSCITA.Text = ""

        chkUnlockPausaStessoOperatore.Checked = False
        numPAUSA_AUTOMATICA.Value = 0
        chkPasswordUnlockService.Checked = False

        ' Only the selection is cleared here; the item list itself is emptied and rebuilt from the
        ' enumeration further down.
        cmbTipoAccesso.SelectedItem = Nothing

        cmbBarCodeCassa.SelectedItem = Nothing

        cmbBadgeReaderCassa.SelectedItem = Nothing
        txtBadgeReaderCassa.Text = ""

        cmbBilancia.SelectedItem = Nothing
        txtBilancia.Text = ""

        cmbCashDrawer.SelectedItem = Nothing
        txtCashDrawer.Text = ""
        chkCashDrawerOPEN_START.Checked = False
        chkCashDrawerOPEN_EXIT.Checked = False
        chkCashDrawerOPEN_CASH.Checked = False
        chkCashDrawerBEFORE_PRINT.Checked = False


        txtLoginParams.Text = ""

        chkRichiediSemprePassword.Checked = False
        chkSESSIONE.Checked = False
        chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Checked = False
        chkPausaDopoEmissioneAutomatica.Checked = False
        chkCassaJOLLY.Checked = False
        chkCassaMANAGER_JOLLY.Checked = False

        chkAUTOLOGON.Checked = False
        chkSTATISTICHE_CASSA.Checked = False
        chkRICERCA_CASSA.Checked = False

        numPercSconto.Value = 0

        chkScontoOperatore.Checked = False
        chkNotaSconto.Checked = False
        chkScontoSoloRighe.Checked = False
        chkCouponModalitaSconto.Checked = False

        chkIconizzaAvvioEvBox.Checked = False

        ' The cinema register list starts disabled and empty; only InitCasseCinema re-enables it,
        ' and only when its query returns at least one row.
        cmbCassaCinema.Enabled = False
        cmbCassaCinema.Items.Clear()

        txtMsgDISPLAY.Text = ""

        ' Default document type is the register receipt; the three radios give one exclusive
        ' choice.
        radioTIPO_CASSA.Checked = True
        radioTIPO_ORDINE.Checked = False
        radioTIPO_FATTURA.Checked = False

        cmbUbicazione.SelectedItem = Nothing

        cmbPrinterFATTURA.SelectedItem = Nothing
        cmbPrinterRICEVUTA.SelectedItem = Nothing
        cmbPrinterSCONTRINO.SelectedItem = Nothing
        cmbControlliStampante.SelectedItem = constMOD_CHECK_STAMPANTE_SEMPRE
        cmbPrinterORDINI.SelectedItem = Nothing
        cmbPrinterORDINI_RIEPILOGO.SelectedItem = Nothing

        chkTipDocFATTURA.Checked = False
        chkTipDocFATTURA_Prefincato.Checked = False
        chkTipDocFATTURA_Blackmark.Checked = False
        chkTipDocFATTURA_Double.Checked = False

        chkTipDocRICEVUTA.Checked = False
        chkTipDocRICEVUTA_Prefincato.Checked = False
        chkTipDocRICEVUTA_Blackmark.Checked = False
        chkTipDocRICEVUTA_DOUBLE.Checked = False

        chkTipDocSCONTRINO.Checked = False
        chkComSempreAperta.Checked = False
        chkCheckDataOraStampanteFiscale.Checked = False
        chkSCONTRINO_ORDINI_CLIENTE.Checked = False
        chkSCONTRINO_ORDINE_TAVOLO.Checked = False
        chkGeneraCamande.Checked = False
        chkTipDocORDINE.Checked = False
        chkTipDocORDINE_RIEPILOGO.Checked = False

        ' Paper checking is the one flag in this block that defaults to on.
        chkControlloCarta.Checked = True

        ' Default payment-mode choice is "all"; InitModPag below fills the related list.
        radioMODPAG_ALL.Checked = True
        radioMODPAG_CHECKED.Checked = False
        radioMODPAG_AUTO.Checked = False

        ' Each function entry uses image index 0 and carries its code in Tag; the Tag is the
        ' identifier, the text is only for display.
        ListViewFunzioni.Items.Clear()
        Dim oItem As ListViewItem
        oItem = New ListViewItem("Layout Destra/Sinistra", 0)
        oItem.Tag = "LAYOUT_DXSX"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Listino", 0)
        oItem.Tag = "LISTINO"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Data e Ora Stampante", 0)
        oItem.Tag = "DATAORA_PRINT"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Gratta e Vinci", 0)
        oItem.Tag = "GRATTA_VINCI"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Lettura Reparti", 0)
        oItem.Tag = "LETTURA_REPARTI"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Chiusura Giornata", 0)
        oItem.Tag = "CHIUSURA_GIORNATA"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Giornale di Fondo", 0)
        oItem.Tag = "GIORNALE_DI_FONDO"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Ristampa Chiusura", 0)
        oItem.Tag = "RISTAMPA_CHIUSURA"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Apertura Cassetto", 0)
        oItem.Tag = "APERTURA_CASSETTO"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Funzioni Ric./Fatt.", 0)
        oItem.Tag = "RICEVUTE_FATTURE"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Incasso Operatore", 0)
        oItem.Tag = "INCASSO_OPERATORE"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Prelievo Bancomat", 0)
        oItem.Tag = "PRELIEVO_BANCOMAT"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Ordini da Fatturare", 0)
        oItem.Tag = "ORDINI_DA_FATTURARE"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Drop", 0)
        oItem.Tag = "DROP"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Preferiti", 0)
        oItem.Tag = "PREFERITI"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Iconizza", 0)
        oItem.Tag = "ICONIZE"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Consegna Ordini", 0)
        oItem.Tag = "CONSEGNA_ORDINI"
        ListViewFunzioni.Items.Add(oItem)

        oItem = New ListViewItem("Fidelity/Coupons", 0)
        oItem.Tag = "CARDS"
        ListViewFunzioni.Items.Add(oItem)

        ' Every function starts enabled, so a new workstation allows all of them until the user
        ' unchecks some.
        For Each oItem In ListViewFunzioni.Items
            oItem.Checked = True
        Next


        ' Each entry pairs a ClientPC.ClientReferenceMode value with its label, giving five ways
        ' to identify the workstation.
        cmbTipoIdentificativo.Items.Clear()
        cmbTipoIdentificativo.Items.Add(New clsTipoIdPostazione(ClientPC.ClientReferenceMode.MachineName, "Nome computer"))
        cmbTipoIdentificativo.Items.Add(New clsTipoIdPostazione(ClientPC.ClientReferenceMode.HardDiskSerialNumber, "Numero di serie HardDisk"))
        cmbTipoIdentificativo.Items.Add(New clsTipoIdPostazione(ClientPC.ClientReferenceMode.NetworkIPAddress, "Indirizzo IP di rete"))
        cmbTipoIdentificativo.Items.Add(New clsTipoIdPostazione(ClientPC.ClientReferenceMode.NetworkMacAddress, "Indirizzo fisico di rete (Mac)"))
        cmbTipoIdentificativo.Items.Add(New clsTipoIdPostazione(ClientPC.ClientReferenceMode.USERNAME, "Nome utente locale del computer"))

        ' Zone list comes from the database; on a query error it is left empty.
        InitZone()

        cmbTipoAccesso.Items.Clear()
        ' One entry per member of DefTipoAccesso, described by TipoAccessoDescription, so adding a
        ' member to the enumeration adds it here automatically.
        For Each TIPO As clsTipoAccesso.DefTipoAccesso In [Enum].GetValues(GetType(clsTipoAccesso.DefTipoAccesso))
            cmbTipoAccesso.Items.Add(New clsItemComboStandard(TIPO, clsTipoAccesso.TipoAccessoDescription(TIPO)))
        Next

        ' For this combo and the next three, the first entry has the code DISABILITATO, followed
        ' by the supported device modes.
        cmbBarCodeCassa.Items.Clear()
        cmbBarCodeCassa.Items.Add(New clsItemComboStandard("DISABILITATO", "Disabilitato"))
        cmbBarCodeCassa.Items.Add(New clsItemComboStandard("BARCODE_CASSA_FORM", "Tasto per Apertura Machera BARCODE"))
        cmbBarCodeCassa.Items.Add(New clsItemComboStandard("BARCODE_CASSA_CHECK", "Tasto per Abilitare/Disabilitare Lettura BARCODE"))
        cmbBarCodeCassa.Items.Add(New clsItemComboStandard("BARCODE_CASSA_ALWAYS", "Lettura BARCODE sempre abilitato"))

        cmbBadgeReaderCassa.Items.Clear()
        cmbBadgeReaderCassa.Items.Add(New clsItemComboStandard("DISABILITATO", "Disabilitato"))
        cmbBadgeReaderCassa.Items.Add(New clsItemComboStandard("BADGEREADER_COM", "Seriale"))
        txtBadgeReaderCassa.Text = ""

        cmbBilancia.Items.Clear()
        cmbBilancia.Items.Add(New clsItemComboStandard("DISABILITATO", "Disabilitato"))
        cmbBilancia.Items.Add(New clsItemComboStandard("AVIATOR_7000", "Aviator 7000"))
        txtBilancia.Text = ""

        cmbCashDrawer.Items.Clear()
        cmbCashDrawer.Items.Add(New clsItemComboStandard("DISABILITATO", "Disabilitato"))
        cmbCashDrawer.Items.Add(New clsItemComboStandard("IBM_CASH_DRAWER", "IBM CashDrawer"))
        txtCashDrawer.Text = ""
        chkCashDrawerOPEN_START.Checked = False
        chkCashDrawerOPEN_EXIT.Checked = False
        chkCashDrawerOPEN_CASH.Checked = False
        chkCashDrawerBEFORE_PRINT.Checked = False


        txtLoginParams.Text = ""



        ' The cinema register query is run only when IsCinemaExist is True; otherwise the combo
        ' stays disabled and empty from the reset above.
        If IsCinemaExist = True Then InitCasseCinema()
        InitModPag()


        chkTagliValuta.Checked = False
        txtMaxQta.Value = 0
        txtMaxVal.Value = 0
        chkLockOverQtaValore.Checked = False


        ' Needs at least one item already in cmbVenditeEsterne, since SelectedIndex = 0 on an
        ' empty combo raises an exception.
        cmbVenditeEsterne.SelectedIndex = 0

        ' Finds the control with the smallest Top and scrolls it into view so the panel is shown
        ' from its top after a reset; for Tops of 40, 10 and 250, the control at 10 is chosen.
        Dim oControlHighest As Control
        Try
            oControlHighest = Nothing
            For Each oControl As Control In panelProperties.Controls
                If oControlHighest Is Nothing OrElse oControl.Top < oControlHighest.Top Then
                    oControlHighest = oControl
                End If
            Next
            If Not oControlHighest Is Nothing Then
                panelProperties.ScrollControlIntoView(oControlHighest)
                Me.Refresh()
            Else
                ' Falls back to pnlModalitaAvvio when the panel has no controls; the Catch below
                ' does the same if scrolling fails.
                panelProperties.ScrollControlIntoView(pnlModalitaAvvio)
                Me.Refresh()
            End If
        Catch ex As Exception
            panelProperties.ScrollControlIntoView(pnlModalitaAvvio)
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Fills cmbZona with one entry per zone record, value idzona and text descr.
    ''' </summary>
    Private Sub InitZone()
        cmbZona.Items.Clear()
        Try
            ' The decode maps zone 0 to sort key 0 and every other zone to 1, so zone 0 is listed
            ' first and the rest follow in description order; for zones 0 "Tutte", 3 "Bar" and 5
            ' "Atrio" the order is Tutte, Atrio, Bar.
            Dim sSQL As String = "select * from zone_locale order by decode(idzona,0,0,1), descr"
            Dim oRs As IRecordSet

            oRs = CType(oConnection.ExecuteQuery(sSQL), IRecordSet)
            ' Walks the recordset forward until EOF, adding one combo entry per row.
            While Not oRs.EOF
                cmbZona.Items.Add(New clsItemComboStandard(oRs.Fields("idzona").Value, oRs.Fields("descr").Value.ToString))
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the cinema registers through a database link into cmbCassaCinema and enables the combo
    ''' only if at least one register is found.
    ''' </summary>
    Private Sub InitCasseCinema()
        cmbCassaCinema.Items.Clear()
        Try
            ' Registers with idcassa 2 or lower are excluded from the list.
            Dim sSQL As String = "select * from casse@dblink_cinema where idcassa > 2 order by descr"
            Dim oRs As IRecordSet

            oRs = CType(oConnection.ExecuteQuery(sSQL), IRecordSet)
            If oRs.EOF = False Then
                cmbCassaCinema.Enabled = True
                ' A placeholder with id 0 and pc "NONE" is added ahead of the real registers and
                ' selected below, so the default is no linked register.
                cmbCassaCinema.Items.Add(New clsCassaCinema(0L, "Nessuna cassa", "NONE"))
                While Not oRs.EOF
                    ' Each entry keeps id, description and pc from the row; a Null pc or descr
                    ' would make ToString fail, and the error is swallowed by the Catch.
                    cmbCassaCinema.Items.Add(New clsCassaCinema(CLng(oRs.Fields("idcassa").Value), oRs.Fields("descr").Value.ToString, oRs.Fields("pc").Value.ToString))
                    oRs.MoveNext()
                End While
                cmbCassaCinema.SelectedIndex = 0
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts a new workstation: resets the form, unlocks editing and locks navigation until the
    ''' user undoes or completes the entry.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        InitControlProperties()

        AbilitaDisabilitaControlli(True)

        ' Clears the reference to the workstation that was loaded, so the form no longer holds an
        ' existing record.
        oPostazione = Nothing

        ' New, Delete and the workstation selector stay disabled while the new entry is pending;
        ' Undo is the only way back offered here.
        btnNew.Enabled = False
        btnDelete.Enabled = False
        cmbCASSE.Enabled = False

        btnUndo.Enabled = True

        ' Focus moves to the description field as the first value to fill in.
        txtDESCR.Focus()

    End Sub


#End Region
End Class
