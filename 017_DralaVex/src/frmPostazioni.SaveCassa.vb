' Validates and saves one till (postazione) from the settings form. A chain of checks on the
' form's controls runs first; then the till row, its keyboard link, a long series of named
' properties, per-document printer assignments and payment-method provider codes are written, and
' the till list is reloaded. The Boolean bExit carries the outcome through every stage, so each
' check runs only while all earlier ones passed, and the first failure shows a message and stops
' the save. oPostazione decides the mode: when it is Nothing a new till is inserted and its
' generated id keys every later write, otherwise the existing row is updated under its ClientID. A
' zone typed into the zone combo but not picked from its list is inserted and committed before the
' main writes, which end with one COMMIT inside a Try that turns any exception into an error
' message.
Imports System.Data.OleDb
Imports ClassiArticolo.ClassiArticoli
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports CyreRix
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiGestionePosti
Imports ClassiAnagrafica

Partial Public Class frmPostazioni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Runs on the UI thread when the save button is pressed; every check and database write below
    ''' happens synchronously inside this handler.
    ''' </summary>
    Private Sub btnSaveCassa_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveCassa.Click
        ' bExit means "still valid so far": it starts True, each check overwrites it, and once it
        ' is False every later block is skipped, including the writes and the final reload.
        Dim bExit As Boolean = True
        Dim sSQL As String = ""
        ' Set only when the zone combo holds typed text but no list item; it makes the save create
        ' a new zone row before the till itself is written.
        Dim bInsertZona As Boolean = False
        '-------------------------------------------
        If bExit Then
            ' Trimming means a description of only spaces counts as empty and fails this check.
            bExit = txtDESCR.Text.Trim <> ""
            If Not bExit Then
                BoxMsgBox.Message("Inserire la descrizione della cassa", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Me.txtDESCR.Focus()
            End If
        End If
        '-------------------------------------------
        'controllo se è stato inserito IL TIPO del codice di identificazione della CASSA
        '-------------------------------------------
        If bExit Then
            ' Only a picked list item satisfies this check; text typed into the combo is not
            ' enough.
            bExit = Me.cmbTipoIdentificativo.SelectedItem IsNot Nothing
            If Not bExit Then
                BoxMsgBox.Message("Inserire il tipo di identificazione della cassa", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Me.cmbTipoIdentificativo.Select()
            End If
        End If
        '-------------------------------------------
        'controllo se è stato inserito l'ID DI IDENTIFICAZIONE DELLA CASSA
        '-------------------------------------------
        If bExit Then
            bExit = Me.txtIDSecurity.Text.Trim <> ""
            If Not bExit Then
                BoxMsgBox.Message("Inserire l'identificazione della cassa", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Me.txtIDSecurity.Focus()
            End If
        End If
        '-------------------------------------------
        'controllo check di duplicazione descrizione postazione
        '-------------------------------------------
        If bExit Then
            ' Case-insensitive duplicate test: the typed description is trimmed and upper-cased
            ' and compared with upper(descr), so an existing "Cassa 1" rejects " cassa 1 ". Single
            ' quotes are doubled to keep the SQL literal intact, e.g. Bar dell'Angolo becomes 'BAR
            ' DELL''ANGOLO'.
            sSQL = "select * from postazioni where "
            sSQL &= " upper(descr) = '" & txtDESCR.Text.ToUpper.Trim.Replace("'", "''") & "'"
            ' When editing, the till's own row is excluded, so saving it again without renaming
            ' does not report it as its own duplicate.
            If oPostazione IsNot Nothing Then
                sSQL &= " and idpostazione <> " & oPostazione.ClientID.ToString
            End If
            With CType(oConnection.ExecuteQuery(sSQL), IRecordSet)
                ' EOF straight after the query means no other till has that description, which is
                ' the passing case; the recordset is closed before any message is shown.
                bExit = .EOF
                .Close()
            End With
            If Not bExit Then
                BoxMsgBox.Message("Descrizione duplicata", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Me.txtDESCR.Focus()
            End If
        End If

        '-------------------------------------------
        'controllo se è stata inserita LA ZONA DELLA CASSA
        '-------------------------------------------
        If bExit Then
            ' A zone counts as given either when picked from the list or when text was typed;
            ' typed text only marks the zone for creation, and the insert waits until every
            ' remaining check has passed.
            bExit = Me.cmbZona.SelectedItem IsNot Nothing
            If Not bExit Then
                If Me.cmbZona.Text.Trim <> "" Then
                    bExit = True
                    bInsertZona = True
                Else
                    If Not bExit Then
                        BoxMsgBox.Message("Inserire la zona della cassa", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        cmbZona.Select()
                    End If
                End If
            End If
        End If
        '-------------------------------------------
        'controllo se è stata scelta una tastiera
        '-------------------------------------------
        If bExit Then
            ' A keyboard must be picked from the list; this check does not move the focus, only
            ' shows the message.
            bExit = Me.cmbTastiere.SelectedItem IsNot Nothing
            If Not bExit Then
                BoxMsgBox.Message("Selezionare una tastiera.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If
        If bExit Then
            ' A start location is required only for the order and invoicing start modes; the cash
            ' mode later stores location "0", so the location combo may stay empty for it.
            If Me.radioTIPO_ORDINE.Checked = True Or
                Me.radioTIPO_FATTURA.Checked = True Then
                bExit = Me.cmbUbicazione.SelectedItem IsNot Nothing
                If Not bExit Then
                    BoxMsgBox.Message("Selezionare un'ubicazione di ingresso.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        End If
        '-------------------------------------------
        'controllo se è stata scelta una stampante per lo SCONTRINO fiscale
        '-------------------------------------------
        If bExit Then
            ' Each document type needs a printer only while its checkbox is ticked; on failure the
            ' printer panel is scrolled into view because it can lie outside the visible part of
            ' the properties panel. The four checks below follow the same pattern.
            If Me.chkTipDocSCONTRINO.Checked Then
                bExit = Me.cmbPrinterSCONTRINO.SelectedItem IsNot Nothing
                If Not bExit Then
                    BoxMsgBox.Message("Selezionare una stampante per gli Scontrini fiscali.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Me.panelProperties.ScrollControlIntoView(Me.panelTIPDOC_PRINTER)
                End If
            End If
        End If
        '-------------------------------------------
        'controllo se è stata scelta una stampante per la RICEVUTA fiscale
        '-------------------------------------------
        If bExit Then
            If Me.chkTipDocRICEVUTA.Checked Then
                bExit = Me.cmbPrinterRICEVUTA.SelectedItem IsNot Nothing
                If Not bExit Then
                    BoxMsgBox.Message("Selezionare una stampante per le Ricevute Fiscali.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Me.panelProperties.ScrollControlIntoView(Me.panelTIPDOC_PRINTER)
                End If
            End If
        End If
        '-------------------------------------------
        'controllo se è stata scelta una stampante per la FATTURA
        '-------------------------------------------
        If bExit Then
            If Me.chkTipDocFATTURA.Checked Then
                bExit = Me.cmbPrinterFATTURA.SelectedItem IsNot Nothing
                If Not bExit Then
                    BoxMsgBox.Message("Selezionare una stampante per le Fatture.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Me.panelProperties.ScrollControlIntoView(Me.panelTIPDOC_PRINTER)
                End If
            End If
        End If
        '-------------------------------------------
        'controllo se è stata scelta una stampante per gli ORDINI
        '-------------------------------------------
        If bExit Then
            If Me.chkTipDocORDINE.Checked Then
                bExit = Me.cmbPrinterORDINI.SelectedItem IsNot Nothing
                If Not bExit Then
                    BoxMsgBox.Message("Selezionare una stampante per gli Ordini/Comande.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Me.panelProperties.ScrollControlIntoView(Me.panelTIPDOC_PRINTER)
                End If
            End If
        End If
        '-------------------------------------------

        '-------------------------------------------
        'controllo se è stata scelta una stampante per gli ORDINI riepilogativi
        '-------------------------------------------
        If bExit Then
            ' The summary order printer is validated like the others, although it is saved further
            ' down as a till property rather than as a document-type printer mapping.
            If Me.chkTipDocORDINE_RIEPILOGO.Checked Then
                bExit = Me.cmbPrinterORDINI_RIEPILOGO.SelectedItem IsNot Nothing
                If Not bExit Then
                    BoxMsgBox.Message("Selezionare una stampante per gli Ordini/Comande Riepilogativa.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Me.panelProperties.ScrollControlIntoView(Me.panelTIPDOC_PRINTER)
                End If
            End If
        End If
        'inserisco la zona se non presente
        '---------------------------------------------------
        Dim oZonaLocale As ZonaLocale = Nothing
        ' The new zone is inserted only after every check passed, and it is committed at once, on
        ' its own, so it stays in zone_locale even if the main save below fails. The value
        ' returned for the "idzona" column is converted to a Long and used as the new zone's id.
        If bExit AndAlso bInsertZona Then
            sSQL = "insert into zone_locale (descr) values('" & cmbZona.Text.Replace("'", "''") & "')"
            Dim IDLastZona As Long = Convert.ToInt64(oConnection.ExecuteNonQuery(sSQL, "idzona", False))
            oConnection.ExecuteNonQuery("commit", False)
            oZonaLocale = New ZonaLocale(oConnection, IDLastZona)
            ' An existing till object also gets the new zone in memory; a new till has no object
            ' yet and takes the zone id from oZonaLocale in its insert statement.
            If oPostazione IsNot Nothing Then
                oPostazione.Zona = New ZonaLocale(oConnection, IDLastZona)
            End If
        ElseIf cmbZona.SelectedItem IsNot Nothing Then
            ' This branch does not test bExit, so a picked zone is turned into a ZonaLocale even
            ' when a check failed; nothing is written in that case because the save block below is
            ' skipped.
            oZonaLocale = New ZonaLocale(oConnection, Long.Parse(CType(cmbZona.SelectedItem, clsItemComboStandard).Id.ToString))
        End If
        'faccio l'update della postazione
        '---------------------------------------------------
        If bExit Then
            Dim oFrmProgrBar As New frmProgressBar
            Dim oId As Object = 0
            Dim IdTastiera As Long = 0
            Dim sValue As String
            Dim sValueList As String
            Dim oModPag As clsModPag
            ' Set only in the all-methods payment mode; it makes the provider-link loop cover
            ' every method in the list, ticked or not.
            Dim bSetAllModPag As Boolean
            Dim sSQLProvLink As String

            oFrmProgrBar.ApplyHourglassImage()
            oFrmProgrBar.InfoText = "Salvataggio..."
            ' 27 matches the increments in the Try block when one of the three start-mode radios
            ' is checked: 18 before the start-mode branch, 2 inside it and 7 after it; with none
            ' of them checked the bar stops at 25.
            oFrmProgrBar.MaxValue = 27
            oFrmProgrBar.Value = 0
            oFrmProgrBar.Show()
            ' DoEvents lets the progress form paint before the long run of synchronous database
            ' writes starts.
            My.Application.DoEvents()
            Try

                oFrmProgrBar.Value += 1
                'provvedo all'inserimento della postazione
                If Me.oPostazione Is Nothing Then
                    ' For a new till the description, identification type, zone id and
                    ' identification string are inserted; text values are trimmed with quotes
                    ' doubled, numeric ones are written unquoted.
                    sSQL = "insert into postazioni"
                    sSQL &= " (descr,"
                    sSQL &= "  tipo,"
                    sSQL &= "  idzona,"
                    sSQL &= "  stringid)"
                    sSQL &= " values"
                    sSQL &= " ("
                    sSQL &= " '" & txtDESCR.Text.Trim.Replace("'", "''") & "',"
                    sSQL &= " " & CType(cmbTipoIdentificativo.SelectedItem, clsTipoIdPostazione).TipoId & ","
                    sSQL &= " " & oZonaLocale.IdZona.ToString & ","
                    sSQL &= " '" & txtIDSecurity.Text.Trim.Replace("'", "''") & "'"
                    sSQL &= " )"
                Else
                    ' For an existing till the same four columns are overwritten in place, keyed
                    ' by ClientID, so the row keeps its id.
                    sSQL = "update postazioni"
                    sSQL &= " set"
                    sSQL &= " descr = '" & txtDESCR.Text.Trim.Replace("'", "''") & "',"
                    sSQL &= " idzona = " & oZonaLocale.IdZona.ToString & ","
                    sSQL &= " tipo = " & CType(cmbTipoIdentificativo.SelectedItem, clsTipoIdPostazione).TipoId & ","
                    sSQL &= " stringid = '" & txtIDSecurity.Text.Trim.Replace("'", "''") & "'"
                    sSQL &= " where"
                    sSQL &= " idpostazione = " & oPostazione.ClientID.ToString
                End If
                oId = 0
                IdTastiera = 0
                If Me.oPostazione Is Nothing Then
                    ' For an insert, the value returned for the IDPOSTAZIONE column becomes oId,
                    ' the key for every keyboard, property, printer and provider row written
                    ' below; an update reuses ClientID, so both paths set oId before any dependent
                    ' write.
                    oId = oConnection.ExecuteNonQuery(sSQL, "IDPOSTAZIONE", False)
                Else
                    oConnection.ExecuteNonQuery(sSQL, False)
                    oId = oPostazione.ClientID
                End If
                oFrmProgrBar.Value += 1
                ' With no keyboard picked, this till's keyboard rows are deleted, and with
                ' chkSalvaDefault ticked so is the row stored under idpostazione 0.
                If Me.cmbTastiere.SelectedItem Is Nothing Then
                    'Se la tastiera non è stata scelta
                    sSQL = "delete from tastiere_postazioni where idpostazione = " & oId.ToString
                    oConnection.ExecuteNonQuery(sSQL, False)
                    If Me.chkSalvaDefault.Checked Then
                        sSQL = "delete from tastiere_postazioni where idpostazione = 0"
                        oConnection.ExecuteNonQuery(sSQL, False)
                    End If
                Else
                    'Se la tastiera è stata scelta
                    IdTastiera = CType(cmbTastiere.SelectedItem, clsSingleStandardItem).ID
                    '---------------------------------------------------------------------------
                    'scrivo la lista delle tastiere della postazione corrente
                    sSQL = "select * from tastiere_postazioni where idpostazione = " & oId.ToString
                    ' Select-then-write upsert: the till gets a new keyboard row when it has none,
                    ' otherwise its existing row is changed, so repeated saves do not add a second
                    ' row for the same till.
                    With CType(oConnection.ExecuteQuery(sSQL), IRecordSet)
                        If .EOF Then
                            sSQL = "insert into tastiere_postazioni (idpostazione, idtastiera)"
                            sSQL &= " values (" & oId.ToString & "," & IdTastiera.ToString & ")"
                        Else
                            sSQL = "update tastiere_postazioni "
                            sSQL &= " set idtastiera = " & IdTastiera.ToString
                            sSQL &= " where idpostazione = " & oId.ToString
                        End If
                    End With
                    oConnection.ExecuteNonQuery(sSQL, False)
                    ' With chkSalvaDefault ticked, the same keyboard is also upserted under
                    ' idpostazione 0, the same id this form reads default provider codes from
                    ' further down.
                    If Me.chkSalvaDefault.Checked Then
                        sSQL = "select * from tastiere_postazioni where idpostazione = 0"
                        With CType(oConnection.ExecuteQuery(sSQL), IRecordSet)
                            If .EOF Then
                                sSQL = "insert into tastiere_postazioni (idpostazione, idtastiera)"
                                sSQL &= " values (0," & IdTastiera.ToString & ")"
                            Else
                                sSQL = "update tastiere_postazioni "
                                sSQL &= " set idtastiera = " & IdTastiera.ToString
                                sSQL &= " where idpostazione = 0"
                            End If
                        End With
                        oConnection.ExecuteNonQuery(sSQL, False)
                    End If
                    '---------------------------------------------------------------------------
                End If
                oFrmProgrBar.Value += 1
                ' Each property call passes a name, a text value and oId; checkboxes become the
                ' words ABILITATO or DISABILITATO, numeric controls are stored through ToString,
                ' and text boxes are stored as typed.
                InsertUpdatePOSTAZIONI_PRIPRIETA("LOGIN_OPERATORE", IIf(chkLOGIN.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("LOGIN_STORNO", IIf(chkPasswordStorni.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STORNO_STESSA_POSTAZIONE", IIf(chkStornoSTESSA_POSTAZIONE.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STORNO_STESSO_OPERATORE", IIf(chkStornoSTESSO_OPERATORE.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STORNO_STESSA_SESSIONE", IIf(chkStornoSTESSA_SESSIONE.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STORNO_EMETTI_NOTADICREDITO", IIf(chkStornoEMETTI_NOTA_DI_CREDITO.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STORNO_EMETTI_RESOMERCE", IIf(chkSTORNO_EMETTI_RESO_MERCE.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STORNO_EMETTI_BUONO", IIf(chkSTORNO_EMETTI_BUONO.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STORNO_CONTROLLO_GIORNI", numGiorniSTORNO.Value.ToString, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("ESEGUI_AVVIO_EVBOX", Me.txtEseguiAVVIO.Text, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("ESEGUI_USCITA_EVBOX", Me.txtEseguiUSCITA.Text, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("PAUSA_CHECK_LASTLOGIN", IIf(chkUnlockPausaStessoOperatore.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("PASSWORD_UNLOCK_SERVICE", IIf(chkPasswordUnlockService.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("PAUSA_AUTOMATICA_SEC", numPAUSA_AUTOMATICA.Value.ToString, oId)
                ' An empty access-type combo is stored as "-1" rather than left blank.
                If cmbTipoAccesso.SelectedItem Is Nothing Then
                    InsertUpdatePOSTAZIONI_PRIPRIETA("TIPO_ACCESSO", "-1", oId)
                Else
                    InsertUpdatePOSTAZIONI_PRIPRIETA("TIPO_ACCESSO", CType(cmbTipoAccesso.SelectedItem, clsItemComboStandard).Id.ToString, oId)
                End If
                InsertUpdatePOSTAZIONI_PRIPRIETA("LOGIN_AUTOMATION_PARAMS", txtLoginParams.Text, oId)
                ' Bar code reader, badge reader and scale store DISABILITATO when nothing is
                ' picked; the badge reader and scale also write an empty parameter string, so
                ' earlier parameters do not stay attached to a disabled device.
                If cmbBarCodeCassa.SelectedItem Is Nothing Then
                    InsertUpdatePOSTAZIONI_PRIPRIETA("BAR_CODE_CASSA", "DISABILITATO", oId)
                Else
                    InsertUpdatePOSTAZIONI_PRIPRIETA("BAR_CODE_CASSA", CType(cmbBarCodeCassa.SelectedItem, clsItemComboStandard).Id.ToString, oId)
                End If
                If cmbBadgeReaderCassa.SelectedItem Is Nothing Then
                    InsertUpdatePOSTAZIONI_PRIPRIETA("BADGE_READER_CASSA", "DISABILITATO", oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("BADGE_READER_PARAMS", "", oId)
                Else
                    InsertUpdatePOSTAZIONI_PRIPRIETA("BADGE_READER_CASSA", CType(cmbBadgeReaderCassa.SelectedItem, clsItemComboStandard).Id.ToString, oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("BADGE_READER_PARAMS", txtBadgeReaderCassa.Text, oId)
                End If
                InsertUpdatePOSTAZIONI_PRIPRIETA("RICHIEDI_SEMPRE_PASSWORD", IIf(chkRichiediSemprePassword.Checked, "ABILITATO", "DISABILITATO"), oId)
                If cmbBilancia.SelectedItem Is Nothing Then
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODELLO_BILANCIA", "DISABILITATO", oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("PARAMETRI_BILANCIA", "", oId)
                Else
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODELLO_BILANCIA", CType(cmbBilancia.SelectedItem, clsItemComboStandard).Id.ToString, oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("PARAMETRI_BILANCIA", txtBilancia.Text, oId)
                End If
                If cmbCashDrawer.SelectedItem Is Nothing Then
                    InsertUpdatePOSTAZIONI_PRIPRIETA("CASH_DRAWER", "DISABILITATO", oId)
                Else
                    ' The cash drawer keeps the device id and its parameter text in one value
                    ' joined by a colon, e.g. item Id 2 with parameters "9600" is stored as
                    ' "2:9600".
                    InsertUpdatePOSTAZIONI_PRIPRIETA("CASH_DRAWER", CType(cmbCashDrawer.SelectedItem, clsItemComboStandard).Id.ToString & ":" & txtCashDrawer.Text, oId)
                End If
                InsertUpdatePOSTAZIONI_PRIPRIETA("CASH_DRAWER_OPEN_START", IIf(chkCashDrawerOPEN_START.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("CASH_DRAWER_OPEN_EXIT", IIf(chkCashDrawerOPEN_EXIT.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("CASH_DRAWER_OPEN_CASH", IIf(chkCashDrawerOPEN_CASH.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("CASH_DRAWER_OPEN_BEFORE_PRINT", IIf(chkCashDrawerBEFORE_PRINT.Checked, "ABILITATO", "DISABILITATO"), oId)

                InsertUpdatePOSTAZIONI_PRIPRIETA("RICHIEDI_SEMPRE_PASSWORD", IIf(chkRichiediSemprePassword.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("SESSIONE_OPERATORE", IIf(chkSESSIONE.Checked, "ABILITATO", "DISABILITATO"), oId)
                ' Fiscal close per session can only be enabled together with operator sessions;
                ' with sessions off it is stored as DISABILITATO whatever its own checkbox shows.
                If chkSESSIONE.Checked Then
                    InsertUpdatePOSTAZIONI_PRIPRIETA("CHIUSURA_FISCALE_PER_SESSIONE", IIf(chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Checked, "ABILITATO", "DISABILITATO"), oId)
                Else
                    InsertUpdatePOSTAZIONI_PRIPRIETA("CHIUSURA_FISCALE_PER_SESSIONE", "DISABILITATO", oId)
                End If
                InsertUpdatePOSTAZIONI_PRIPRIETA("PAUSA_AUTOMATICA_EXTERN", IIf(chkPausaDopoEmissioneAutomatica.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("CASSA_JOLLY", IIf(chkCassaJOLLY.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("CASSA_MANAGER_JOLLY", IIf(chkCassaMANAGER_JOLLY.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("AUTOLOGON_SESSIONE_OPERATORE", IIf(chkAUTOLOGON.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("STATISTICHE_CASSA", IIf(chkSTATISTICHE_CASSA.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("EVBOX_RICERCA_ARTICOLI", IIf(chkRICERCA_CASSA.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("PERC_MAX_SCONTO_DOCUMENTO", numPercSconto.Value.ToString, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("SCONTO_PER_OPERATORE", IIf(chkScontoOperatore.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("ICONIZZA_AVVIO_EVBOX", IIf(chkIconizzaAvvioEvBox.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("FLAG_NOTE_SCONTO", IIf(chkNotaSconto.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("SCONTO_SOLO_RIGHE", IIf(chkScontoSoloRighe.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("COUPON_MODALITA_SCONTO", IIf(chkCouponModalitaSconto.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                ' CASSA_CINEMA is "0" when the cinema combo is disabled or has nothing selected;
                ' otherwise it holds the chosen item's IdCassa.
                If cmbCassaCinema.Enabled Then
                    If cmbCassaCinema.SelectedItem Is Nothing Then
                        InsertUpdatePOSTAZIONI_PRIPRIETA("CASSA_CINEMA", "0", oId)
                    Else
                        InsertUpdatePOSTAZIONI_PRIPRIETA("CASSA_CINEMA", CType(cmbCassaCinema.SelectedItem, clsCassaCinema).IdCassa.ToString, oId)
                    End If
                Else
                    InsertUpdatePOSTAZIONI_PRIPRIETA("CASSA_CINEMA", "0", oId)
                End If


                oFrmProgrBar.Value += 1
                ' Each document type writes a printer mapping: the chosen printer's IdPrint when
                ' its checkbox is ticked, 0 when not. The casts have no Nothing test because the
                ' matching check above refuses a ticked type without a printer.
                If chkTipDocSCONTRINO.Checked Then
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.SCONTR, CType(Me.cmbPrinterSCONTRINO.SelectedItem, Printers.mdlPrintDef.clsPrinter).IdPrint, oId)
                Else
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.SCONTR, 0, oId)
                End If

                ' A fixed token is stored, not the combo text: the item's ToString is compared
                ' with the three display constants and mapped to SEMPRE, PRIMO_ARTICOLO or MAI. No
                ' selection, or text matching none of the constants, keeps the default SEMPRE.
                sValue = "SEMPRE"
                If cmbControlliStampante.SelectedItem IsNot Nothing Then
                    If cmbControlliStampante.SelectedItem.ToString = constMOD_CHECK_STAMPANTE_SEMPRE Then
                        sValue = "SEMPRE"
                    ElseIf cmbControlliStampante.SelectedItem.ToString = constMOD_CHECK_STAMPANTE_PRIMO Then
                        sValue = "PRIMO_ARTICOLO"
                    ElseIf cmbControlliStampante.SelectedItem.ToString = constMOD_CHECK_STAMPANTE_MAI Then
                        sValue = "MAI"
                    End If
                End If
                InsertUpdatePOSTAZIONI_PRIPRIETA("MOD_CHECK_STAMPANTE", sValue, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("COM_FISCALE_SEMPRE_APERTA", IIf(chkComSempreAperta.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("CHECK_DATAORA_FISCALE", IIf(chkCheckDataOraStampanteFiscale.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                ' Receipt options follow the receipt type: with it ticked the three checkboxes are
                ' saved, without it all three are reset to DISABILITATO, so an unticked type
                ' leaves no active options behind.
                If chkTipDocRICEVUTA.Checked Then
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.Ricevuta, CType(Me.cmbPrinterRICEVUTA.SelectedItem, Printers.mdlPrintDef.clsPrinter).IdPrint, oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("RICEVUTA_FISCALE_PREFINCATA", IIf(Me.chkTipDocRICEVUTA_Prefincato.Checked, "ABILITATO", "DISABILITATO"), oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("RICEVUTA_FISCALE_BLACKMARK", IIf(Me.chkTipDocRICEVUTA_Blackmark.Checked, "ABILITATO", "DISABILITATO"), oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("RICEVUTA_FISCALE_DOPPIA_COPIA", IIf(Me.chkTipDocRICEVUTA_DOUBLE.Checked, "ABILITATO", "DISABILITATO"), oId)
                Else
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.Ricevuta, 0, oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("RICEVUTA_FISCALE_PREFINCATA", "DISABILITATO", oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("RICEVUTA_FISCALE_BLACKMARK", "DISABILITATO", oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("RICEVUTA_FISCALE_DOPPIA_COPIA", "DISABILITATO", oId)
                End If
                oFrmProgrBar.Value += 1
                ' Invoice options mirror the receipt ones: saved from their checkboxes when
                ' invoices are ticked, all reset to DISABILITATO otherwise.
                If chkTipDocFATTURA.Checked Then
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.FATTU, CType(Me.cmbPrinterFATTURA.SelectedItem, Printers.mdlPrintDef.clsPrinter).IdPrint, oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("FATTURA_PREFINCATA", IIf(Me.chkTipDocFATTURA_Prefincato.Checked, "ABILITATO", "DISABILITATO"), oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("FATTURA_BLACKMARK", IIf(Me.chkTipDocFATTURA_Blackmark.Checked, "ABILITATO", "DISABILITATO"), oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("FATTURA_DOPPIA_COPIA", IIf(Me.chkTipDocFATTURA_Double.Checked, "ABILITATO", "DISABILITATO"), oId)
                Else
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.FATTU, 0, oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("FATTURA_PREFINCATA", "DISABILITATO", oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("FATTURA_BLACKMARK", "DISABILITATO", oId)
                    InsertUpdatePOSTAZIONI_PRIPRIETA("FATTURA_DOPPIA_COPIA", "DISABILITATO", oId)
                End If

                oFrmProgrBar.Value += 1
                If chkTipDocORDINE.Checked Then
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.ORDIN, CType(Me.cmbPrinterORDINI.SelectedItem, Printers.mdlPrintDef.clsPrinter).IdPrint, oId)
                Else
                    InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(clsDocumento.DefTipiDocumento.ORDIN, 0, oId)
                End If

                ' When the summary type is unticked "0" is stored in place of a printer id; when
                ' ticked, IdPrint is turned into text for the property.
                If chkTipDocORDINE_RIEPILOGO.Checked Then
                    InsertUpdatePOSTAZIONI_PRIPRIETA("STAMPANTE_ORDINE_RIEPILOGATIVO", CType(Me.cmbPrinterORDINI_RIEPILOGO.SelectedItem, Printers.mdlPrintDef.clsPrinter).IdPrint.ToString, oId)
                Else
                    InsertUpdatePOSTAZIONI_PRIPRIETA("STAMPANTE_ORDINE_RIEPILOGATIVO", "0", oId)
                End If

                oFrmProgrBar.Value += 1
                ' This till's rows in STAMPA_ORDINI_ALTRE_POSTAZIONI are deleted before the
                ' optional insert, so unticking the option removes its row and saving again never
                ' adds a second copy.
                sSQL = "delete from STAMPA_ORDINI_ALTRE_POSTAZIONI where IDPOSTAZIONE = " & oId.ToString
                oConnection.ExecuteNonQuery(sSQL, False)
                If chkFATTURA_OrdiniAltri.Checked Then
                    sSQL = "insert into STAMPA_ORDINI_ALTRE_POSTAZIONI"
                    sSQL &= "("
                    sSQL &= " IDPOSTAZIONE,"
                    sSQL &= " IDTIP_DOC,"
                    sSQL &= " IDPOSTAZIONE_LINK,"
                    sSQL &= " IDCATEGORIA_LINK"
                    sSQL &= ")"
                    sSQL &= " values "
                    sSQL &= "("
                    sSQL &= oId.ToString & ","
                    sSQL &= "10,"
                    sSQL &= "0,"
                    sSQL &= "0"
                    sSQL &= ")"
                    oConnection.ExecuteNonQuery(sSQL, False)
                End If
                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("ORDINI_TAVOLO_IN_CASSA", IIf(chkSCONTRINO_ORDINE_TAVOLO.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("ORDINI_CLIENTE_IN_CASSA", IIf(chkSCONTRINO_ORDINI_CLIENTE.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("CAN_DELETE_RIGAORDINE_CONSEGNATO", IIf(chkORDINI_CANDELETERIGAORDINE_CONSEGNATO.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("GENERA_COMANDE_SCONTRINO", IIf(chkGeneraCamande.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("APERTURA_CASSETTO", IIf(chkCassetto.Checked, "ABILITATO", "DISABILITATO"), oId)
                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("DISPLAY_STAMPANTE", IIf(chkDisplay.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("FOOTER_RICEVUTA_ABILITATO", IIf(Me.chkFooterRicevuta.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("FOOTER_RICEVUTA_RIGA1", Me.txtFooterRicevuta1.Text, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("FOOTER_RICEVUTA_RIGA2", Me.txtFooterRicevuta2.Text, oId)

                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("HIDE_WINDOWS_BAR", IIf(Me.chkHideWindowsBar.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("TASTIERABOX_SCROLLTOUCH_ENABLED", IIf(chkTouchScroll.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("TOLLERANZA_TOUCH", numTolleranzaTouch.Value.ToString, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("OPACITY_EVBOX", TrackBarOPACITY.Value.ToString, oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("EVBOX_WINDOWS_BAR_SHADOW", IIf(chkViewInWindowsBar.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                ' Arrow scrolling is saved as the opposite of touch scrolling, so after every save
                ' exactly one of the two TASTIERABOX_SCROLL properties is ABILITATO.
                InsertUpdatePOSTAZIONI_PRIPRIETA("TASTIERABOX_SCROLLMOVE_ARROW", IIf(Not chkTouchScroll.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("PRINT_OPERATORE_SCONTRINO", IIf(Me.chkPrintOPERATORE.Checked, "ABILITATO", "DISABILITATO"), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("PRINT_CASSA_SCONTRINO", IIf(Me.chkPrintCASSA.Checked, "ABILITATO", "DISABILITATO"), oId)

                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("MESSAGGIO_DISPLAY", txtMsgDISPLAY.Text, oId)

                ' Start mode stores CASSA, ORDINI or FATTURAZIONE together with a location id, and
                ' cash mode always pairs with location "0". If none of the three radios is
                ' checked, this save writes neither property.
                If radioTIPO_CASSA.Checked Then
                    oFrmProgrBar.Value += 1
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODALITA_AVVIO", "CASSA", oId)
                    oFrmProgrBar.Value += 1
                    InsertUpdatePOSTAZIONI_PRIPRIETA("UBICAZIONE_AVVIO", "0", oId)

                ElseIf Me.radioTIPO_ORDINE.Checked Then
                    oFrmProgrBar.Value += 1
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODALITA_AVVIO", "ORDINI", oId)
                    oFrmProgrBar.Value += 1
                    InsertUpdatePOSTAZIONI_PRIPRIETA("UBICAZIONE_AVVIO", CType(cmbUbicazione.SelectedItem, clsUbicazione).IdUbicazione.ToString, oId)
                ElseIf Me.radioTIPO_FATTURA.Checked Then
                    oFrmProgrBar.Value += 1
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODALITA_AVVIO", "FATTURAZIONE", oId)
                    oFrmProgrBar.Value += 1
                    InsertUpdatePOSTAZIONI_PRIPRIETA("UBICAZIONE_AVVIO", CType(cmbUbicazione.SelectedItem, clsUbicazione).IdUbicazione.ToString, oId)
                End If
                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("CONTROLLO_CARTA", IIf(chkControlloCarta.Checked, "ABILITATO", "DISABILITATO"), oId)

                'inserimento lista modalità pagamento ammesse
                oFrmProgrBar.Value += 1
                sValueList = ""
                oModPag = Nothing
                bSetAllModPag = False
                ' MODALITA_PAGAMENTO_PREVISTE holds "0" for all methods, "-1" for the automatic
                ' mode, and otherwise a comma-separated list of the checked methods' IdModPag,
                ' e.g. checked ids 4, 7 and 12 give "4,7,12". Checked items without an ObjectRef
                ' are skipped, and with nothing checked an empty string is stored.
                If radioMODPAG_ALL.Checked Then
                    sValueList = "0"
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODALITA_PAGAMENTO_PREVISTE", "0", oId)
                    bSetAllModPag = True
                ElseIf radioMODPAG_AUTO.Checked Then
                    sValueList = "-1"
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODALITA_PAGAMENTO_PREVISTE", "-1", oId)
                Else
                    For Each oItem As clsItemChecklist In CheckedListBoxModPag.CheckedItems
                        If oItem.ObjectRef IsNot Nothing Then
                            oModPag = CType(oItem.ObjectRef, clsModPag)
                            ' The first id starts the list and every later one is prefixed with a
                            ' comma, so the text neither starts nor ends with a separator.
                            If sValueList.Trim = "" Then
                                sValueList = oModPag.IdModPag.ToString
                            Else
                                sValueList &= "," & oModPag.IdModPag.ToString
                            End If
                        End If
                    Next
                    InsertUpdatePOSTAZIONI_PRIPRIETA("MODALITA_PAGAMENTO_PREVISTE", sValueList, oId)
                End If

                'scrivo i provider integrazione
                sSQLProvLink = ""
                ' Provider links are rebuilt from scratch with parameterized statements: all rows
                ' for this till are removed before the copies below are made.
                sSQLProvLink = "DELETE FROM MODPAG_PROVIDERS_LINK WHERE IDPOSTAZIONE = :pIDPOSTAZIONE"
                oConnection.ExecuteNonQuery(sSQLProvLink, New clsParameters(":pIDPOSTAZIONE", oId), True)
                ' Links are copied for every listed method in the all-methods mode and otherwise
                ' for checked methods only, which includes the automatic mode whenever the list
                ' still has ticked items.
                If bSetAllModPag OrElse CheckedListBoxModPag.CheckedItems.Count > 0 Then
                    For Each oItem As clsItemChecklist In CheckedListBoxModPag.Items
                        If bSetAllModPag OrElse CheckedListBoxModPag.CheckedItems.Contains(oItem) Then
                            If oItem.ObjectRef IsNot Nothing Then
                                oModPag = CType(oItem.ObjectRef, clsModPag)
                                'ricerca del codice sulla postazione di default
                                sSQLProvLink = "SELECT CODICE FROM MODPAG_PROVIDERS_LINK WHERE IDPOSTAZIONE = 0 AND IDMOD_PAG = :pIDMOD_PAG"
                                ' The provider CODICE is read from the row for the same method
                                ' under idpostazione 0, so a method that has no such row gets no
                                ' link for this till. The recordset is closed after each lookup
                                ' whether or not a row was found.
                                With CType(oConnection.ExecuteQuery(sSQLProvLink, New clsParameters(":pIDMOD_PAG", oModPag.IdModPag)), IRecordSet)
                                    If Not .EOF Then
                                        ' SYSDATE stamps the insert time on the database side
                                        ' rather than with the client clock.
                                        sSQLProvLink = "INSERT INTO MODPAG_PROVIDERS_LINK (IDMOD_PAG, IDPOSTAZIONE, CODICE, DATA_INS) VALUES (:pIDMOD_PAG, :pIDPOSTAZIONE, :pCODICE, SYSDATE)"
                                        Dim cParams As New clsParameters
                                        cParams.Add(":pIDMOD_PAG", oModPag.IdModPag)
                                        cParams.Add(":pIDPOSTAZIONE", oId)
                                        cParams.Add(":pCODICE", CType(.Fields("CODICE").Value, Object).ToString)
                                        oConnection.ExecuteNonQuery(sSQLProvLink, cParams, True)
                                    End If
                                    .Close()
                                End With
                            End If
                        End If
                    Next
                End If
                oFrmProgrBar.Value += 1

                InsertUpdatePOSTAZIONI_PRIPRIETA("VISUALIZZA_TAGLI_VALUTA", IIf(chkTagliValuta.Checked, "ABILITATO", "DISABILITATO"), oId)
                oFrmProgrBar.Value += 1
                ' The decimal separator is forced to a dot, so under a comma culture a limit of
                ' 12,5 is stored as "12.5".
                InsertUpdatePOSTAZIONI_PRIPRIETA("MAX_QTA_AVVISO_BOX", txtMaxQta.Value.ToString.Replace(",", "."), oId)
                oFrmProgrBar.Value += 1
                InsertUpdatePOSTAZIONI_PRIPRIETA("MAX_VAL_AVVISO_BOX", txtMaxVal.Value.ToString.Replace(",", "."), oId)
                InsertUpdatePOSTAZIONI_PRIPRIETA("MAX_VALQTA_LOCK_EMISSIONE", IIf(chkLockOverQtaValore.Checked, "ABILITATO", "DISABILIATO"), oId)
                oFrmProgrBar.Value += 1
                ' With no external-sales entry picked, the first list item is selected on the form
                ' itself before saving, so this property gets a value whenever the list has items.
                If cmbVenditeEsterne.SelectedItem Is Nothing Then
                    cmbVenditeEsterne.SelectedIndex = 0
                End If
                If cmbVenditeEsterne.SelectedItem IsNot Nothing Then
                    '-----------------------------------VENDITE ESTERNE-----------------------------------------
                    InsertUpdatePOSTAZIONI_PRIPRIETA("VENDITE_ESTERNE", CType(cmbVenditeEsterne.SelectedItem, clsItemComboStandard).Id.ToString, oId)
                End If
                '-----------------------------------FUNZIONI DI SERVIZIO ABILITATE-----------------------------------------
                For Each oItem As ListViewItem In ListViewFunzioni.Items
                    ' Each service function in the list view gets its own property named
                    ' FUNZ_SERVIZIO_ followed by the item's Tag, e.g. Tag 12 gives
                    ' FUNZ_SERVIZIO_12, set from the item's check state.
                    InsertUpdatePOSTAZIONI_PRIPRIETA("FUNZ_SERVIZIO_" & oItem.Tag.ToString, IIf(oItem.Checked, "ABILITATO", "DISABILITATO"), oId)
                Next


                oFrmProgrBar.Value += 1
                ' One COMMIT closes all writes made since the zone commit; it is reached only when
                ' no statement above threw.
                oConnection.ExecuteNonQuery("COMMIT", False)
            Catch ex As Exception
                ' Any exception stops the remaining writes and shows its message; clearing bExit
                ' is what the reload test below looks at.
                bExit = False
                BoxMsgBox.Message("Errore durante il salvataggio della cassa: " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try
            ' The progress form is closed and disposed after both success and failure, since these
            ' lines follow the Try block rather than sitting in it.
            oFrmProgrBar.Close()
            oFrmProgrBar.Dispose()
            My.Application.DoEvents()
            ' The default-save option is cleared after each attempt, so the next save writes the
            ' idpostazione 0 keyboard rows only if it is ticked again.
            chkSalvaDefault.Checked = False
        End If
        'ricarico i dati relativi alla postazione
        '----------------------------------------------
        If bExit Then
            ' The till list is reloaded so it shows the saved description, zone and any new id.
            ' It is skipped when the Try block ended early.
            InitPostazioni()
        End If

    End Sub

End Class
