' Event handlers of the article edit form for the bar-code field, the gallery menu, coupon
' options, the validity dialog, supplier selection and the cost and markup summary. A supplier
' chosen in cmbFornitore goes through ImpostaFornitore, which looks up the type 1 price list for
' that supplier and currency, creates one on request, and then refreshes prices with
' InitPrezziDaSelezione. FillSezioneCalcoli compares the current sales list (anagrafica 0, type 0)
' with either the component cost totals or the selected supplier's list. Coupon handlers skip
' writes while LoadingArticolo is set. cmbFornitore is disabled whenever code changes its
' contents, so its handler ignores those changes.
Imports System.Text
Imports Priradex.Data
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiInterfaccia.Utility
Imports ClassiInterfaccia.frmBoxMenu
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica

Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

#Region " Gestione Connection "
#End Region

#Region " Gestione Proprietà Articolo "

#End Region

#Region " Eventi Keyboard "

    Private Sub txtBarCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarCode.GotFocus
        lInBarCode = True
        ShowGridModelloShort()
        ' The box grows from 163 to 252 (+89) and the panel shrinks from 403 to 314 (−89) while
        ' moving from 384 to 473, so the panel's right edge stays at 787. LostFocus must restore
        ' the same figures.
        With txtBarCode
            .Width = 252
        End With
        With pnlProperties
            .Width = 314
            .Left = 473
        End With
        txtBarCode.SelectAll()
    End Sub

    Private Sub txtBarCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarCode.LostFocus
        lInBarCode = False
        With txtBarCode
            .Width = 163
        End With
        With pnlProperties
            .Width = 403
            .Left = 384
        End With
    End Sub

    ''' <summary>
    ''' Bound to DoubleClick. A new bar code is generated only when the field is enabled and empty,
    ''' so an existing code is never replaced.
    ''' </summary>
    Private Sub txtBarCode_MouseDown(ByVal sender As Object, ByVal e As EventArgs) Handles txtBarCode.DoubleClick
        If txtBarCode.Enabled AndAlso txtBarCode.Text.Trim = "" Then
            txtBarCode.Text = clsArticolo.GetNewBarCode(Connection)
        End If
    End Sub

    Private Sub btnGalleria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGalleria.Click
        ' The menu is offered only for an article already stored (IdArticolo > 0). An unsaved
        ' article holding gallery images only gets a message with the image count.
        If (Not Articolo Is Nothing) AndAlso (Articolo.IdArticolo > 0) Then
            Dim olmo As New Collection
            Dim mm As BoxMsgBoxOptionMenu = New BoxMsgBoxOptionMenu("Galleria Immagini", "GALLERIA")
            olmo.Add(mm)
            mm = New BoxMsgBoxOptionMenu("Altri Contenuti", "CONTENUTI")
            olmo.Add(mm)
            mm = New BoxMsgBoxOptionMenu("Chiudi", "EXIT")
            olmo.Add(mm)
            Dim omm As New ClassiInterfaccia.frmBoxMenu
            Dim cResult As String
            ' cResult is the key of the chosen option. "EXIT" or any other result falls through
            ' both branches and does nothing.
            cResult = omm.MsgBoxMenu(False, "Menu:", "", olmo, True, Nothing, Nothing)
            omm.Close()
            omm.Dispose()

            If cResult = "GALLERIA" Then
                ' The gallery form gets the current image list. The list is replaced only on OK,
                ' so cancelling keeps the previous one.
                Dim ofrm As New frmGalleriaArticolo(oConnection, Articolo.IdArticolo, oListImageGallery)
                If ofrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    oListImageGallery = ofrm.ListImageGallery
                End If
                ofrm.Close()
                ofrm.Dispose()
            ElseIf cResult = "CONTENUTI" Then
                Dim ofrm As New frmAltriContenutiArticolo(Connection, Articolo.IdArticolo)
                ofrm.ShowDialog()
                ofrm.Close()
                ofrm.Dispose()
            End If
        ElseIf (Not Articolo Is Nothing) AndAlso (Articolo.IdArticolo = 0) AndAlso _
             (Not oListImageGallery Is Nothing) AndAlso (oListImageGallery.Count > 0) Then

            MessageInfo("La galleria contiene " & oListImageGallery.Count.ToString & " immagini, sarà modificabile dopo il salvataggio.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

        End If
    End Sub

    Private Sub btkVirtualKeyboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btkVirtualKeyboard.Click
        ViewKeyboard = Not ViewKeyboard
    End Sub


#End Region

#Region " Codici di Sconto "

#Region " IMPOSTA PARAMETRI COUPON "

    Private Sub chkCouponArticolo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCouponArticolo.CheckedChanged
        If Not LoadingArticolo Then

            ' Unchecking the coupon disables both inputs and zeroes them. Those resets then store
            ' zero in Articolo through the inputs' own change handlers.
            Me.Articolo.EmettereCouponInScontrino = chkCouponArticolo.Checked
            NumericUpDownCoupon.Enabled = chkCouponArticolo.Checked
            txtValCoupon.Enabled = chkCouponArticolo.Checked

            If chkCouponArticolo.Checked = False Then
                NumericUpDownCoupon.Value = 0
                txtValCoupon.Number = 0
            End If
        End If
    End Sub

    Private Sub NumericUpDownCoupon_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDownCoupon.ValueChanged
        If Not LoadingArticolo Then
            If Not Articolo Is Nothing Then
                ' Percentage and fixed value exclude each other: entering 10 here zeroes
                ' txtValCoupon, and its TextChanged handler then stores 0 as ValCouponInScontrino.
                Articolo.PercCouponInScontrino = NumericUpDownCoupon.Value
            End If
            If NumericUpDownCoupon.Value > 0 Then
                txtValCoupon.Number = 0
            End If
        End If
    End Sub

    Private Sub txtValCoupon_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValCoupon.TextChanged
        If Not LoadingArticolo Then
            If Not Articolo Is Nothing Then
                Articolo.ValCouponInScontrino = txtValCoupon.Number
            End If
            ' Mirror of the percentage rule: a positive fixed value resets the percentage to 0.
            If txtValCoupon.Number > 0 Then
                NumericUpDownCoupon.Value = 0
            End If
        End If
    End Sub

#End Region

#End Region

#Region " Frequenza di Vendita "

    Private Sub btnValiditaArticolo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValiditaArticolo.Click
        If oArticolo Is Nothing Then Exit Sub
        Dim ofrmValidita As New frmValiditaOggetto
        ' The dialog edits the value returned by Clone. Only on OK is the dialog's Validita cloned
        ' back into the article, and the tooltip is updated then too.
        If Not oArticolo.ValiditaArticolo Is Nothing Then
            ofrmValidita.Validita = oArticolo.ValiditaArticolo.Clone
        Else
            ofrmValidita.Validita = New ClassiArticolo.ClassiArticoli.clsValiditaOggetto
        End If
        If ofrmValidita.ShowDialog() = Windows.Forms.DialogResult.OK Then
            oArticolo.ValiditaArticolo = ofrmValidita.Validita.Clone
            ' The tooltip shows the validity description, or an empty string when the article has
            ' no validity.
            ToolTipEditArticolo.SetToolTip(btnValiditaArticolo, IIf(Not oArticolo Is Nothing AndAlso Not oArticolo.ValiditaArticolo Is Nothing, _
                                                                   oArticolo.ValiditaArticolo.GetDescrizione, ""))
        End If
        ofrmValidita.Close()
        ofrmValidita.Dispose()
    End Sub

#End Region

#Region " Prezzi Articolo "

    Private Sub cmbFornitore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFornitore.SelectedIndexChanged
        ' Selection changes made while the combo is disabled are ignored here. A currency must
        ' also be selected, because ImpostaFornitore reads it unchecked.
        If cmbFornitore.Enabled AndAlso Not cmbFornitore.SelectedItem Is Nothing AndAlso Not cmbValuta.SelectedItem Is Nothing Then
            Dim nIdFornitore As Long = CType(CType(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id, Long)
            Dim cDsFornitore As String = CType(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Text
            ' Focus moves on only when ImpostaFornitore returns True, which happens only when it
            ' has just created a list. Otherwise it goes to the gross cost box, or to the VAT
            ' combo when the cost box is disabled.
            If ImpostaFornitore(nIdFornitore, cDsFornitore, True) Then
                If txtCostoLordo.Enabled Then
                    txtCostoLordo.Focus()
                ElseIf cmbIVACosto.Enabled Then
                    cmbIVACosto.Focus()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns True only when a new purchase list was added. An existing list, or a refused
    ''' creation, returns False, but prices are refreshed in every path.
    ''' </summary>
    Private Function ImpostaFornitore(ByVal nIdFornitore As Long, ByVal cDsFornitore As String, ByVal AskCreateListinoFornitore As Boolean) As Boolean
        ImpostaFornitore = False
        Dim cIdValuta As String = CType(cmbValuta.SelectedItem, ClassiArticolo.ClassiArticoli.clsValuta).IdValuta
        Dim oListino As ClassiArticolo.ClassiArticoli.clsListinoArticolo = GetListinoArticoloFromAnagrafica(nIdFornitore, 1, cIdValuta)
        If oListino Is Nothing Then

            ' When AskCreateListinoFornitore is False the list is created without asking.
            If Not AskCreateListinoFornitore OrElse _
               ClassiInterfaccia.BoxMsgBox.Message("Creare un nuovo listino di Acquisto per il fornitore " & cDsFornitore & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                ' Remembering the supplier lets a later refusal restore this selection.
                oOldFornitoreSelected = CType(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard)

                Dim oList As New ClassiArticolo.ClassiArticoli.clsListinoArticolo(0, _
                                                                                  1, _
                                                                                  nIdFornitore, _
                                                                                  0, _
                                                                                  cIdValuta, _
                                                                                  Connection)
                Articolo.ListiniArticolo.Add(oList)

                ' A positive CostoLordoProposto is passed to ModificaListinoArticolo with mode 2.
                ' Otherwise mode 1 with a zero cost is used.
                If Me.CostoLordoProposto > 0 Then
                    ModificaListinoArticolo(1, nIdFornitore, 2, CostoLordoProposto)
                Else
                    ModificaListinoArticolo(1, nIdFornitore, 1, 0)
                End If

                InitPrezziDaSelezione(Nothing)
                ImpostaFornitore = True
            Else
                ' On refusal the combo is disabled so that resetting it to the previous supplier,
                ' or to none, does not run the handler and ask again.
                cmbFornitore.Enabled = False
                cmbFornitore.SelectedItem = Nothing
                If Not oOldFornitoreSelected Is Nothing Then
                    cmbFornitore.SelectedItem = oOldFornitoreSelected
                End If
                cmbFornitore.Enabled = True
                InitPrezziDaSelezione(Nothing)
            End If
        Else
            InitPrezziDaSelezione(Nothing)
        End If
    End Function

    ''' <summary>
    ''' Returns the lowest category id of type 'FO'. The MIN aggregate yields one row even when no
    ''' category matches, and NVL turns that into 0. Any database error also leaves 0.
    ''' </summary>
    Private Function GetIdcategoriaFornitore() As Long
        GetIdcategoriaFornitore = 0
        Try
            Dim cSQL As String = "SELECT NVL(MIN(IDCATEGORIA),0) AS IDCATEGORIA FROM CATEGORIA_ANAGRAFICA WHERE TIPO_ANAGRAFICA = 'FO'"
            Dim orec As IRecordSet = Connection.ExecuteQuery(cSQL)
            If Not orec.EOF AndAlso Not orec.Fields("idcategoria").IsNull Then
                GetIdcategoriaFornitore = orec.Fields("idcategoria").Value
            End If
            orec.Close()
        Catch ex As Exception
            'Errore non gestito
        End Try
    End Function

    Private Sub btnFornitore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFornitore.Click
        If btnFornitore.Enabled Then

            Dim nIdfornitoreSelect As Long = -1
            Dim nIdcategoria As Long = GetIdcategoriaFornitore()

            ' lSearch stays True when the FLG_EDIT_ANAGRAFICA row is missing or the query fails.
            ' It becomes False when the stored value is anything other than "ABILITATO".
            Dim lSearch As Boolean = True

            Try
                Dim cn = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
                Dim orec As IRecordSet = Connection.ExecuteQuery(cn)

                If Not orec.EOF AndAlso Not orec.Fields("VALORE").IsNull Then
                    lSearch = ((orec.Fields("VALORE").Value).ToString = "ABILITATO")

                End If
                orec.Close()
            Catch ex As Exception

            End Try

            Dim ofrm As New frmAnagrafica(Connection, lSearch)

            ' The supplier-category filter is applied only when such a category exists (id > 0).
            If nIdcategoria > 0 Then
                ofrm.StartFilterName = "IDCATEGORIA"
                ofrm.StartFilterValue = nIdcategoria
            End If

            ofrm.IsSigleSelect = True

            If ofrm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Only a confirmed, positive selection is kept. Cancel leaves -1, so no supplier
                ' is selected below.
                If ofrm.IdAnagraficaSelected > 0 Then
                    nIdfornitoreSelect = ofrm.IdAnagraficaSelected
                End If
            End If

            ofrm.Close()
            ofrm.Dispose()

            ' The list is reloaded after every dialog, since the dialog may have added new
            ' parties. Clearing is required because InitListaFornitori loads only into an empty
            ' combo, and disabling keeps the cleared selection from reaching the handler.
            cmbFornitore.Enabled = False
            cmbFornitore.Items.Clear()
            InitListaFornitori()
            cmbFornitore.Enabled = True

            If (nIdfornitoreSelect <> -1) Then
                ' Items are matched by Id. The combo is enabled again here, so setting
                ' SelectedItem runs cmbFornitore_SelectedIndexChanged and ImpostaFornitore for the
                ' new supplier.
                For Each off As ClassiInterfaccia.clsItemComboStandard In cmbFornitore.Items
                    If off.Id = nIdfornitoreSelect Then
                        cmbFornitore.SelectedItem = off
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub


    Private Sub InitListaFornitori()
        ' Loading happens only into an empty combo, so callers must clear it first to refresh.
        If cmbFornitore.Items.Count = 0 Then
            Try
                Dim cSQL As New StringBuilder
                cSQL.Append("SELECT") 'NOSONAR
                cSQL.Append(" ANAGRAFICA.IDANAGRAFICA,")
                cSQL.Append(" ANAGRAFICA.DESCR")
                cSQL.Append(" FROM")
                cSQL.Append(" ANAGRAFICA, CATEGORIA_ANAGRAFICA,")
                ' The subquery finds parties with a type 1 list row for this article whose list
                ' has state 0 and a validity window covering SYSDATE (an open end date counts as
                ' valid).
                cSQL.Append(" (SELECT DISTINCT LISTINI_ARTICOLI.IDANAGRAFICA ") 'NOSONAR
                cSQL.Append("  FROM ")
                cSQL.Append("  LISTINI_ARTICOLI, LISTINO")
                cSQL.Append("  WHERE")
                cSQL.Append("  LISTINI_ARTICOLI.IDARTICOLO = :pIDARTICOLO")
                cSQL.Append("  AND")
                cSQL.Append("  LISTINI_ARTICOLI.IDTIPO_LISTINO = 1")
                cSQL.Append("  AND")
                cSQL.Append("  LISTINI_ARTICOLI.IDANAGRAFICA > 0")
                cSQL.Append("  AND")
                cSQL.Append("  LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO")
                cSQL.Append("  AND")
                cSQL.Append("  LISTINO.IDSTATO = 0")
                cSQL.Append("  AND LISTINO.INIZIO_IDPREZZO <= SYSDATE AND (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)") 'NOSONAR
                cSQL.Append(") COSTI")
                cSQL.Append(" WHERE ")
                ' The (+) outer join keeps every party with a category, not just those with costs.
                ' The ordering puts parties with a current cost first, then 'FO', 'CF' and other
                ' category types, then description. So a 'CF' party with a cost sorts before an
                ' 'FO' party without one.
                cSQL.Append(" ANAGRAFICA.IDCATEGORIA = CATEGORIA_ANAGRAFICA.IDCATEGORIA AND ANAGRAFICA.IDANAGRAFICA = COSTI.IDANAGRAFICA(+)")
                cSQL.Append(" ORDER BY")
                cSQL.Append(" DECODE(COSTI.IDANAGRAFICA, NULL, 1, 0),")
                cSQL.Append(" DECODE(CATEGORIA_ANAGRAFICA.TIPO_ANAGRAFICA, 'FO', 0, 'CF', 1, 2),")
                cSQL.Append(" ANAGRAFICA.DESCR")

                Dim oRec As IRecordSet

                ' With no article the parameter is 0.
                oRec = oConnection.ExecuteQuery(cSQL.ToString, New clsParameters(":pIDARTICOLO", IIf(Not Articolo Is Nothing, Articolo.IdArticolo, 0)))

                Do While Not oRec.EOF
                    ' If an error occurs partway through, it is swallowed and the combo keeps the
                    ' rows already added.
                    cmbFornitore.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oRec.Fields("idanagrafica").Value, oRec.Fields("descr").Value.ToString))
                    oRec.MoveNext()
                Loop
                oRec.Close()
            Catch ex As Exception
                'Errore non gestito
            End Try
        End If
    End Sub

    Private Sub FillSezioneCalcoli()
        Dim cIdValuta As String = ""
        Dim cValuta As String = ""
        ' The labels start at zero text, which is what stays on screen when there is no currency,
        ' no current sales list or no purchase data.
        lblCOGS_PERC.Text = "0,00%"
        lblRICARICO_PERC.Text = "0,00%"
        lblRICARICO_VAL.Text = "0,00"
        Try

            If Not cmbValuta.SelectedItem Is Nothing Then
                cIdValuta = CType(cmbValuta.SelectedItem, ClassiArticolo.ClassiArticoli.clsValuta).IdValuta
                cValuta = CType(cmbValuta.SelectedItem, ClassiArticolo.ClassiArticoli.clsValuta).Simbolo
            End If
            If cIdValuta <> "" Then
                Dim oListinoVendita As clsListino = GetListinoCorrenteFromAnagrafica(0, 0, cIdValuta)
                If Not oListinoVendita Is Nothing Then
                    ' Stock tracking combined with an unload cause of type "C" switches the
                    ' comparison to the form's component cost totals. Otherwise the selected
                    ' supplier's purchase list is used.
                    If chkGIACENZA.Checked AndAlso Not cmbScarico.SelectedItem Is Nothing AndAlso Not CType(cmbScarico.SelectedItem, clsTipoCausale).Scarico Is Nothing AndAlso _
                      CType(cmbScarico.SelectedItem, clsTipoCausale).Scarico.Tipo = "C" Then

                        If oListinoVendita.Netto > 0 AndAlso nTotNettoComponenti > 0 Then
                            ' COGS percentage is net cost over net sale price. For example,
                            ' components at 30 net against a sale at 120 net show 25.00%.
                            Dim perc_cogs As Decimal = nTotNettoComponenti / oListinoVendita.Netto * 100
                            lblCOGS_PERC.Text = perc_cogs.ToString("##0.00") & "%"
                        End If

                        ' Markup is gross sale minus gross cost, shown even when the cost is zero.
                        ' The percentage is relative to cost and needs a positive cost: a sale at
                        ' 150 gross over costs of 100 gives 50.00 and 50.00%.
                        Dim nRicaricoVal As Decimal = oListinoVendita.Lordo - nTotLordoComponenti
                        lblRICARICO_VAL.Text = nRicaricoVal.ToString("#,##0.00") & " " & cValuta

                        Dim nRicvaricoPerc As Decimal = 0
                        If nTotLordoComponenti > 0 Then
                            nRicvaricoPerc = nRicaricoVal / nTotLordoComponenti * 100
                            lblRICARICO_PERC.Text = nRicvaricoPerc.ToString("##0.00") & "%"
                        End If

                    ElseIf Not cmbFornitore.SelectedItem Is Nothing Then
                        Dim nIdfornitore As Long = CType(CType(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id, Long)
                        Dim oListinoAcquisto As clsListino = GetListinoCorrenteFromAnagrafica(nIdfornitore, 1, cIdValuta)
                        If Not oListinoAcquisto Is Nothing Then
                            ' The percentage is shown only when the sales net and the purchase
                            ' gross are both positive. The division uses the purchase net.
                            If oListinoVendita.Netto > 0 AndAlso oListinoAcquisto.Lordo > 0 Then
                                Dim perc_cogs As Decimal = oListinoAcquisto.Netto / oListinoVendita.Netto * 100
                                lblCOGS_PERC.Text = perc_cogs.ToString("##0.00") & "%"
                            End If

                            Dim nRicaricoVal As Decimal = oListinoVendita.Lordo - oListinoAcquisto.Lordo
                            lblRICARICO_VAL.Text = nRicaricoVal.ToString("#,##0.00") & " " & cValuta

                            Dim nRicvaricoPerc As Decimal = 0
                            ' The same markup rule as the component branch, relative to the
                            ' supplier's gross cost.
                            If oListinoAcquisto.Lordo > 0 Then
                                nRicvaricoPerc = nRicaricoVal / oListinoAcquisto.Lordo * 100
                                lblRICARICO_PERC.Text = nRicvaricoPerc.ToString("##0.00") & "%"
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both totals are reset first, so a missing article, a failed load or an error in the first
    ''' query yields zero. An error later keeps the sums already added.
    ''' </summary>
    Private Sub CalcCostiComponenti(ByRef nTotLordoComponenti As Decimal, ByRef nTotNettoComponenti As Decimal)
        nTotLordoComponenti = 0
        nTotNettoComponenti = 0
        Try
            ' The bill of materials is loaded only on first use.
            If Articolo.DistintaBase Is Nothing Then
                Articolo.LoadDistintaBase(Articolo.GetIdDistintaBase)
            End If
            If Not Articolo.DistintaBase Is Nothing AndAlso _
               Not Articolo.DistintaBase.Componenti Is Nothing Then
                For Each owm As ClassiArticolo.ClassiArticoli.clsRigaDistintaBase In Articolo.DistintaBase.Componenti
                    Dim cSQL As New StringBuilder
                    cSQL.Append("select ")
                    ' Each component's current cost is scaled by its quantity and by 10 to the
                    ' power of the row's scale minus the cost's scale. A cost of 1.50, quantity 2,
                    ' row scale 3 and cost scale 0 gives 1.50 × 2 × 1000 = 3000.
                    cSQL.Append(" nvl(costo_lordo,0) * :pQTA * POWER(10, :pSCALA_UDM - scala_udm) as costo_lordo,")
                    cSQL.Append(" nvl(costo_netto,0) * :pQTA * POWER(10, :pSCALA_UDM - scala_udm) as costo_netto")
                    cSQL.Append(" from table(f_table_costo_articolo(:pIDARTICOLO, sysdate))")

                    Dim oParameters As New clsParameters
                    oParameters.Add(New clsParameter(":pIDARTICOLO", owm.IdArticolo))
                    oParameters.Add(New clsParameter(":pQTA", owm.Qta))
                    oParameters.Add(New clsParameter(":pSCALA_UDM", owm.ScalaUdm.ScalaUdm))
                    Dim orec As IRecordSet = oConnection.ExecuteQuery(cSQL.ToString, oParameters)

                    If Not orec.EOF Then
                        Do While Not orec.EOF

                            ' Every row returned for a component is added to the totals.
                            nTotLordoComponenti += orec.Fields("costo_lordo").Value
                            nTotNettoComponenti += orec.Fields("costo_netto").Value
                            orec.MoveNext()
                        Loop
                    End If
                    orec.Close()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " View Costi Articolo "

    Private Sub lblRicarico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRicarico.Click
        ViewDettaglioCogs()
    End Sub

    Private Sub lblCOGS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCOGS.Click
        ViewDettaglioCogs()
    End Sub

    Private Sub lblRICARICO_PERC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRICARICO_PERC.Click
        ViewDettaglioCogs()
    End Sub

    Private Sub lblCOGS_PERC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCOGS_PERC.Click
        ViewDettaglioCogs()
    End Sub

    Private Sub lblRICARICO_VAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRICARICO_VAL.Click
        ViewDettaglioCogs()
    End Sub

    Private Sub ViewDettaglioCogs()
        ' Only a stored article with a loaded price-list collection opens the detail. The
        ' component totals are recomputed on every opening rather than taken from the form.
        If Not Articolo Is Nothing AndAlso Articolo.IdArticolo > 0 AndAlso Not Articolo.ListiniArticolo Is Nothing Then
            Dim nTotLordoComponenti As Decimal = 0
            Dim nTotNettoComponenti As Decimal = 0
            CalcCostiComponenti(nTotLordoComponenti, nTotNettoComponenti)
            Dim oFrmView As New frmDettaglioCogsArticolo(oConnection, oArticolo, nTotLordoComponenti, nTotNettoComponenti)
            oFrmView.ShowDialog()
            oFrmView.Close()
            oFrmView.Dispose()
        End If
    End Sub

#End Region

#Region " Codici Sconto "

    Private Sub btnCodiciSconto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCodiciSconto.Click

        ' The timer is paused while the dialog is open. It restarts only if at least one enabled
        ' discount code exists after editing, whether the dialog was confirmed or cancelled.
        TimerCodiciSconto.Stop()

        Dim frmSconti As New frmCodiciScontoArticolo(Articolo)
        If frmSconti.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Discount codes are replaced only on OK.
            Articolo.CodiciSconto = frmSconti.EditedScontiArticolo
        End If
        frmSconti.Close()
        frmSconti.Dispose()

        If ExistAlmenoUnCodiceScontoAbilitato() Then
            TimerCodiciSconto.Start()
        End If
    End Sub

#End Region

#Region " Paramentri Giacenza "

    Private Sub btnParametriGiacenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParametriGiacenza.Click
        ' The flags panel is placed at a fixed position and size and brought above the other
        ' controls. It is hidden again only by btnHideFlagsGiacenza.
        pnlFlagsGiacenza.Location = New Point(4, 15)
        pnlFlagsGiacenza.Size = New Size(335, 116)
        pnlFlagsGiacenza.Visible = True
        pnlFlagsGiacenza.BringToFront()
    End Sub

    Private Sub btnHideFlagsGiacenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideFlagsGiacenza.Click
        pnlFlagsGiacenza.Visible = False
    End Sub

#End Region

End Class
