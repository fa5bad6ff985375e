' Loads the stored settings of one point-of-sale workstation, or the default settings, into the
' controls of the workstation form. It reads four tables in order: the assigned keyboard, a
' name/value property table, the document-type printer table, and the table of orders printed for
' other workstations. Each is read through oConnection.ExecuteQuery and the returned IRecordSet is
' walked row by row. Each property name sets one control, and on/off flags are stored as the text
' ABILITATO. The selected workstation is kept in the shared field oPostazione. The combos must
' already hold their items, because combo values are applied only by searching the items already
' present.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports CyreRix.ZipUtility
Imports Priradex.Data
Imports ClassiAnagrafica
Imports ClassiGestionePosti
Imports Printers.mdlPrintDef

Partial Public Class frmPostazioni
    Inherits ClassiInterfaccia.frmBase

#Region "Metodi Privati"

    ''' <summary>
    ''' Fills the form from the workstation chosen in cmbCASSE. With LoadDefault it reads the
    ''' default tables instead. Nothing happens while cmbCASSE is disabled. With no selection, only
    ''' InitControlProperties runs. Any exception outside the inner Try blocks ends the load with a
    ''' message. Controls keep whatever was set up to that point, and btnUndo and btnDelete are not
    ''' enabled.
    ''' </summary>
    Private Sub LoadPostazioniProprieta(Optional ByVal LoadDefault As Boolean = False)
        If Me.cmbCASSE.Enabled Then
            If Not Me.cmbCASSE.SelectedItem Is Nothing Then
                ' The form is reset before any value is read. A property with no row in the table
                ' leaves its control as InitControlProperties set it, because this method never
                ' touches it.
                InitControlProperties()

                Try
                    Dim strSql As String = ""
                    Dim rstData As IRecordSet = Nothing

                    ' oPostazione is a form-level field. It is assigned before any query runs, so
                    ' it still refers to this workstation even if a later step throws and the load
                    ' is abandoned.
                    oPostazione = Me.cmbCASSE.SelectedItem

                    Me.txtDESCR.Text = oPostazione.Descr
                    Me.txtIDSecurity.Text = oPostazione.ClientREF

                    ' The combo is cleared first. A TypeClientRefMode that matches no item leaves
                    ' it empty instead of showing the previous workstation's choice.
                    Me.cmbTipoIdentificativo.SelectedItem = Nothing
                    ' Every service function starts checked. Only a FUNZ_SERVIZIO_ row, handled in
                    ' the Case Else branch below, can uncheck one, so a function with no row stays
                    ' enabled.
                    For Each item As ListViewItem In Me.ListViewFunzioni.Items
                        item.Checked = True
                    Next

                    ' The zone combo is cleared for the same reason, before the zone search below.
                    Me.cmbZona.SelectedItem = Nothing

                    ' The first item whose TipoId equals the workstation's TypeClientRefMode is
                    ' selected, and the search stops there.
                    For Each tipoid As clsTipoIdPostazione In Me.cmbTipoIdentificativo.Items
                        If tipoid.TipoId = oPostazione.TypeClientRefMode Then
                            Me.cmbTipoIdentificativo.SelectedItem = tipoid
                            Exit For
                        End If
                    Next

                    For Each itemZON As clsItemComboStandard In Me.cmbZona.Items
                        ' A workstation without a zone leaves the zone combo empty.
                        If oPostazione.Zona IsNot Nothing AndAlso itemZON.Id = oPostazione.Zona.IdZona Then
                            Me.cmbZona.SelectedItem = itemZON
                            Exit For
                        End If
                    Next

                    ' The keyboard selection is cleared first. A workstation with no keyboard row,
                    ' or with a null idtastiera, ends up with no keyboard selected.
                    Me.cmbTastiere.SelectedItem = Nothing
                    ' Default settings are stored under idpostazione 0. The real workstation's
                    ' numeric ClientID is placed directly into the query text.
                    If LoadDefault Then
                        strSql = "select idtastiera from tastiere_postazioni where idpostazione = 0"
                    Else
                        strSql = "select idtastiera from tastiere_postazioni where idpostazione = " & oPostazione.ClientID.ToString
                    End If
                    rstData = oConnection.ExecuteQuery(strSql)
                    ' Only the first row of the result is used. Any further keyboard rows for the
                    ' same workstation are ignored.
                    If Not rstData.EOF Then
                        If Not rstData.Fields("idtastiera").IsNull Then
                            For Each itemComboTastiere As clsSingleStandardItem In cmbTastiere.Items
                                ' The item's ID is compared with the raw field value. An
                                ' idtastiera with no matching combo item leaves the keyboard
                                ' unselected.
                                If itemComboTastiere.ID = rstData.Fields("idtastiera").Value Then
                                    cmbTastiere.SelectedItem = itemComboTastiere
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    ' The recordset is closed before rstData is reused for the property query.
                    rstData.Close()

                    ' Default properties come back sorted by name. The workstation query has no
                    ' ORDER BY, so the row order is whatever the database returns. Row order
                    ' matters where two properties write the same control.
                    If LoadDefault Then
                        strSql = "select * from postazioni_proprieta_default order by proprieta"
                    Else
                        strSql = "select * from postazioni_proprieta where idpostazione = " & oPostazione.ClientID.ToString
                    End If
                    rstData = oConnection.ExecuteQuery(strSql)

                    ' The six print-format flags are collected here during the loop. They reach
                    ' their check boxes only after AbilitaDisabilitaControlli(True) has run, near
                    ' the end of the method.
                    Dim FatturaPrefincato As Boolean = False
                    Dim FatturaBlackmark As Boolean = False
                    Dim FatturaDoppia As Boolean = False
                    Dim RicevutaPrefincato As Boolean = False
                    Dim RicevutaBlackmark As Boolean = False
                    Dim RicevutaDoppia As Boolean = False

                    ' Each row is one setting: proprieta holds its name and valore its text value.
                    ' Names not listed below fall through to Case Else.
                    Do While Not rstData.EOF
                        ' A row with a null name is skipped. MoveNext at the end of the loop still
                        ' runs for it, so the loop continues.
                        If Not rstData.Fields("proprieta").IsNull Then
                            rstData.Fields("proprieta").Value.ToString()
                            Select Case rstData.Fields("proprieta").Value.ToString
                                Case "MOD_CHECK_STAMPANTE"
                                    ' SEMPRE is preselected. If valore is not exactly SEMPRE,
                                    ' PRIMO_ARTICOLO or MAI, no item in the loop below matches,
                                    ' and SEMPRE stays selected.
                                    Me.cmbControlliStampante.SelectedItem = constMOD_CHECK_STAMPANTE_SEMPRE
                                    Dim strCfg As String
                                    ' The combo items are plain strings. Each one is compared with
                                    ' the three display constants, and the stored code must match
                                    ' the constant's code.
                                    For Each strCfg In Me.cmbControlliStampante.Items
                                        If strCfg = constMOD_CHECK_STAMPANTE_SEMPRE _
                                            AndAlso rstData.Fields("valore").Value.ToString = "SEMPRE" Then
                                            Me.cmbControlliStampante.SelectedItem = strCfg
                                            Exit For
                                        ElseIf strCfg = constMOD_CHECK_STAMPANTE_PRIMO _
                                        AndAlso rstData.Fields("valore").Value.ToString = "PRIMO_ARTICOLO" Then
                                            Me.cmbControlliStampante.SelectedItem = strCfg
                                            Exit For
                                        ElseIf strCfg = constMOD_CHECK_STAMPANTE_MAI _
                                        AndAlso rstData.Fields("valore").Value.ToString = "MAI" Then
                                            Me.cmbControlliStampante.SelectedItem = strCfg
                                            Exit For
                                        End If
                                    Next
                                Case "CONTROLLO_CARTA"
                                    ' This is the pattern for every on/off flag. The box is
                                    ' checked only when valore is exactly ABILITATO, with the same
                                    ' case. Any other text, including an empty value, unchecks it.
                                    Me.chkControlloCarta.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "APERTURA_CASSETTO"
                                    Me.chkCassetto.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "DISPLAY_STAMPANTE"
                                    Me.chkDisplay.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "FOOTER_RICEVUTA_ABILITATO"
                                    Me.chkFooterRicevuta.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "FOOTER_RICEVUTA_RIGA1"
                                    ' The footer lines are copied as stored, with no trimming or
                                    ' length check.
                                    Me.txtFooterRicevuta1.Text = rstData.Fields("valore").Value.ToString
                                Case "FOOTER_RICEVUTA_RIGA2"
                                    Me.txtFooterRicevuta2.Text = rstData.Fields("valore").Value.ToString
                                Case "HIDE_WINDOWS_BAR"
                                    Me.chkHideWindowsBar.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "TASTIERABOX_SCROLLTOUCH_ENABLED"
                                    ' This property and TASTIERABOX_SCROLLMOVE_ARROW further down
                                    ' both write chkTouchScroll, with opposite meanings. Whichever
                                    ' of the two rows is read later decides the box.
                                    Me.chkTouchScroll.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "EVBOX_WINDOWS_BAR_SHADOW"
                                    Me.chkViewInWindowsBar.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "OPACITY_EVBOX"
                                    ' Integer.Parse throws on non-integer text. The track bar
                                    ' throws ArgumentOutOfRangeException for a value outside its
                                    ' Minimum..Maximum. Either way, the outer Catch ends the whole
                                    ' load.
                                    Me.TrackBarOPACITY.Value = Integer.Parse(rstData.Fields("valore").Value.ToString)
                                Case "PRINT_OPERATORE_SCONTRINO"
                                    Me.chkPrintOPERATORE.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "PRINT_CASSA_SCONTRINO"
                                    Me.chkPrintCASSA.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "TOLLERANZA_TOUCH"
                                    ' CDec throws on text that is not a number, and the
                                    ' NumericUpDown throws for a value outside its range. Both end
                                    ' the load through the outer Catch.
                                    Me.numTolleranzaTouch.Value = CDec(rstData.Fields("valore").Value.ToString)
                                Case "TASTIERABOX_SCROLLMOVE_ARROW"
                                    ' The box is checked when this value is DISABILITATO. A stored
                                    ' DISABILITATO therefore has the same effect here as ABILITATO
                                    ' for TASTIERABOX_SCROLLTOUCH_ENABLED.
                                    Me.chkTouchScroll.Checked = (rstData.Fields("valore").Value.ToString = "DISABILITATO")
                                Case "MESSAGGIO_DISPLAY"
                                    Me.txtMsgDISPLAY.Text = rstData.Fields("valore").Value.ToString
                                Case "LOGIN_OPERATORE"
                                    Me.chkLOGIN.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "LOGIN_STORNO"
                                    Me.chkPasswordStorni.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "STORNO_STESSA_POSTAZIONE"
                                    Me.chkStornoSTESSA_POSTAZIONE.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "STORNO_STESSO_OPERATORE"
                                    Me.chkStornoSTESSO_OPERATORE.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "STORNO_STESSA_SESSIONE"
                                    Me.chkStornoSTESSA_SESSIONE.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "STORNO_EMETTI_NOTADICREDITO"
                                    Me.chkStornoEMETTI_NOTA_DI_CREDITO.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                    ' Issuing a credit note and issuing a goods return exclude
                                    ' each other on this form. If both rows are ABILITATO, the one
                                    ' read later clears the other.
                                    If chkStornoEMETTI_NOTA_DI_CREDITO.Checked Then chkSTORNO_EMETTI_RESO_MERCE.Checked = False
                                Case "STORNO_EMETTI_BUONO"
                                    Me.chkSTORNO_EMETTI_BUONO.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "STORNO_CONTROLLO_GIORNI"
                                    Dim nDays As Decimal = 0
                                    ' Text that does not parse becomes 0. A number that parses but
                                    ' falls outside numGiorniSTORNO's range still throws when
                                    ' assigned, and the outer Catch ends the load.
                                    If Decimal.TryParse(rstData.Fields("valore").Value.ToString, nDays) Then
                                        Me.numGiorniSTORNO.Value = nDays
                                    Else
                                        Me.numGiorniSTORNO.Value = 0
                                    End If
                                Case "STORNO_EMETTI_RESOMERCE"
                                    Me.chkSTORNO_EMETTI_RESO_MERCE.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                    ' This is the mirror of the STORNO_EMETTI_NOTADICREDITO rule.
                                    ' Checking goods return clears the credit-note box.
                                    If chkSTORNO_EMETTI_RESO_MERCE.Checked Then chkStornoEMETTI_NOTA_DI_CREDITO.Checked = False
                                Case "ESEGUI_AVVIO_EVBOX"
                                    Me.txtEseguiAVVIO.Text = rstData.Fields("valore").Value.ToString
                                Case "ESEGUI_USCITA_EVBOX"
                                    Me.txtEseguiUSCITA.Text = rstData.Fields("valore").Value.ToString
                                Case "PAUSA_CHECK_LASTLOGIN"
                                    Me.chkUnlockPausaStessoOperatore.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "PAUSA_AUTOMATICA_SEC"
                                    ' IsNumeric guards Decimal.Parse, so text such as "abc" gives
                                    ' 0 rather than an exception. A value outside the control's
                                    ' range still throws on assignment.
                                    If IsNumeric(rstData.Fields("valore").Value.ToString) Then
                                        Me.numPAUSA_AUTOMATICA.Value = Decimal.Parse(rstData.Fields("valore").Value.ToString)
                                    Else
                                        Me.numPAUSA_AUTOMATICA.Value = 0
                                    End If
                                Case "PASSWORD_UNLOCK_SERVICE"
                                    Me.chkPasswordUnlockService.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "TIPO_ACCESSO"
                                    ' Cleared first. A stored "-1", a null value, or an Id with no
                                    ' matching item leaves no access type selected.
                                    Me.cmbTipoAccesso.SelectedItem = Nothing
                                    If rstData.Fields("valore").IsNull OrElse rstData.Fields("valore").Value.ToString = "-1" Then
                                        ' Nothing
                                    Else
                                        For Each itemCMB As clsItemComboStandard In Me.cmbTipoAccesso.Items
                                            ' Ids are compared as strings, so the stored text must
                                            ' match Id.ToString exactly. For example, "2" matches
                                            ' an item with Id 2, and "02" does not.
                                            If itemCMB.Id.ToString = rstData.Fields("valore").Value.ToString Then
                                                Me.cmbTipoAccesso.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Case "LOGIN_AUTOMATION_PARAMS"
                                    ' The text box is emptied first, so a null value shows as an
                                    ' empty box, not as the previous workstation's text.
                                    Me.txtLoginParams.Text = ""
                                    If rstData.Fields("valore").IsNull Then
                                        ' Nothing
                                    Else
                                        Me.txtLoginParams.Text = rstData.Fields("valore").Value.ToString
                                    End If
                                Case "BAR_CODE_CASSA"
                                    ' A null value or DISABILITATO selects the DISABILITATO item.
                                    ' Any other value selects the item with that Id. A value that
                                    ' matches no item leaves the combo empty because of this
                                    ' reset.
                                    Me.cmbBarCodeCassa.SelectedItem = Nothing
                                    If rstData.Fields("valore").IsNull OrElse rstData.Fields("valore").Value.ToString = "DISABILITATO" Then
                                        For Each itemCMB As clsItemComboStandard In Me.cmbBarCodeCassa.Items
                                            If itemCMB.Id.ToString = "DISABILITATO" Then
                                                Me.cmbBarCodeCassa.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each itemCMB As clsItemComboStandard In Me.cmbBarCodeCassa.Items
                                            If itemCMB.Id.ToString = rstData.Fields("valore").Value.ToString Then
                                                Me.cmbBarCodeCassa.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    End If

                                Case "BADGE_READER_CASSA"
                                    ' Unlike BAR_CODE_CASSA, this combo is not cleared first. An
                                    ' unmatched value keeps whatever item was already selected.
                                    If rstData.Fields("valore").IsNull OrElse rstData.Fields("valore").Value.ToString = "DISABILITATO" Then
                                        For Each itemCMB As clsItemComboStandard In Me.cmbBadgeReaderCassa.Items
                                            If itemCMB.Id.ToString = "DISABILITATO" Then
                                                Me.cmbBadgeReaderCassa.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each itemCMB As clsItemComboStandard In Me.cmbBadgeReaderCassa.Items
                                            If itemCMB.Id.ToString = rstData.Fields("valore").Value.ToString Then
                                                Me.cmbBadgeReaderCassa.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Case "BADGE_READER_PARAMS"
                                    ' A null value gives an empty parameter box, and any other
                                    ' value is copied as stored.
                                    If rstData.Fields("valore").IsNull Then
                                        Me.txtBadgeReaderCassa.Text = ""
                                    Else
                                        Me.txtBadgeReaderCassa.Text = rstData.Fields("valore").Value.ToString
                                    End If
                                Case "MODELLO_BILANCIA"
                                    ' Same rule as the badge reader: a null value or DISABILITATO
                                    ' selects the DISABILITATO item, and an unmatched value keeps
                                    ' the current selection.
                                    If rstData.Fields("valore").IsNull OrElse rstData.Fields("valore").Value.ToString = "DISABILITATO" Then
                                        For Each itemCMB As clsItemComboStandard In Me.cmbBilancia.Items
                                            If itemCMB.Id.ToString = "DISABILITATO" Then
                                                Me.cmbBilancia.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each itemCMB As clsItemComboStandard In Me.cmbBilancia.Items
                                            If itemCMB.Id.ToString = rstData.Fields("valore").Value.ToString Then
                                                Me.cmbBilancia.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Case "PARAMETRI_BILANCIA"
                                    If rstData.Fields("valore").IsNull Then
                                        Me.txtBilancia.Text = ""
                                    Else
                                        Me.txtBilancia.Text = rstData.Fields("valore").Value.ToString
                                    End If
                                Case "CASH_DRAWER"
                                    ' The parameter box is emptied before the device is matched,
                                    ' so only a matching device with trailing parameters fills it.
                                    Me.txtCashDrawer.Text = ""
                                    ' The value is stored as the device id, one separator
                                    ' character, then its parameters. The combo entry is the first
                                    ' item whose Id is a prefix of the value, so item order
                                    ' decides between Ids that share a prefix. For example, with
                                    ' an item Id "ABC", the value "ABC:9600" selects that item and
                                    ' puts "9600" in txtCashDrawer. A value equal to the Id, with
                                    ' nothing after it, leaves txtCashDrawer empty.
                                    If rstData.Fields("valore").IsNull OrElse rstData.Fields("valore").Value.ToString.StartsWith("DISABILITATO") Then
                                        ' The disabled test uses StartsWith, so a value such as
                                        ' DISABILITATO followed by a separator and old parameters
                                        ' still selects the DISABILITATO item and discards the
                                        ' parameters.
                                        For Each itemCMB As clsItemComboStandard In Me.cmbCashDrawer.Items
                                            If itemCMB.Id.ToString = "DISABILITATO" Then
                                                Me.cmbCashDrawer.SelectedItem = itemCMB
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each itemCMB As clsItemComboStandard In Me.cmbCashDrawer.Items
                                            If rstData.Fields("valore").Value.ToString.StartsWith(itemCMB.Id.ToString) Then
                                                Me.cmbCashDrawer.SelectedItem = itemCMB
                                                Me.txtCashDrawer.Text = If(rstData.Fields("valore").Value.ToString.Length > itemCMB.Id.ToString.Length, rstData.Fields("valore").Value.ToString.Substring(itemCMB.Id.ToString.Length + 1), "")
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Case "CASH_DRAWER_OPEN_START"
                                    Me.chkCashDrawerOPEN_START.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CASH_DRAWER_OPEN_EXIT"
                                    Me.chkCashDrawerOPEN_EXIT.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CASH_DRAWER_OPEN_CASH"
                                    Me.chkCashDrawerOPEN_CASH.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CASH_DRAWER_OPEN_BEFORE_PRINT"
                                    Me.chkCashDrawerBEFORE_PRINT.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "RICHIEDI_SEMPRE_PASSWORD"
                                    Me.chkRichiediSemprePassword.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "SESSIONE_OPERATORE"
                                    Me.chkSESSIONE.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CHIUSURA_FISCALE_PER_SESSIONE"
                                    Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "PAUSA_AUTOMATICA_EXTERN"
                                    Me.chkPausaDopoEmissioneAutomatica.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CASSA_JOLLY"
                                    Me.chkCassaJOLLY.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CASSA_MANAGER_JOLLY"
                                    Me.chkCassaMANAGER_JOLLY.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "AUTOLOGON_SESSIONE_OPERATORE"
                                    Me.chkAUTOLOGON.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "STATISTICHE_CASSA"
                                    Me.chkSTATISTICHE_CASSA.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "EVBOX_RICERCA_ARTICOLI"
                                    Me.chkRICERCA_CASSA.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "PERC_MAX_SCONTO_DOCUMENTO"
                                    ' The value must be numeric and lie from 0 to 100 inclusive;
                                    ' otherwise it becomes 0. For example, "150" and "abc" both
                                    ' give 0, and "30" gives 30.
                                    If IsNumeric(rstData.Fields("valore").Value.ToString) AndAlso CInt(rstData.Fields("valore").Value.ToString) >= 0 AndAlso CInt(rstData.Fields("valore").Value.ToString) <= 100 Then
                                        Me.numPercSconto.Value = CInt(rstData.Fields("valore").Value.ToString)
                                    Else
                                        Me.numPercSconto.Value = 0
                                    End If
                                Case "SCONTO_PER_OPERATORE"
                                    Me.chkScontoOperatore.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "FLAG_NOTE_SCONTO"
                                    Me.chkNotaSconto.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "SCONTO_SOLO_RIGHE"
                                    Me.chkScontoSoloRighe.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "COUPON_MODALITA_SCONTO"
                                    Me.chkCouponModalitaSconto.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "ICONIZZA_AVVIO_EVBOX"
                                    Me.chkIconizzaAvvioEvBox.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CAN_DELETE_RIGAORDINE_CONSEGNATO"
                                    Me.chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CASSA_CINEMA"
                                    ' The cinema till is matched by comparing IdCassa as text. No
                                    ' match leaves the combo as it was.
                                    For Each objCassaCinema As clsCassaCinema In Me.cmbCassaCinema.Items
                                        If objCassaCinema.IdCassa.ToString = rstData.Fields("valore").Value.ToString Then
                                            Me.cmbCassaCinema.SelectedItem = objCassaCinema
                                            Exit For
                                        End If
                                    Next
                                Case "MODALITA_AVVIO"
                                    ' The three start-mode radios are set explicitly as a group. A
                                    ' value other than CASSA, ORDINI or FATTURAZIONE leaves them
                                    ' unchanged.
                                    Select Case rstData.Fields("valore").Value.ToString
                                        Case "CASSA"
                                            Me.radioTIPO_CASSA.Checked = True
                                            Me.radioTIPO_ORDINE.Checked = False
                                            Me.radioTIPO_FATTURA.Checked = False
                                        Case "ORDINI"
                                            Me.radioTIPO_CASSA.Checked = False
                                            Me.radioTIPO_ORDINE.Checked = True
                                            Me.radioTIPO_FATTURA.Checked = False
                                        Case "FATTURAZIONE"
                                            Me.radioTIPO_CASSA.Checked = False
                                            Me.radioTIPO_ORDINE.Checked = False
                                            Me.radioTIPO_FATTURA.Checked = True
                                    End Select
                                Case "UBICAZIONE_AVVIO"
                                    ' The start location is matched by comparing IdUbicazione as
                                    ' text with the stored value.
                                    For Each objUbicazione As clsUbicazione In Me.cmbUbicazione.Items
                                        If objUbicazione.IdUbicazione.ToString = rstData.Fields("valore").Value.ToString Then
                                            Me.cmbUbicazione.SelectedItem = objUbicazione
                                            Exit For
                                        End If
                                    Next
                                Case "VISUALIZZA_TAGLI_VALUTA"
                                    Me.chkTagliValuta.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "MODALITA_PAGAMENTO_PREVISTE"
                                    ' The list is rebuilt from the mod_pag table on every load. A
                                    ' workstation with no MODALITA_PAGAMENTO_PREVISTE row
                                    ' therefore gets no entries from this method.
                                    Me.CheckedListBoxModPag.Items.Clear()
                                    Try
                                        Dim strModPag As String = rstData.Fields("valore").Value.ToString
                                        ' Spaces are removed before splitting on commas. For
                                        ' example, "1, 3,7" becomes the array {"1","3","7"}, and
                                        ' only payment methods with those Ids are checked.
                                        Dim aModPag() As String = strModPag.Replace(" ", "").Split(","c)
                                        Dim modpag As clsModPag = Nothing
                                        ' Oracle DECODE maps tipo 'C' to '0' and every other tipo
                                        ' to '1'. The 'C' methods are listed first, and each group
                                        ' is sorted by description.
                                        strSql = "select * from mod_pag order by decode(tipo,'C','0','1')||descr"
                                        ' This uses a separate recordset, so the outer rstData
                                        ' cursor over the property rows is not disturbed.
                                        Dim rst As Object = oConnection.ExecuteQuery(strSql)
                                        Do While Not rst.EOF
                                            modpag = New clsModPag(rst.Fields("idmod_pag").Value, rst.Fields("descr").Value.ToString, rst.Fields("tipo").Value)
                                            Dim itemcbo As New clsItemChecklist(modpag)
                                            ' The CheckedListBox.Add overload with a Boolean sets
                                            ' the initial check state. That state is true when the
                                            ' method's Id appears in the stored list.
                                            Me.CheckedListBoxModPag.Items.Add(itemcbo, Array.IndexOf(aModPag, modpag.IdModPag.ToString) >= 0)
                                            rst.MoveNext()
                                        Loop
                                        rst.Close()
                                        ' The stored text also selects the mode: "0" means all
                                        ' methods, "-1" means automatic, and anything else means
                                        ' only the checked ones. For example, "1,3" picks the
                                        ' checked-only radio.
                                        If strModPag = "0" Then
                                            Me.radioMODPAG_ALL.Checked = True
                                            Me.radioMODPAG_CHECKED.Checked = False
                                            Me.radioMODPAG_AUTO.Checked = False
                                        ElseIf strModPag = "-1" Then
                                            Me.radioMODPAG_ALL.Checked = False
                                            Me.radioMODPAG_CHECKED.Checked = False
                                            Me.radioMODPAG_AUTO.Checked = True
                                        Else
                                            Me.radioMODPAG_ALL.Checked = False
                                            Me.radioMODPAG_CHECKED.Checked = True
                                            Me.radioMODPAG_AUTO.Checked = False
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Case "MAX_QTA_AVVISO_BOX"
                                    ' The value is applied only when it is present and numeric.
                                    ' Otherwise txtMaxQta keeps its current value.
                                    If Not rstData.Fields("valore").IsNull AndAlso IsNumeric(rstData.Fields("valore").Value.ToString) Then
                                        Me.txtMaxQta.Value = CLng(rstData.Fields("valore").Value)
                                    End If
                                Case "MAX_VAL_AVVISO_BOX"
                                    If Not rstData.Fields("valore").IsNull AndAlso IsNumeric(rstData.Fields("valore").Value.ToString) Then
                                        ' Dots are replaced with commas before CDec. For example,
                                        ' "12.5" becomes "12,5", so CDec reads it as twelve and a
                                        ' half under a culture that uses a comma for decimals.
                                        Me.txtMaxVal.Value = CDec(rstData.Fields("valore").Value.ToString.Replace(".", ","))
                                    End If
                                Case "MAX_VALQTA_LOCK_EMISSIONE"
                                    Me.chkLockOverQtaValore.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "ORDINI_TAVOLO_IN_CASSA"
                                    Me.chkSCONTRINO_ORDINE_TAVOLO.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "ORDINI_CLIENTE_IN_CASSA"
                                    Me.chkSCONTRINO_ORDINI_CLIENTE.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "GENERA_COMANDE_SCONTRINO"
                                    Me.chkGeneraCamande.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "VENDITE_ESTERNE"
                                    ' Cleared first, then the item whose Id equals the stored text
                                    ' is selected. A null or unmatched value leaves no
                                    ' external-sales choice.
                                    Me.cmbVenditeEsterne.SelectedItem = Nothing
                                    If Not rstData.Fields("valore").IsNull Then
                                        For Each itemVE As clsItemComboStandard In Me.cmbVenditeEsterne.Items
                                            If itemVE.Id = rstData.Fields("valore").Value.ToString Then
                                                Me.cmbVenditeEsterne.SelectedItem = itemVE
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Case "COM_FISCALE_SEMPRE_APERTA"
                                    Me.chkComSempreAperta.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "CHECK_DATAORA_FISCALE"
                                    Me.chkCheckDataOraStampanteFiscale.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "FATTURA_PREFINCATA"
                                    ' These six values are only recorded here. The check boxes are
                                    ' set after the loop.
                                    FatturaPrefincato = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "FATTURA_BLACKMARK"
                                    FatturaBlackmark = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "FATTURA_DOPPIA_COPIA"
                                    FatturaDoppia = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "RICEVUTA_FISCALE_PREFINCATA"
                                    RicevutaPrefincato = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "RICEVUTA_FISCALE_BLACKMARK"
                                    RicevutaBlackmark = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "RICEVUTA_FISCALE_DOPPIA_COPIA"
                                    RicevutaDoppia = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                Case "STAMPANTE_ORDINE_RIEPILOGATIVO"
                                    ' The value is a printer Id, and "0" means no summary printer.
                                    ' Any other value checks the box and selects the printer whose
                                    ' IdPrint matches as text. An unmatched Id leaves the box
                                    ' checked with the previous printer selection.
                                    Me.chkTipDocORDINE_RIEPILOGO.Checked = rstData.Fields("valore").Value.ToString <> "0"
                                    For Each objPrint As clsPrinter In Me.cmbPrinterORDINI_RIEPILOGO.Items
                                        If objPrint.IdPrint.ToString = rstData.Fields("valore").Value.ToString Then
                                            Me.cmbPrinterORDINI_RIEPILOGO.SelectedItem = objPrint
                                            Exit For
                                        End If
                                    Next
                                Case Else
                                    ' Names beginning with FUNZ_SERVIZIO_ address the
                                    ' service-function list. The rest of the name is compared with
                                    ' each item's Tag. For example, FUNZ_SERVIZIO_ABC sets the
                                    ' item tagged ABC, and any value except ABILITATO unchecks it.
                                    If rstData.Fields("proprieta").Value.ToString.StartsWith("FUNZ_SERVIZIO_") Then
                                        For Each lvwi As ListViewItem In Me.ListViewFunzioni.Items
                                            If lvwi.Tag = rstData.Fields("proprieta").Value.ToString.Substring("FUNZ_SERVIZIO_".Length) Then
                                                lvwi.Checked = (rstData.Fields("valore").Value.ToString = "ABILITATO")
                                                Exit For
                                            End If
                                        Next
                                    End If
                            End Select
                        End If
                        ' The cursor advances for every row, including skipped and unrecognised
                        ' ones, so the loop always ends at EOF.
                        rstData.MoveNext()
                    Loop
                    rstData.Close()

                    If LoadDefault Then
                        ' The default printer table has no workstation filter, so every row in it
                        ' is applied.
                        strSql = "select idtip_doc, idprint from postazioni_tipdoc_stampanti_DF"
                    Else
                        strSql = "select idtip_doc, idprint from postazioni_tipdoc_stampanti where idpostazione = " & oPostazione.ClientID.ToString
                    End If
                    rstData = oConnection.ExecuteQuery(strSql)
                    Do While Not rstData.EOF
                        Dim cmbTipDocPrint As ComboBox = Nothing
                        ' Only the receipt, invoice, ordinary receipt and order types are shown on
                        ' this form. Rows for other document types select no combo and are passed
                        ' over.
                        Select Case rstData.Fields("idtip_doc").Value
                            Case clsDocumento.DefTipiDocumento.Scontrino
                                ' This loop only ever checks these boxes. A type with no printer
                                ' row keeps the state InitControlProperties left.
                                Me.chkTipDocSCONTRINO.Checked = True
                                cmbTipDocPrint = Me.cmbPrinterSCONTRINO
                            Case clsDocumento.DefTipiDocumento.Fattura
                                Me.chkTipDocFATTURA.Checked = True
                                cmbTipDocPrint = Me.cmbPrinterFATTURA
                            Case clsDocumento.DefTipiDocumento.Ricevuta
                                Me.chkTipDocRICEVUTA.Checked = True
                                cmbTipDocPrint = Me.cmbPrinterRICEVUTA
                            Case clsDocumento.DefTipiDocumento.Ordine
                                Me.chkTipDocORDINE.Checked = True
                                cmbTipDocPrint = Me.cmbPrinterORDINI
                        End Select
                        If Not cmbTipDocPrint Is Nothing Then
                            For Each objPrint As clsPrinter In cmbTipDocPrint.Items
                                ' The printer Id is compared with the raw idprint value. An Id
                                ' with no matching item leaves the type checked without a printer
                                ' selection.
                                If objPrint.IdPrint = rstData.Fields("idprint").Value Then
                                    cmbTipDocPrint.SelectedItem = objPrint
                                    Exit For
                                End If
                            Next
                        End If
                        rstData.MoveNext()
                    Loop
                    rstData.Close()

                    ' Errors here are swallowed, so a failure in this query does not stop the
                    ' load. This query uses oPostazione.ClientID even when LoadDefault is set.
                    Try
                        ' The box starts unchecked. It is checked when at least one row has an
                        ' idtip_doc greater than 0.
                        Me.chkFATTURA_OrdiniAltri.Checked = False
                        strSql = "select * from STAMPA_ORDINI_ALTRE_POSTAZIONI where IDPOSTAZIONE = " & oPostazione.ClientID.ToString
                        rstData = oConnection.ExecuteQuery(strSql)
                        Do While Not rstData.EOF
                            If rstData.Fields("idtip_doc").Value > 0 Then
                                Me.chkFATTURA_OrdiniAltri.Checked = True
                            End If
                            rstData.MoveNext()
                        Loop
                        rstData.Close()
                    Catch ex As Exception
                    End Try


                    ' AbilitaDisabilitaControlli(True) runs before the six buffered print-format
                    ' flags below are written, so those flags are assigned after this call and not
                    ' during the row loop.
                    Me.AbilitaDisabilitaControlli(True)

                    Me.chkTipDocFATTURA_Prefincato.Checked = FatturaPrefincato
                    Me.chkTipDocFATTURA_Blackmark.Checked = FatturaBlackmark
                    Me.chkTipDocFATTURA_Double.Checked = FatturaDoppia
                    Me.chkTipDocRICEVUTA_Prefincato.Checked = RicevutaPrefincato
                    Me.chkTipDocRICEVUTA_Blackmark.Checked = RicevutaBlackmark
                    Me.chkTipDocRICEVUTA_DOUBLE.Checked = RicevutaDoppia
                    ' Undo and Delete are enabled only here, after every step has succeeded. A
                    ' load that jumps to the Catch leaves them as they were.
                    Me.btnUndo.Enabled = True
                    Me.btnDelete.Enabled = True
                Catch ex As Exception
                    ' The exception text is appended to the message. Controls already filled keep
                    ' their values, and the later steps do not run.
                    BoxMsgBox.Message("Errore durante il caricamento della cassa: " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End Try
            Else
                ' With no workstation selected, the form is only reset, and no query is made.
                InitControlProperties()
            End If
        End If
    End Sub

#End Region

End Class
