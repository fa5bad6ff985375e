' Handles part of the settings form: it deletes a VAT rate only after checking that nothing uses
' it, keeps the payment-type check boxes mutually exclusive, loads scratch-card, password-policy
' and order/bill settings from proprieta_generali into the controls, and edits the e-mail sending
' settings of document types. Each setting is read as one row per key from proprieta_generali, and
' its valore column is compared with fixed strings such as "ABILITATO"; a missing row or a null
' value keeps the default set beforehand. Several CheckedChanged handlers enable or clear
' dependent controls, so assigning Checked in the Init routines also runs those handlers when the
' value changes. The e-mail editors are disabled while a selected item is being loaded, so the
' text-change handler writes back only edits made by the user.
Imports System.Security.Cryptography
Imports clsReplaceMacro
Imports System.Net.Mail

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase


#Region " Private "
    

    ''' <summary>
    ''' Deletes the rate chosen in cmbIVA only when no row of iva_articoli or listino refers to it
    ''' and the user confirms. Esito starts as False and carries the outcome through each stage.
    ''' With no selection nothing happens, and any database error is shown in a message box.
    ''' </summary>
    Private Sub btnDelIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelIVA.Click
        Try
            If Not cmbIVA.SelectedItem Is Nothing Then
                Dim item As ClassiArticolo.ClassiArticoli.clsIVA = cmbIVA.SelectedItem
                Dim Query As String = ""
                Dim Esito As Boolean = False
                ' The outer rownum = 1 filter keeps at most one row of the subquery, so numero is
                ' 0 or 1 rather than the number of uses. For example, five iva_articoli rows with
                ' idiva 7 still give numero = 1, which is enough to tell a used rate from an
                ' unused one.
                Query = " select count(idiva) as numero from ("
                Query &= " select idiva ,"
                Query &= " CASE WHEN idiva = " & item.IdIva.ToString
                Query &= " THEN 1"
                Query &= " END priority"
                Query &= " from iva_articoli"
                Query &= " where idiva = " & item.IdIva.ToString
                Query &= " )"
                Query &= " where rownum = 1"

                Dim rec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(Query)
                ' If no row comes back, the rate is treated as unused.
                If rec.EOF Then
                    Esito = True
                ElseIf Not rec.Fields("numero").IsNull AndAlso rec.Fields("numero").Value = 1 Then
                    'l'aliquota iva è utilizzata
                    Esito = False
                ElseIf Not rec.Fields("numero").IsNull AndAlso rec.Fields("numero").Value = 0 Then
                    'l'aliquota iva non è utilizzata
                    Esito = True
                End If
                rec.Close()

                'controllo su listini
                If Esito = True Then

                    ' This is the same single-row count, run against listino, and it runs only
                    ' when no article uses the rate. A rate already found in use therefore skips
                    ' this query.
                    Query = " select count(idiva) as numero from ("
                    Query &= " select idiva ,"
                    Query &= " CASE WHEN idiva = " & item.IdIva.ToString
                    Query &= " THEN 1"
                    Query &= " END priority"
                    Query &= " from listino"
                    Query &= " where idiva = " & item.IdIva.ToString
                    Query &= " )"
                    Query &= " where rownum = 1"

                    rec = Connection.ExecuteQuery(Query)
                    If rec.EOF Then
                        Esito = True
                    ElseIf Not rec.Fields("numero").IsNull AndAlso rec.Fields("numero").Value = 1 Then
                        'l'aliquota iva è utilizzata
                        Esito = False
                    ElseIf Not rec.Fields("numero").IsNull AndAlso rec.Fields("numero").Value = 0 Then
                        'l'aliquota iva non è utilizzata
                        Esito = True
                    End If
                    rec.Close()

                End If


                If Esito = True Then
                    ' The confirmation reuses Esito, so answering No ends the method quietly. The
                    ' in-use warning is reached only when one of the checks found a reference.
                    Esito = ClassiInterfaccia.BoxMsgBox.Message("Eliminare l'aliquota IVA " & item.Descr & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    If Esito = True Then
                        ' After the delete and the commit, InitTabIva reloads the VAT tab so that
                        ' the removed rate disappears from the controls.
                        Query = "delete from iva where idiva = " & item.IdIva.ToString()
                        Connection.ExecuteNonQuery(Query, False)

                        'COMMIT PER LE PROPRIETà GENERALI NO SONO TRANSATTIONAL
                        Connection.ExecuteNonQuery("commit", False)
                        'Ricarica dati di Riepilogo

                        InitTabIva()
                    End If
                Else
                    'avvisare che l'aliquota iva è utilizzata
                    ClassiInterfaccia.BoxMsgBox.Message("Aliquota IVA utilizzata. Impossibile eliminarla.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If


            End If
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Each payment-type box acts only when it becomes checked and only while it is enabled, and
    ''' unchecking does nothing. Changes that ImpostaTipoModPag makes to the boxes it has disabled
    ''' are therefore ignored here.
    ''' </summary>
    Private Sub chkModPag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModPag.CheckedChanged
        If chkModPag.Enabled Then
            If chkModPag.Checked Then
                ImpostaTipoModPag("C")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as chkModPag and selects type "R".
    ''' </summary>
    Private Sub chkTicketRestaurant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTicketRestaurant.CheckedChanged
        If chkTicketRestaurant.Enabled Then
            If chkTicketRestaurant.Checked Then
                ImpostaTipoModPag("R")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern and selects type "X".
    ''' </summary>
    Private Sub chkCoupon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCoupon.CheckedChanged
        If chkCoupon.Enabled Then
            If chkCoupon.Checked Then
                ImpostaTipoModPag("X")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern and selects type "P".
    ''' </summary>
    Private Sub chkPrepagato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrepagato.CheckedChanged
        If chkPrepagato.Enabled Then
            If chkPrepagato.Checked Then
                ImpostaTipoModPag("P")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern and selects type "A".
    ''' </summary>
    Private Sub chkACredito_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkACredito.CheckedChanged
        If chkACredito.Enabled Then
            If chkACredito.Checked Then
                ImpostaTipoModPag("A")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the one box whose code matches Tipo (C, R, X, P or A) and unchecks the others; for
    ''' example, "X" leaves only chkCoupon checked. The enabled state of chkModPag is saved first
    ''' and then applied to all five boxes afterwards.
    ''' </summary>
    Private Sub ImpostaTipoModPag(ByVal Tipo As String)
        Dim enabled As Boolean = chkModPag.Enabled
        ' Disabling these boxes before changing Checked makes their handlers skip the changes made
        ' in code, so those handlers do not call back into this method.
        chkModPag.Enabled = False
        chkTicketRestaurant.Enabled = False
        chkCoupon.Enabled = False
        chkACredito.Enabled = False

        chkModPag.Checked = (Tipo = "C")
        chkTicketRestaurant.Checked = (Tipo = "R")
        chkCoupon.Checked = (Tipo = "X")
        chkPrepagato.Checked = (Tipo = "P")
        chkACredito.Checked = (Tipo = "A")


        chkModPag.Enabled = enabled
        chkTicketRestaurant.Enabled = enabled
        chkCoupon.Enabled = enabled
        chkPrepagato.Enabled = enabled
        chkACredito.Enabled = enabled

        ' The wallet option applies only to prepaid payment. It is enabled only while chkPrepagato
        ' ends up checked and is cleared otherwise, so it cannot stay checked under another type.
        chkBorsellino.Enabled = chkPrepagato.Checked
        If Not chkPrepagato.Checked Then
            chkBorsellino.Checked = False
        End If

    End Sub

#Region " CONTO "

    ''' <summary>
    ''' Fills cmbArtPagaGrattaVinci with every article sorted by description and sets the
    ''' scratch-card and policy boxes from proprieta_generali. Any exception is caught without a
    ''' message, which leaves the controls as far as they had been set.
    ''' </summary>
    Private Sub InitGrattaVinci()
        Try

            Dim Query As String = ""
            ' The controls are reset first, so a missing property row leaves the features off
            ' instead of showing earlier values.
            cmbArtPagaGrattaVinci.Enabled = False
            cmbArtPagaGrattaVinci.Items.Clear()
            chkGrattaVinci.Checked = False
            chkPolicy.Checked = False

            Query = "select idarticolo, descr from articoli order by descr"
            Dim rec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(Query)
            Do While Not rec.EOF
                ' Each combo item keeps the article id next to its description, and that id is
                ' matched later against GRATTA_VINCI_ID_ARTICOLO.
                cmbArtPagaGrattaVinci.Items.Add(New ClassiInterfaccia.clsItemComboStandard(rec.Fields("idarticolo").Value, rec.Fields("descr").Value.ToString))
                rec.MoveNext()
            Loop
            rec.Close()

            ' Only a row whose valore is exactly "ABILITATO" turns the option on. A missing row, a
            ' null value or any other text leaves it off, and the same rule applies to the policy
            ' key below.
            Query = "select * from proprieta_generali where proprieta = 'GRATTA_VINCI'"
            rec = Connection.ExecuteQuery(Query)
            If Not rec.EOF AndAlso Not rec.Fields("valore").IsNull AndAlso rec.Fields("valore").Value.ToString = "ABILITATO" Then
                chkGrattaVinci.Checked = True
                cmbArtPagaGrattaVinci.Enabled = True
            Else
                chkGrattaVinci.Checked = False
                cmbArtPagaGrattaVinci.Enabled = False
                cmbArtPagaGrattaVinci.SelectedItem = Nothing
            End If
            rec.Close()

            Query = "select * from proprieta_generali where proprieta = 'CECHK_AND_CAMBIO_PASSWORD'"
            rec = Connection.ExecuteQuery(Query)
            If Not rec.EOF AndAlso Not rec.Fields("valore").IsNull AndAlso rec.Fields("valore").Value.ToString = "ABILITATO" Then
                chkPolicy.Checked = True 'CECHK_AND_CAMBIO_PASSWORD
            Else
                chkPolicy.Checked = False
            End If
            rec.Close()

            ' The stored article is looked up only when the feature is on. For example, valore
            ' "42" selects the item whose Id is 42, while a non-numeric value or an id that is not
            ' in the list leaves no selection.
            If chkGrattaVinci.Checked Then
                Query = "select * from proprieta_generali where proprieta = 'GRATTA_VINCI_ID_ARTICOLO'"
                rec = Connection.ExecuteQuery(Query)
                If Not rec.EOF Then
                    If Not rec.Fields("valore").IsNull AndAlso IsNumeric(rec.Fields("valore").Value.ToString) Then
                        Dim lIdArticolo As Long = CType(rec.Fields("valore").Value.ToString, Long)
                        For Each oItem As ClassiInterfaccia.clsItemComboStandard In cmbArtPagaGrattaVinci.Items
                            If oItem.Id = lIdArticolo Then
                                cmbArtPagaGrattaVinci.SelectedItem = oItem
                                Exit For
                            End If
                        Next
                    End If
                End If
                rec.Close()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the article combo usable only while the scratch-card box is checked. Unchecking it
    ''' does not clear the selection.
    ''' </summary>
    Private Sub chkGrattaVinci_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGrattaVinci.CheckedChanged
        cmbArtPagaGrattaVinci.Enabled = chkGrattaVinci.Checked
    End Sub

    ''' <summary>
    ''' Loads the order-line states and the bill options from proprieta_generali into the form
    ''' fields, then shows them in radio buttons, check boxes and the printer combo. Defaults are
    ''' assigned before the queries, so a missing row, a null value or a failing query keeps them. A
    ''' failure is shown in a message box, and the controls are still filled afterwards.
    ''' </summary>
    Private Sub InitSequenzeOrdine()
        Dim Query As String = ""
        Dim rec As Priradex.Data.IRecordSet = Nothing
        'leggi le proprieta generali
        cOrdine_StatoNuovaRiga = "IN_SOSPESO"
        cOrdine_StatoRigaordinata = "IN_PRODUZIONE"
        ' lOrdine_ContoImmediato is not read from the database here and stays True in this method.
        lOrdine_ContoImmediato = True
        lOrdine_ContoDifferito = True
        lOrdine_ContoDifferitoRichiesta = False
        nOrdine_ContoDifferitoIdPrint = 0
        cOrdine_ContoDifferitoModalita = "NON_LIBERARE_ATTENDI_PAGAMENTO"

        Try
            Query = "select * from proprieta_generali where proprieta = 'ORDINE_STATO_NUOVARIGA'"
            rec = oConnection.ExecuteQuery(Query)
            If Not rec.EOF Then
                If Not rec.Fields("valore").IsNull Then
                    cOrdine_StatoNuovaRiga = rec.Fields("valore").Value.ToString
                End If
            End If
            rec.Close()

            Query = "select * from proprieta_generali where proprieta = 'ORDINE_STATO_RIGAORDINATA'"
            rec = oConnection.ExecuteQuery(Query)
            If Not rec.EOF Then
                If Not rec.Fields("valore").IsNull Then
                    cOrdine_StatoRigaordinata = rec.Fields("valore").Value.ToString
                End If
            End If
            rec.Close()
            Query = "select * from proprieta_generali where proprieta = 'ORDINE_CONTO_MODALITA_DIFFERITO'"
            rec = oConnection.ExecuteQuery(Query)
            If Not rec.EOF Then
                If Not rec.Fields("valore").IsNull Then
                    cOrdine_ContoDifferitoModalita = rec.Fields("valore").Value.ToString
                    ' Only "DISABILITATO" turns deferred billing off. The two known modes and any
                    ' unrecognised text leave it on; an unknown value, for example, keeps
                    ' lOrdine_ContoDifferito True but later checks neither mode radio.
                    Select Case cOrdine_ContoDifferitoModalita
                        Case "DISABILITATO"
                            lOrdine_ContoDifferito = False
                        Case "NON_LIBERARE_ATTENDI_PAGAMENTO"
                            lOrdine_ContoDifferito = True
                        Case "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE"
                            lOrdine_ContoDifferito = True
                        Case Else
                            lOrdine_ContoDifferito = True
                    End Select

                End If
            End If
            rec.Close()

            ' The request flag is read only when deferred billing is on, and the printer id only
            ' when requests are enabled. With deferred billing off, the two stay at False and 0.
            If lOrdine_ContoDifferito Then
                Query = "select * from proprieta_generali where proprieta = 'ORDINE_CONTO_RICHIESTA'"
                rec = oConnection.ExecuteQuery(Query)
                If Not rec.EOF Then
                    If Not rec.Fields("valore").IsNull Then
                        lOrdine_ContoDifferitoRichiesta = (rec.Fields("valore").Value.ToString = "ABILITATO")
                    End If
                End If
                rec.Close()

                If lOrdine_ContoDifferitoRichiesta Then
                    Query = "select * from proprieta_generali where proprieta = 'ORDINE_CONTO_RICHIESTA_IDPRINT'"
                    rec = oConnection.ExecuteQuery(Query)
                    If Not rec.EOF Then
                        ' A non-numeric value keeps the printer id at 0, which later leaves
                        ' chkContoIdPrint unchecked.
                        If Not rec.Fields("valore").IsNull AndAlso IsNumeric(rec.Fields("valore").Value.ToString) Then
                            nOrdine_ContoDifferitoIdPrint = CType(rec.Fields("valore").Value.ToString, Long)
                        End If
                    End If
                    rec.Close()
                End If
            End If

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try


        ' Each radio is checked only on an exact match, so a stored state outside these values
        ' leaves its whole group unchecked.
        radioStatoRigaOrdineIni_SOSPESO.Checked = (cOrdine_StatoNuovaRiga = "IN_SOSPESO")
        radioStatoRigaOrdineIni_ORDINE.Checked = (cOrdine_StatoNuovaRiga = "IN_ORDINE")
        radioStatoRigaOrdineIni_SOSPESO_TURNO.Checked = (cOrdine_StatoNuovaRiga = "IN_SOSPESO_PER_TURNO")

        radioStatoRigaOrdine_PRODUZIONE.Checked = (cOrdine_StatoRigaordinata = "IN_PRODUZIONE")
        radioStatoRigaOrdine_CONSEGNATO.Checked = (cOrdine_StatoRigaordinata = "CONSEGNATO")

        ' When the value changes, assigning Checked raises the CheckedChanged handlers below,
        ' which enable or clear the dependent bill controls.
        chkContoImmediato.Checked = lOrdine_ContoImmediato
        chkContoDifferito.Checked = lOrdine_ContoDifferito
        chkContoRichiesta.Checked = lOrdine_ContoDifferitoRichiesta
        chkContoIdPrint.Checked = (nOrdine_ContoDifferitoIdPrint > 0)
        ' The printer list is loaded whatever the bill settings are, and each item holds its
        ' idprint. A failure here is ignored and leaves the combo empty or partly filled.
        cmbContoIdPrint.Items.Clear()
        Try
            Query = "select * from stampanti"
            rec = Connection.ExecuteQuery(Query)
            Do While Not rec.EOF
                Dim oItem As New ClassiInterfaccia.clsItemComboStandard(rec.Fields("idprint").Value, rec.Fields("nome").Value.ToString)
                cmbContoIdPrint.Items.Add(oItem)
                rec.MoveNext()
            Loop
            rec.Close()
        Catch ex As Exception

        End Try

        ' The saved printer and mode are shown only when deferred billing is on; otherwise these
        ' controls are left as the handlers set them.
        If lOrdine_ContoDifferito Then
            If nOrdine_ContoDifferitoIdPrint > 0 Then
                For Each oItem As ClassiInterfaccia.clsItemComboStandard In cmbContoIdPrint.Items
                    If oItem.Id = nOrdine_ContoDifferitoIdPrint Then
                        cmbContoIdPrint.SelectedItem = oItem
                        Exit For
                    End If
                Next
            Else
                cmbContoIdPrint.SelectedItem = Nothing
            End If

            Select Case cOrdine_ContoDifferitoModalita
                Case "DISABILITATO"
                    radioContoNoFreeWaitPay.Checked = False
                    radioContoFreeWaitPay.Checked = False
                Case "NON_LIBERARE_ATTENDI_PAGAMENTO"
                    radioContoNoFreeWaitPay.Checked = True
                    radioContoFreeWaitPay.Checked = False
                Case "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE"
                    radioContoNoFreeWaitPay.Checked = False
                    radioContoFreeWaitPay.Checked = True
                Case Else
                    radioContoNoFreeWaitPay.Checked = False
                    radioContoFreeWaitPay.Checked = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Unchecking deferred billing clears and disables everything that depends on it, and clearing
    ''' chkContoRichiesta also raises that box's own handler. Checking it again re-enables the
    ''' request box and the mode radios, while the printer box and combo are enabled only as far as
    ''' the boxes above them are checked.
    ''' </summary>
    Private Sub chkContoDifferito_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContoDifferito.CheckedChanged
        If Not chkContoDifferito.Checked Then
            chkContoRichiesta.Checked = False
            chkContoRichiesta.Enabled = False

            chkContoIdPrint.Checked = False
            chkContoIdPrint.Enabled = False
            cmbContoIdPrint.SelectedItem = Nothing
            cmbContoIdPrint.Enabled = False

            radioContoNoFreeWaitPay.Checked = False
            radioContoNoFreeWaitPay.Enabled = False

            radioContoFreeWaitPay.Checked = False
            radioContoFreeWaitPay.Enabled = False
        Else
            chkContoRichiesta.Enabled = True
            chkContoIdPrint.Enabled = chkContoRichiesta.Checked
            cmbContoIdPrint.Enabled = chkContoIdPrint.Checked
            radioContoNoFreeWaitPay.Enabled = True
            radioContoFreeWaitPay.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same cascade one level down: the printer box is usable only while bill requests
    ''' are on, and the combo only while the printer box is checked.
    ''' </summary>
    Private Sub chkContoRichiesta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContoRichiesta.CheckedChanged
        If Not chkContoRichiesta.Checked Then
            chkContoIdPrint.Checked = False
            chkContoIdPrint.Enabled = False
            cmbContoIdPrint.SelectedItem = Nothing
            cmbContoIdPrint.Enabled = False
        Else
            chkContoIdPrint.Enabled = True
            cmbContoIdPrint.Enabled = chkContoIdPrint.Checked
        End If
    End Sub

    ''' <summary>
    ''' Unchecking drops the selected printer, so no earlier printer stays chosen while the option
    ''' is off.
    ''' </summary>
    Private Sub chkContoIdPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContoIdPrint.CheckedChanged
        If Not chkContoIdPrint.Checked Then
            cmbContoIdPrint.SelectedItem = Nothing
            cmbContoIdPrint.Enabled = False
        Else
            cmbContoIdPrint.Enabled = True
        End If
    End Sub

#End Region

    Private Sub chkVariantiPAGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVariantiPAGA.Click
        ' Keeps the two variant pricing boxes opposite to each other. Unlike CheckedChanged, Click
        ' is not raised when Checked is set in code, so the two handlers do not trigger each
        ' other.
        chkVARIANTI_GRATIS.Checked = Not chkVariantiPAGA.Checked
    End Sub

    Private Sub chkVARIANTI_GRATIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVARIANTI_GRATIS.Click
        chkVariantiPAGA.Checked = Not chkVARIANTI_GRATIS.Checked
    End Sub

    Private Sub btnLayoutTagliValuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLayoutTagliValuta.Click
        ' Opens frmLayoutTagliValuta modally on the same connection and releases it once the user
        ' closes it.
        Dim frm As New frmLayoutTagliValuta(oConnection)
        frm.ShowDialog()
        frm.Close()
        frm.Dispose()
    End Sub

    Private Sub btnBrowseMobilePaths_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMobilePaths.Click
        ' Only a confirmed choice replaces the path; cancelling keeps the current text.
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtMobilePathSaveImages.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub txtDecIva_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDecIva.ValueChanged
        ' Keeps the displayed precision of txtPercIva equal to the chosen number of decimals; for
        ' example, a value of 2 shows a rate of 22 as 22.00.
        txtPercIva.DecimalPlaces = Convert.ToInt32(txtDecIva.Value)
    End Sub

    Private Sub btnUDMTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUDMTable.Click
        ' Opens frmUDM modally on the same connection and disposes of it afterwards.
        Dim frm As New frmUDM(oConnection)
        frm.ShowDialog()
        frm.Close()
        frm.Dispose()
    End Sub

#Region " TipoDocInvioEmail "
    ''' <summary>
    ''' Turns all e-mail setting editors on or off together. CaptureTipDocSendMailTextChanged
    ''' ignores events from editors while they are disabled.
    ''' </summary>
    Private Sub TipDocSendMailTextBoxEnabled(ByVal Enabled As Boolean)
        txtTipDocSendMail_MITT.Enabled = Enabled
        txtTipDocSendMail_DEST.Enabled = Enabled
        txtTipDocSendMail_SMTP.Enabled = Enabled
        txtTipDocSendMail_PORT.Enabled = Enabled
        txtTipDocSendMail_USER.Enabled = Enabled
        txtTipDocSendMail_PASSWORD.Enabled = Enabled
        chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Enabled = Enabled
        chkTipDocSendMail_ENABLE_SSL.Enabled = Enabled
        cmbTipDocSendMail_DELIVERY_METHOD.Enabled = Enabled
    End Sub
    ''' <summary>
    ''' Shows the e-mail settings of the document type selected in lstTipDocSendMail. The editors
    ''' are disabled and blanked first, so the change events raised while filling them do not write
    ''' partial values back into the item. They are re-enabled at the end, even with no selection or
    ''' after an error.
    ''' </summary>
    Private Sub CaptureTipDocSendMailSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TipDocSendMailTextBoxEnabled(False)
        txtTipDocSendMail_MITT.Text = ""
        txtTipDocSendMail_DEST.Text = ""
        txtTipDocSendMail_SMTP.Text = ""
        txtTipDocSendMail_PORT.Text = ""
        txtTipDocSendMail_USER.Text = ""
        txtTipDocSendMail_PASSWORD.Text = ""
        chkTipDocSendMail_ENABLE_SSL.Checked = False
        chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Checked = False
        cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem = Nothing


        If Not lstTipDocSendMail.SelectedItem Is Nothing Then
            Try
                Dim oClsTipDocSendMail As clsTipDocSendMail = lstTipDocSendMail.SelectedItem

                txtTipDocSendMail_MITT.Text = oClsTipDocSendMail.Mittente
                txtTipDocSendMail_DEST.Text = oClsTipDocSendMail.Destinatari
                txtTipDocSendMail_SMTP.Text = oClsTipDocSendMail.Smtp
                txtTipDocSendMail_PORT.Text = oClsTipDocSendMail.Porta.ToString
                txtTipDocSendMail_USER.Text = oClsTipDocSendMail.User
                txtTipDocSendMail_PASSWORD.Text = oClsTipDocSendMail.Password
                chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Checked = oClsTipDocSendMail.UseDeafultCredentials
                chkTipDocSendMail_ENABLE_SSL.Checked = oClsTipDocSendMail.EnableSsl
                ' The combo holds the delivery method names as strings, and any method other than
                ' the three listed is shown as Network.
                If oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.Network Then
                    cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem = "Network"
                ElseIf oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.PickupDirectoryFromIis Then
                    cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem = "PickupDirectoryFromIis"
                ElseIf oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory Then
                    cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem = "SpecifiedPickupDirectory"
                Else
                    cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem = "Network"
                End If


            Catch ex As Exception

            End Try
        End If
        TipDocSendMailTextBoxEnabled(True)
    End Sub
    ''' <summary>
    ''' Copies every editor back into the selected clsTipDocSendMail whenever one of them changes.
    ''' It does so only when the control raising the event is enabled, which skips the changes made
    ''' while a selection is loading.
    ''' </summary>
    Private Sub CaptureTipDocSendMailTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try


            If DirectCast(sender, Control).Enabled Then


                If Not lstTipDocSendMail.SelectedItem Is Nothing Then
                    Dim oClsTipDocSendMail As clsTipDocSendMail = lstTipDocSendMail.SelectedItem

                    oClsTipDocSendMail.Mittente = txtTipDocSendMail_MITT.Text
                    oClsTipDocSendMail.Destinatari = txtTipDocSendMail_DEST.Text
                    oClsTipDocSendMail.Smtp = txtTipDocSendMail_SMTP.Text
                    ' The port is updated only when the text is numeric; otherwise the previous
                    ' value is kept, so an empty box, for example, leaves Porta unchanged.
                    If IsNumeric(txtTipDocSendMail_PORT.Text) Then oClsTipDocSendMail.Porta = System.Int64.Parse(txtTipDocSendMail_PORT.Text)
                    oClsTipDocSendMail.User = txtTipDocSendMail_USER.Text
                    oClsTipDocSendMail.Password = txtTipDocSendMail_PASSWORD.Text
                    oClsTipDocSendMail.UseDeafultCredentials = chkTipDocSendMail_USE_DEAULT_CREDENTIALS.Checked
                    oClsTipDocSendMail.EnableSsl = chkTipDocSendMail_ENABLE_SSL.Checked
                    ' A missing or unrecognised delivery method is stored as Network, matching the
                    ' way the values are loaded.
                    If Not cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem Is Nothing Then
                        If cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem.ToString = "Network" Then
                            oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.Network
                        ElseIf cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem.ToString = "PickupDirectoryFromIis" Then
                            oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.PickupDirectoryFromIis
                        ElseIf cmbTipDocSendMail_DELIVERY_METHOD.SelectedItem.ToString = "SpecifiedPickupDirectory" Then
                            oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                        Else
                            oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.Network
                        End If
                    Else
                        oClsTipDocSendMail.DeliveryMethod = SmtpDeliveryMethod.Network
                    End If
               
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
