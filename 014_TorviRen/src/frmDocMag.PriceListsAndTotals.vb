' Finds or builds the price list entries that feed the rows of the document grid, and works out
' row totals with two discounts applied one after the other. It also handles row deletion, abort
' and Enter-key navigation in that grid. GetListino, GetListinoDaNetto and GetListinoDaLordo all
' resolve the article's price list for one registry entry through GetListinoArticolo. That match
' uses the document's default list type. When nothing fits, new in-memory entries are created and
' added to the article's own collections, but only when lCanEditListino allows it or the amount
' comes from the caller. SetRow_LISTINO writes a chosen clsListino into the row cells and then
' calls SetRow_TOTALI, which recomputes the totals purely from the row's cell values.
Imports ClassiArticolo.ClassiArticoli

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Returns the article's price list whose list type equals oDocumento.IdTipoListinoDefault and
    ''' whose registry id equals the given registry's id. The first match wins. Returns Nothing for
    ''' a null article, or when nothing matches and lCanEditListino is off.
    ''' </summary>
    Private Function GetListinoArticolo(ByVal oArticolo As clsArticolo, ByVal oAnagraficaArticolo As clsAnagrafica) As clsListinoArticolo
        Dim oListinoArticolo As clsListinoArticolo = Nothing
        If oArticolo IsNot Nothing Then
            ' The collection is created on the article itself, so the loop below and the later Add
            ' both work, and later calls see the same collection.
            If oArticolo.ListiniArticolo Is Nothing Then
                oArticolo.ListiniArticolo = New Collection
            End If
            For Each oListinoArticoloTmp As clsListinoArticolo In oArticolo.ListiniArticolo
                If oListinoArticoloTmp.TipoListino IsNot Nothing AndAlso oListinoArticoloTmp.TipoListino.IdTipoListino = oDocumento.IdTipoListinoDefault AndAlso oListinoArticoloTmp.IdAnagrafica = oAnagraficaArticolo.IdAnagrafica Then
                    oListinoArticolo = oListinoArticoloTmp
                    Exit For
                End If
            Next
            ' The new list is built with id 0 and the list type from GetIdTipoListinoDocumento,
            ' not the IdTipoListinoDefault used in the search. It is added to the article so it
            ' travels with the article's data.
            If oListinoArticolo Is Nothing AndAlso lCanEditListino Then
                oListinoArticolo = New clsListinoArticolo(0, GetIdTipoListinoDocumento, oAnagraficaArticolo.IdAnagrafica, 0, Documento.Valuta)

                ' A zero discount object is attached so the new list carries a discount instance.
                oListinoArticolo.Sconto = New clsScontoListino(0, 0, Connection)

                oListinoArticolo.Connection = Connection
                oListinoArticolo.IdArticolo = oArticolo.IdArticolo
                oArticolo.ListiniArticolo.Add(oListinoArticolo)
            End If
        End If
        Return oListinoArticolo
    End Function

    ''' <summary>
    ''' Returns the price to show for the article. A positive nIdPrezzo picks a specific price by
    ''' its id; otherwise the current price of the registry's list is used. For document types 32,
    ''' 38 and 22, the id is replaced by one found through the registry's lists.
    ''' </summary>
    Private Function GetListino(ByVal oArticolo As clsArticolo, ByVal oAnagrafica As clsAnagrafica, Optional ByVal nIdPrezzo As Int64 = 0) As clsListino
        Dim oListinoEscluso As clsListino = Nothing
        Dim oListinoArticoloEscluso As clsListinoArticolo
        If oArticolo IsNot Nothing Then

            If Me.oDocumento IsNot Nothing AndAlso Me.oDocumento.TipoDocumento IsNot Nothing AndAlso
                (Me.oDocumento.TipoDocumento.IdTipoDocumento = 32 OrElse
                 Me.oDocumento.TipoDocumento.IdTipoDocumento = 38 OrElse
                 Me.oDocumento.TipoDocumento.IdTipoDocumento = 22) Then

                If oAnagrafica IsNot Nothing Then
                    Dim nIdPrezzoEscluso As Int64 = 0
                    ' For a registry recognised by CheckIdAnagraficaIsFiliale, the list of the
                    ' article's default supplier is tried first. The loop does not stop on a
                    ' match, so the last matching list that has a current price sets the id.
                    If CheckIdAnagraficaIsFiliale(oAnagrafica.IdAnagrafica) = True Then
                        If oArticolo.IdFornitoreDefault > 0 Then
                            For Each oListinoArticoloCiclo As clsListinoArticolo In oArticolo.ListiniArticolo
                                If oListinoArticoloCiclo.TipoListino IsNot Nothing AndAlso oListinoArticoloCiclo.TipoListino.IdTipoListino = Me.oDocumento.IdTipoListinoDefault AndAlso oListinoArticoloCiclo.IdAnagrafica = oArticolo.IdFornitoreDefault Then
                                    oListinoEscluso = oListinoArticoloCiclo.GetCurrentListino
                                    If oListinoEscluso IsNot Nothing Then

                                        nIdPrezzoEscluso = oListinoEscluso.IdPrezzo
                                    End If
                                End If
                            Next
                        End If
                        ' Fallback when the supplier gave no id: any list of the default type is
                        ' accepted, whatever its registry, and again the last one with a current
                        ' price wins.
                        If nIdPrezzoEscluso = 0 Then
                            For Each oListinoArticoloCiclo As clsListinoArticolo In oArticolo.ListiniArticolo
                                If oListinoArticoloCiclo.TipoListino IsNot Nothing AndAlso oListinoArticoloCiclo.TipoListino.IdTipoListino = Me.oDocumento.IdTipoListinoDefault Then
                                    oListinoEscluso = oListinoArticoloCiclo.GetCurrentListino
                                    If oListinoEscluso IsNot Nothing Then

                                        nIdPrezzoEscluso = oListinoEscluso.IdPrezzo
                                    End If
                                End If
                            Next
                        End If
                    Else
                        'Se viene scelto un articolo/servizio e il richiedente non è una filiale, allora prende come prezzo
                        'il prezzo correlato all'anagrafica
                        For Each oListinoArticoloCiclo As clsListinoArticolo In oArticolo.ListiniArticolo
                            ' Only lists belonging to the requesting registry are considered here.
                            ' Example: its list has a current price with IdPrezzo 15, so nIdPrezzo
                            ' becomes 15 and the scan below returns that clsListino.
                            If oListinoArticoloCiclo.TipoListino IsNot Nothing AndAlso oListinoArticoloCiclo.TipoListino.IdTipoListino = Me.oDocumento.IdTipoListinoDefault AndAlso oListinoArticoloCiclo.IdAnagrafica = oAnagrafica.IdAnagrafica Then
                                oListinoEscluso = oListinoArticoloCiclo.GetCurrentListino
                                If oListinoEscluso IsNot Nothing Then

                                    nIdPrezzoEscluso = oListinoEscluso.IdPrezzo
                                End If
                            End If
                        Next
                    End If
                    ' The caller's nIdPrezzo is overridden only when a positive id was found.
                    ' Otherwise it keeps the value passed in.
                    If nIdPrezzoEscluso > 0 Then
                        nIdPrezzo = nIdPrezzoEscluso
                    End If
                End If
            End If

            ' Exit For leaves only the inner loop, so the scan continues over the remaining
            ' article lists. A later list holding a price with the same id replaces the earlier
            ' match.
            If nIdPrezzo > 0 Then
                For Each oListinoArticolo As clsListinoArticolo In oArticolo.ListiniArticolo
                    For Each oListino As clsListino In oListinoArticolo.Listini
                        If oListino.IdPrezzo = nIdPrezzo Then
                            oListinoEscluso = oListino
                            Exit For
                        End If
                    Next
                Next
            End If

            ' When there is no id, or the id matched no price, the result is rebuilt from the
            ' registry's list. Any object picked up in the filiale search is discarded.
            If nIdPrezzo = 0 OrElse oListinoEscluso Is Nothing Then

                    oListinoArticoloEscluso = GetListinoArticolo(oArticolo, oAnagrafica)
                    If oListinoArticoloEscluso IsNot Nothing Then
                        ' Takes the price valid at the current date and time from the list chosen
                        ' by GetListinoArticolo.
                        oListinoEscluso = oListinoArticoloEscluso.GetCurrentListino(GetDataOraCorrente())
                        ' A blank price is created only when editing is allowed. It has the
                        ' default VAT, zero amounts, one unit and the list's type, and it is added
                        ' to that list so later lookups can find it.
                        If oListinoEscluso Is Nothing AndAlso lCanEditListino Then

                            Dim oIvaDefault As clsIVA = clsIVA.GetIvaDefault(Connection)

                            oListinoEscluso = New clsListino(0, oIvaDefault.IdIva, 0, 0, Connection)

                            oListinoEscluso.TipoListino = New clsTipoListino(oListinoArticoloEscluso.TipoListino.IdTipoListino, Me.Connection)

                            oListinoEscluso.QtaUni = 1

                            oListinoArticoloEscluso.Listini.Add(oListinoEscluso)
                        End If
                    End If

            End If
        End If
        Return oListinoEscluso
    End Function

    ''' <summary>
    ''' Resolves a price from a net amount and VAT id. The order is: an existing current price with
    ''' that VAT and net; else the current price with IdPrezzo zero, overwritten with these values;
    ''' else a new price added to the list.
    ''' </summary>
    Private Function GetListinoDaNetto(ByVal oArticolo As clsArticolo, ByVal oAnagrafica As clsAnagrafica, ByVal nImponibile As Decimal, ByVal nIdIva As Int64) As clsListino
        Dim oListinoEscluso As clsListino = Nothing
        Dim oListinoArticoloEscluso As clsListinoArticolo = Nothing
        If oArticolo IsNot Nothing Then
            oListinoArticoloEscluso = GetListinoArticolo(oArticolo, oAnagrafica)
            If oListinoArticoloEscluso IsNot Nothing Then
                oListinoEscluso = oListinoArticoloEscluso.GetCurrentListinoIVAeNetto(nIdIva, nImponibile, GetDataOraCorrente())
                If oListinoEscluso Is Nothing Then
                    ' The IdPrezzo-zero entry is changed in place. The same object already in the
                    ' list gets the new net, VAT and a gross recomputed by CalcImporto with the
                    ' VAT's rounding.
                    oListinoEscluso = oListinoArticoloEscluso.GetCurrentListinoIdPrezzoZero(GetDataOraCorrente())
                    If oListinoEscluso IsNot Nothing Then
                        oListinoEscluso.Netto = nImponibile
                        oListinoEscluso.Iva = New clsIVA(nIdIva, Me.Connection, False)
                        oListinoEscluso.Lordo = oListinoEscluso.Iva.CalcImporto(oListinoEscluso.Netto, oListinoEscluso.Iva.Arrotondamento)
                    End If
                End If

                ' This is reached when the article list exists but holds no usable price. Unlike
                ' the branch above, it uses the default VAT, not nIdIva, for gross and tax.
                If oListinoEscluso Is Nothing Then

                    Dim oIvaDefault As clsIVA = clsIVA.GetIvaDefault(Connection)

                    Dim nImponibileTmp As Decimal = nImponibile
                    Dim nImportoTmp As Decimal = oIvaDefault.CalcImporto(nImponibile, oIvaDefault.Arrotondamento)
                    Dim nIvaTmp As Decimal = oIvaDefault.CalcIva(nImponibile, oIvaDefault.Arrotondamento)
                    oListinoEscluso = New clsListino(nImponibileTmp, oIvaDefault.IdIva, nImportoTmp, nIvaTmp, Connection)
                    ' TipoListino is set from the article list and then replaced two lines below
                    ' by GetIdTipoListinoDocumento. The second value is the one kept.
                    oListinoEscluso.TipoListino = New clsTipoListino(oListinoArticoloEscluso.TipoListino.IdTipoListino, Me.Connection)
                    oListinoEscluso.QtaUni = 1
                    ' The start of validity is stamped with the current date and time, so the new
                    ' price counts as current for later lookups made at that moment.
                    oListinoEscluso.InizioIdPrezzo = GetDataOraCorrente()
                    oListinoEscluso.TipoListino = New clsTipoListino(Me.GetIdTipoListinoDocumento, Me.Connection)

                    oListinoEscluso.Connection = Me.Connection
                    oListinoArticoloEscluso.Listini.Add(oListinoEscluso)
                End If
            End If
        End If
        Return oListinoEscluso
    End Function

    ''' <summary>
    ''' Mirrors GetListinoDaNetto but starts from a gross amount. The net is derived from the gross,
    ''' and the tax is computed on that derived net.
    ''' </summary>
    Private Function GetListinoDaLordo(ByVal oArticolo As clsArticolo, ByVal oAnagrafica As clsAnagrafica, ByVal nImporto As Decimal, ByVal nIdIva As Int64) As clsListino
        Dim oListinoEscluso As clsListino = Nothing
        Dim oListinoArticoloEscluso As clsListinoArticolo = Nothing
        If oArticolo IsNot Nothing Then
            oListinoArticoloEscluso = GetListinoArticolo(oArticolo, oAnagrafica)
            If oListinoArticoloEscluso IsNot Nothing Then
                oListinoEscluso = oListinoArticoloEscluso.GetCurrentListinoIVAeLordo(nIdIva, nImporto, GetDataOraCorrente())
                If oListinoEscluso Is Nothing Then
                    oListinoEscluso = oListinoArticoloEscluso.GetCurrentListinoIdPrezzoZero(GetDataOraCorrente())
                    If oListinoEscluso IsNot Nothing Then
                        oListinoEscluso.Lordo = nImporto
                        oListinoEscluso.Iva = New clsIVA(nIdIva, Me.Connection, False)
                        ' The net comes from CalcImponibile on the gross with the VAT's rounding,
                        ' so net and gross stay consistent with the given VAT.
                        oListinoEscluso.Netto = oListinoEscluso.Iva.CalcImponibile(oListinoEscluso.Lordo, oListinoEscluso.Iva.Arrotondamento)
                    End If
                End If

                If oListinoEscluso Is Nothing Then

                    ' The default VAT is used here, not nIdIva. The gross is kept exactly as given
                    ' and the tax is calculated from the derived net.
                    Dim oIvaDefault As clsIVA = clsIVA.GetIvaDefault(Connection)

                    Dim nImponibileTmp As Decimal = oIvaDefault.CalcImponibile(nImporto, oIvaDefault.Arrotondamento)
                    Dim nImportoTmp As Decimal = nImporto
                    Dim nIvaTmp As Decimal = oIvaDefault.CalcIva(nImponibileTmp, oIvaDefault.Arrotondamento)
                    oListinoEscluso = New clsListino(nImponibileTmp, oIvaDefault.IdIva, nImportoTmp, nIvaTmp, Connection)
                    oListinoEscluso.TipoListino = New clsTipoListino(oListinoArticoloEscluso.TipoListino.IdTipoListino, Me.Connection)
                    oListinoEscluso.QtaUni = 1
                    oListinoEscluso.InizioIdPrezzo = GetDataOraCorrente()
                    oListinoEscluso.TipoListino = New clsTipoListino(Me.GetIdTipoListinoDocumento, Me.Connection)

                    oListinoEscluso.Connection = Me.Connection
                    oListinoArticoloEscluso.Listini.Add(oListinoEscluso)
                End If
            End If
        End If
        Return oListinoEscluso
    End Function

    ''' <summary>
    ''' The list object itself is stored in the LISTINO cell, because SetRow_TOTALI reads it back
    ''' from there. With Nothing, that cell is cleared but the VAT and price cells keep their old
    ''' values and totals are not recomputed.
    ''' </summary>
    Private Sub SetRow_LISTINO(ByVal oRow As DataGridViewRow, ByVal oListino As clsListino)
        oRow.Cells("LISTINO").Value = oListino
        If oListino IsNot Nothing Then
            oRow.Cells("IVA").Value = oListino.Iva
            oRow.Cells("DESC_IVA").Value = oListino.Iva.Descr
            oRow.Cells("PREZZO_LORDO").Value = oListino.Lordo
            oRow.Cells("PREZZO_NETTO").Value = oListino.Netto
            SetRow_TOTALI(oRow)
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the four total cells from the row's own cells. If the row has no list or no
    ''' article, the totals keep their previous values.
    ''' </summary>
    Private Sub SetRow_TOTALI(ByVal oRow As DataGridViewRow)
        Dim oArticolo As clsArticolo = Nothing
        Dim oScalaUDM As clsScalaUDM = Nothing
        Dim nPrezzoLordo As Decimal = 0
        Dim nPrezzoNetto As Decimal = 0

        Dim nPrcSconto1 As Decimal = 0
        Dim nPrcSconto2 As Decimal = 0
        Dim nQta As Decimal = 0
        Dim nNumConfezioni As Decimal = 0
        Dim nTotLordo As Decimal = 0
        Dim nTotNetto As Decimal = 0

        Dim nTotLordoScontato As Decimal = 0
        Dim nTotNettoScontato As Decimal = 0

        Dim oListinoTmp As clsListino = Nothing
        If oRow.Cells("ARTICOLO").Value IsNot Nothing Then
            oArticolo = oRow.Cells("ARTICOLO").Value
        End If
        If oRow.Cells("SCALA_UDM").Value IsNot Nothing Then
            oScalaUDM = oRow.Cells("SCALA_UDM").Value
        End If
        If oRow.Cells("LISTINO").Value IsNot Nothing Then
            oListinoTmp = oRow.Cells("LISTINO").Value
        End If
        If oRow.Cells("PRC_SCONTO1").Value IsNot Nothing Then
            ' The values of these cells are converted implicitly to Decimal.
            nPrcSconto1 = oRow.Cells("PRC_SCONTO1").Value
        End If
        If oRow.Cells("PRC_SCONTO2").Value IsNot Nothing Then
            nPrcSconto2 = oRow.Cells("PRC_SCONTO2").Value
        End If

        If oRow.Cells("QTA").Value IsNot Nothing Then
            nQta = oRow.Cells("QTA").Value
        End If
        If oRow.Cells("NUM_CONFEZIONI").Value IsNot Nothing Then
            nNumConfezioni = oRow.Cells("NUM_CONFEZIONI").Value
        End If

        If oListinoTmp IsNot Nothing AndAlso oArticolo IsNot Nothing Then
            nPrezzoLordo = oListinoTmp.Lordo
            nPrezzoNetto = oListinoTmp.Netto

            If oScalaUDM Is Nothing Then
                oScalaUDM = oArticolo.ScalaUdm
            End If

            ' A positive number of packages replaces the typed quantity. With QtaConfezione 0,
            ' each package counts as one unit.
            If nNumConfezioni > 0 Then
                If oArticolo.QtaConfezione > 0 Then
                    ' When the article's entry causal loads stock (Carico.Tipo "C"), the quantity
                    ' is expressed in units. Example: 3 packages of 12 give 36. Otherwise the
                    ' package count itself is the quantity.
                    If oArticolo.TipoCausaleEnt IsNot Nothing AndAlso oArticolo.TipoCausaleEnt.Carico IsNot Nothing AndAlso oArticolo.TipoCausaleEnt.Carico.Tipo = "C" Then
                        'CARICO (somma unità)
                        nQta = nNumConfezioni * oArticolo.QtaConfezione
                    Else
                        'SCARICO (somma confezioni)
                        nQta = nNumConfezioni
                    End If
                Else
                    nQta = nNumConfezioni
                End If
            End If

            nTotLordo = nQta * nPrezzoLordo
            nTotNetto = nQta * nPrezzoNetto
            nTotLordoScontato = nTotLordo
            nTotNettoScontato = nTotNetto
            ' The discounts cascade, and each one is rounded to the list's Arrotondamento
            ' decimals. Example: 360 with 10% gives 324; then 5% of 324 is 16.2, giving 307.8.
            ' Math.Round with a decimals argument rounds midpoints to even.
            If nPrcSconto1 > 0 Then
                nTotLordoScontato -= Math.Round(((nTotLordoScontato / 100) * nPrcSconto1), CInt(oListinoTmp.Arrotondamento))
                nTotNettoScontato -= Math.Round(((nTotNettoScontato / 100) * nPrcSconto1), CInt(oListinoTmp.Arrotondamento))
            End If
            If nPrcSconto2 > 0 Then
                nTotLordoScontato -= Math.Round(((nTotLordoScontato / 100) * nPrcSconto2), CInt(oListinoTmp.Arrotondamento))
                nTotNettoScontato -= Math.Round(((nTotNettoScontato / 100) * nPrcSconto2), CInt(oListinoTmp.Arrotondamento))
            End If
            ' The undiscounted totals are stored alongside the discounted ones, so both stay
            ' available for the row.
            oRow.Cells("TOT_LORDO").Value = nTotLordo
            oRow.Cells("TOT_NETTO").Value = nTotNetto
            oRow.Cells("TOT_LORDO_SCONTATO").Value = nTotLordoScontato
            oRow.Cells("TOT_NETTO_SCONTATO").Value = nTotNettoScontato
        End If
    End Sub

    ''' <summary>
    ''' Acts only while the document grid is the grid being edited. CloseEdit runs first, so no
    ''' pending cell edit refers to the removed row.
    ''' </summary>
    Private Sub btnDelRIGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelRIGA.Click
        If btnDelRIGA.Enabled AndAlso SelectedRow IsNot Nothing AndAlso oCurrentGridEdit IsNot Nothing AndAlso oCurrentGridEdit.Equals(dgvDoc) Then

            CloseEdit()

            ' A row whose IDVEND cell is read-only is protected from deletion.
            If Not IsCellReadOnly(SelectedRow.Cells("IDVEND")) Then
                dgvDoc.Rows.Remove(SelectedRow)
                dgvDoc.ClearSelection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears every row of the document grid, always removing index 0 until the grid is empty.
    ''' CheckLastEmptyRow then runs on the empty grid.
    ''' </summary>
    Private Sub btnDelALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelALL.Click
        If btnDelALL.Enabled AndAlso oCurrentGridEdit IsNot Nothing AndAlso oCurrentGridEdit.Equals(dgvDoc) Then

            CloseEdit()

            dgvDoc.ClearSelection()

            While dgvDoc.Rows.Count > 0
                dgvDoc.Rows.RemoveAt(0)
            End While

            CheckLastEmptyRow()

        End If
    End Sub

    ''' <summary>
    ''' When the form is shown modally, setting DialogResult closes it and returns Abort to the
    ''' caller.
    ''' </summary>
    Private Sub btnABORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnABORT.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Handles Enter and key value 40 in the document grid. Focus moves to the next row: the next
    ''' data row is opened for editing, or the trailing empty row is used to append a new one.
    ''' </summary>
    Private Sub dgvDoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvDoc.KeyDown
        If oCurrentGridEdit.Equals(dgvDoc) Then
            If SelectedCell IsNot Nothing Then

                Dim nMaxDisplayIndex As Object = 0

                If SelectedCell.OwningColumn IsNot Nothing Then
                    For Each oColumn As DataGridViewColumn In SelectedCell.OwningColumn.DataGridView.Columns
                        If oColumn.Visible AndAlso oColumn.Width > 0 Then
                            nMaxDisplayIndex = Math.Max(nMaxDisplayIndex, oColumn.Index)
                        End If
                    Next
                End If

                If SelectedCell.OwningColumn IsNot Nothing Then
                    ' SuppressKeyPress stops the grid's own handling of the key, so only the
                    ' selection logic below moves the focus.
                    If e.KeyValue = Keys.Enter OrElse e.KeyValue = 40 Then
                        e.SuppressKeyPress = True

                        Dim nColIndexVisible As Integer = GetFirstColumnIndexVisible()
                        ' CheckLastEmptyRow returns the grid's trailing row, which is compared
                        ' with the next row to choose between editing and appending.
                        Dim oLastRow As DataGridViewRow = CheckLastEmptyRow()
                        Dim oNextRow As DataGridViewRow = Nothing
                        ' The next row is looked up only when the current row is not the last
                        ' index. Any exception from the lookup leaves oNextRow as Nothing.
                        If SelectedCell.OwningRow.Index < oCurrentGridEdit.RowCount - 1 Then
                            Try
                                oNextRow = oCurrentGridEdit.Rows(SelectedCell.OwningRow.Index + 1)
                            Catch ex As Exception

                            End Try
                        End If

                        If oNextRow IsNot Nothing AndAlso oLastRow IsNot Nothing Then
                            ' If the next row is the trailing empty row, it is selected and
                            ' AppendNuovaRiga starts a new entry. Otherwise the next data row is
                            ' selected and opened with ModificaRiga.
                            If oNextRow.Equals(oLastRow) Then
                                'sono sull'ultima riga  aggiungo e posiziono sulla riga
                                If nColIndexVisible >= 0 Then
                                    oCurrentGridEdit.ClearSelection()
                                    ' Setting FirstDisplayedCell scrolls the grid so the target
                                    ' row is visible before it is selected.
                                    oCurrentGridEdit.FirstDisplayedCell = oNextRow.Cells(nColIndexVisible)
                                    oLastRow.Cells(nColIndexVisible).Selected = True
                                    Me.AppendNuovaRiga()
                                End If
                            Else
                                'sono su una riga dati
                                If nColIndexVisible >= 0 Then
                                    oCurrentGridEdit.ClearSelection()
                                    oCurrentGridEdit.FirstDisplayedCell = oNextRow.Cells(nColIndexVisible)
                                    oNextRow.Cells(nColIndexVisible).Selected = True
                                    ModificaRiga(oNextRow)
                                End If
                            End If

                        ElseIf oLastRow IsNot Nothing Then
                            ' With no next row, the trailing row is selected and a new row is
                            ' appended. Every branch first needs a visible column index of 0 or
                            ' more.
                            If nColIndexVisible >= 0 Then
                                oCurrentGridEdit.ClearSelection()
                                oCurrentGridEdit.FirstDisplayedCell = oLastRow.Cells(nColIndexVisible)
                                oLastRow.Cells(nColIndexVisible).Selected = True
                                Me.AppendNuovaRiga()
                            End If
                        End If

                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the Index of the visible column with the smallest DisplayIndex, meaning the leftmost
    ''' on screen, or -1 when there is no edited grid or no visible column.
    ''' </summary>
    Private Function GetFirstColumnIndexVisible() As Integer
        Dim nColIndexVisible As Integer = -1
        Dim nColIndexVisibleDisplayIndex As Int32 = -1
        Try
            If oCurrentGridEdit IsNot Nothing Then
                ' Each column is cast to DataGridViewTextBoxColumn. Any exception, such as a
                ' failed cast, ends the scan, and the best column found so far is returned.
                For Each oColTmp As DataGridViewTextBoxColumn In oCurrentGridEdit.Columns
                    If oColTmp.Visible Then
                        If nColIndexVisibleDisplayIndex = -1 OrElse oColTmp.DisplayIndex < nColIndexVisibleDisplayIndex Then
                            nColIndexVisibleDisplayIndex = oColTmp.DisplayIndex
                            nColIndexVisible = oColTmp.Index
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        Return nColIndexVisible

    End Function

End Class
