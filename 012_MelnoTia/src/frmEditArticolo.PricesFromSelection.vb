' Fills the article editor's sales-price and purchase-cost sections from the article's price lists
' for the selected currency and supplier, optionally seeding them from a collection of price lists
' copied from another article. Every price and cost control is first disabled and zeroed, and
' decimal masks are built from rounding values loaded once per form. The sales section then reads
' or creates the price list for anagrafica 0, and the cost section picks a supplier, fills
' supplier codes and shows that supplier's current cost. Controls are re-enabled only where a
' current, non-obsolete list exists, and FillSezioneCalcoli runs last.
Option Strict Off
Option Explicit On

Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Rebuilds the price and cost panels; ListiniArticoloCopy, when given and non-empty, supplies
    ''' sales gross prices and VAT to apply to matching lists and purchase lists to clone when the
    ''' article has none of its own.
    ''' </summary>
    Private Sub InitPrezziDaSelezione(Optional ByVal ListiniArticoloCopy As Collection = Nothing)
        ' Collects the elapsed time of each phase under a fixed phase name; each key is added at
        ' most once per call, so Add never meets a duplicate key here.
        Dim dListaPerfOp As New Dictionary(Of String, TimeSpan)
        Dim oAdesso As Date = DateTime.Now
        Dim oPrevPerf As Date = DateTime.Now
        ' Stays empty when no currency is selected, and the empty id is then passed to every
        ' price-list lookup below.
        Dim sIdValuta As String = ""
        ' Set when the list found is not the latest one; an obsolete list keeps its controls
        ' disabled and makes the details button flash.
        Dim bListinoIsObsoleto As Boolean = False
        Dim bCostoIsObsoleto As Boolean = False

        ''Disabilita controlli
        txtPrezzoNetto.Enabled = False
        txtPrezzoLordo.Enabled = False
        cmbIVA.Enabled = False
        txtValIVA.Enabled = False
        txtQtaUnitaria.Enabled = False
        chkVariabile.Enabled = False
        chkArrotonda5cent.Enabled = False
        ' Rounding to 5 cents and the discount always start unchecked; they are checked again only
        ' from data loaded below.
        chkArrotonda5cent.Checked = False
        NumericUpDownArrotondamento.Enabled = False
        ' Default of two decimals, overwritten by the cached sales rounding on first load or by
        ' the list's own rounding when a sales list is shown.
        NumericUpDownArrotondamento.Value = 2
        NumericUpDownSconto.Enabled = False
        chkSconto.Enabled = False
        chkSconto.Checked = False

        ''Svuoto controlli
        txtPrezzoNetto.Number = 0
        txtPrezzoLordo.Number = 0
        txtValIVA.Number = 0
        ' Unit quantity resets to 1, not 0, so an article with no price list still shows one unit.
        txtQtaUnitaria.Number = 1

        ''Disabilita controlli
        cmbFornitore.Enabled = False
        btnFornitore.Enabled = False
        txtCostoNetto.Enabled = False
        txtCostoLordo.Enabled = False
        cmbIVACosto.Enabled = False
        txtValIVACosto.Enabled = False
        txtQtaUnitariaCosto.Enabled = False
        txtCodiceFornitore.Enabled = False
        txtCodiceFornitoreCatalogo.Enabled = False
        txtCodiceFornitoreBarCode.Enabled = False
        txtCodiceFornitore.Text = ""
        txtCodiceFornitoreCatalogo.Text = ""
        txtCodiceFornitoreBarCode.Text = ""
        txtCostoNetto.Number = 0
        txtCostoLordo.Number = 0
        txtValIVACosto.Number = 0
        ' The purchase side gets the same reset as the sales side, including clearing the three
        ' supplier code boxes that are refilled only when a supplier is selected.
        txtQtaUnitariaCosto.Number = 1

        ''Disabilita controlli
        cmbValuta.Enabled = False

        ' Clears any warning left by a previous call; the yellow border and timer are turned back
        ' on near the end only if a list is still obsolete.
        btnDettagliPrezzo.BorderColor = Color.DimGray
        TimerBordoDettaglioListino.Stop()
        TimerBordoDettaglioListino.Enabled = False

        ' A value of -1 marks the cached rounding as not loaded yet, so the price-list type record
        ' is read from the database only on the first call.
        If nArrotondamentoVEN = -1 Then
            Dim oTipoListino As New ClassiArticolo.ClassiArticoli.clsTipoListino(0, oConnection)
            nArrotondamentoVEN = oTipoListino.Arrotondamento
            ' Rounding is forced to at least two decimals, which also keeps the mask below from
            ' ever having fewer than two decimal places.
            If nArrotondamentoVEN < 2 Then nArrotondamentoVEN = 2
            NumericUpDownArrotondamento.Value = nArrotondamentoVEN
        End If

        If nArrotondamentoACQ = -1 Then
            Dim oTipoListino As New ClassiArticolo.ClassiArticoli.clsTipoListino(1, oConnection)
            nArrotondamentoACQ = oTipoListino.Arrotondamento
            If nArrotondamentoACQ < 2 Then nArrotondamentoACQ = 2
        End If

        ' The decimal part is "0" padded to the rounding length, so a rounding of 3 gives "000"
        ' and the mask "###,###,##0.000"; sales fields use the sales rounding, cost fields the
        ' purchase rounding.
        txtPrezzoNetto.Mask = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoVEN), "0"c).Trim
        txtPrezzoLordo.Mask = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoVEN), "0"c).Trim
        txtValIVA.Mask = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoVEN), "0"c).Trim
        txtCostoNetto.Mask = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        txtCostoLordo.Mask = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim
        txtValIVACosto.Mask = "###,###,##0." & "0".PadRight(Convert.ToInt32(nArrotondamentoACQ), "0"c).Trim

        ' The selected currency filters every lookup of sales and purchase lists below.
        If cmbValuta.SelectedItem IsNot Nothing Then sIdValuta = CType(cmbValuta.SelectedItem, clsValuta).IdValuta
        dListaPerfOp.Add("InitPrezziDaSelezione fase 1", Date.Now - oPrevPerf)
        oPrevPerf = Date.Now


        'PREZZI ACQUISTO
        If cmbFornitore.Items.Count = 0 Then
            ' The supplier list is loaded only when the combo is still empty, so later calls reuse
            ' the items already there.
            InitListaFornitori()
            dListaPerfOp.Add("InitPrezziDaSelezione Lista fornitori", Date.Now - oPrevPerf)
            oPrevPerf = Date.Now
        End If

        ' The currency combo is re-enabled even when no article is loaded.
        cmbValuta.Enabled = True

        ' Sales section: works on price-list type 0 and anagrafica 0 in the chosen currency.
        If Articolo IsNot Nothing Then
            Dim oListinoArticolo As clsListinoArticolo = Nothing
            Dim oListino As clsListino = Nothing

            ' Looks up the article's existing sales list first; a current price is fetched only
            ' when that list exists.
            oListinoArticolo = Me.GetListinoArticoloFromAnagrafica(0, 0, sIdValuta)
            If oListinoArticolo IsNot Nothing Then
                oListino = GetListinoCorrenteFromAnagrafica(0, 0, sIdValuta)

                ' Obsolescence is tested only when a current price was found, so a list with no
                ' current price leaves the flag False.
                If oListino IsNot Nothing Then bListinoIsObsoleto = IsNotLastListino(oListinoArticolo, oListino)
                ' Each copied sales list with the same anagrafica and list type pushes its current
                ' gross price and VAT into this article's list.
                If ListiniArticoloCopy IsNot Nothing AndAlso ListiniArticoloCopy.Count > 0 Then
                    For Each oListinoCopy As clsListinoArticolo In ListiniArticoloCopy
                        If oListinoCopy.TipoListino.Tipologia = clsTipoListino.TipologiaTipoListino.VENDITA AndAlso
                            oListinoCopy.IdAnagrafica = oListinoArticolo.IdAnagrafica AndAlso oListinoCopy.TipoListino.IdTipoListino = oListinoArticolo.TipoListino.IdTipoListino Then
                            ' Date.MinValue is passed as the reference date, and a copy with no
                            ' current price is skipped.
                            Dim oLisinoCopy As clsListino = oListinoCopy.GetCurrentListino(Date.MinValue)
                            If oLisinoCopy IsNot Nothing Then
                                If cmbIVA.Items.Count > 0 AndAlso oLisinoCopy.Iva IsNot Nothing Then
                                    ' The combo is disabled while its selection is changed by
                                    ' code, then put back to its earlier state, which is still
                                    ' False at this point.
                                    Dim bOldEnabled As Boolean = cmbIVA.Enabled
                                    cmbIVA.Enabled = False
                                    For Each oIva As clsIVA In cmbIVA.Items
                                        If oIva.IdIva = oLisinoCopy.Iva.IdIva Then
                                            cmbIVA.SelectedItem = oIva
                                            ' Replaces the shown price's VAT with a new object for
                                            ' the matched rate; the VAT is changed only when the
                                            ' copy's rate exists among the combo items.
                                            If oListino IsNot Nothing Then oListino.Iva = New clsIVA(oIva.IdIva, Connection, False)
                                            Exit For
                                        End If
                                    Next
                                    cmbIVA.Enabled = bOldEnabled
                                End If
                                ' Applies the copy's gross price with mode 2; the return value is
                                ' not kept here, so the display below reads the price fetched
                                ' earlier, whose VAT may have been updated.
                                ModificaListinoArticolo(oListinoArticolo.TipoListino.IdTipoListino, oListinoArticolo.IdAnagrafica, 2, oLisinoCopy.Lordo)
                            End If
                        End If
                    Next
                End If
            End If

            ' When a current sales price exists its values fill the controls; when the list exists
            ' but has no current price, nothing is shown and the controls stay disabled and
            ' zeroed.
            If oListino IsNot Nothing Then
                Iva = oListino.Iva
                ' The list's own rounding replaces the cached default in the spinner.
                NumericUpDownArrotondamento.Value = oListino.Arrotondamento
                txtPrezzoNetto.Number = oListino.Netto
                txtPrezzoLordo.Number = oListino.Lordo

                If oListino.Iva IsNot Nothing Then
                    For Each oIva As clsIVA In cmbIVA.Items
                        If oIva.IdIva = oListino.Iva.IdIva Then
                            cmbIVA.SelectedItem = oIva
                            Exit For
                        End If
                    Next
                End If
                txtValIVA.Number = oListino.ValIva
                txtQtaUnitaria.Number = oListino.QtaUni
                ' The discount box is checked only for a percentage above zero; a missing discount
                ' or 0% leaves it unchecked with 0.
                If oListinoArticolo IsNot Nothing AndAlso oListinoArticolo.Sconto IsNot Nothing AndAlso oListinoArticolo.Sconto.Percentuale > 0 Then
                    chkSconto.Checked = True
                    NumericUpDownSconto.Value = oListinoArticolo.Sconto.Percentuale
                Else
                    chkSconto.Checked = False
                    NumericUpDownSconto.Value = 0
                End If

                ' An obsolete list stays read-only, so prices from an older list can be viewed but
                ' not edited.
                If bListinoIsObsoleto = False Then
                    txtPrezzoNetto.Enabled = True
                    txtPrezzoLordo.Enabled = True
                    cmbIVA.Enabled = True
                    txtValIVA.Enabled = True
                    txtQtaUnitaria.Enabled = True
                    chkVariabile.Enabled = True
                    chkArrotonda5cent.Enabled = True
                    NumericUpDownArrotondamento.Enabled = True
                    NumericUpDownSconto.Enabled = True
                    chkSconto.Enabled = True
                End If


            Else
                ' Both branches below act only when no sales list exists yet: they add an empty
                ' one and create its first price, then copy, display and enable in the same way.
                If Articolo.IdArticolo = 0 Then
                    If oListinoArticolo Is Nothing Then
                        ' The new list gets zeros for its ids and the selected currency, and is
                        ' added to the article before ModificaListinoArticolo is called.
                        oListinoArticolo = New clsListinoArticolo(0, 0, 0, 0, sIdValuta, Connection)
                        Articolo.ListiniArticolo.Add(oListinoArticolo)
                        ' Mode 1 with a zero value creates the price that the copy loop and the
                        ' display then read.
                        oListino = ModificaListinoArticolo(0, 0, 1, 0)

                        If ListiniArticoloCopy IsNot Nothing AndAlso ListiniArticoloCopy.Count > 0 Then
                            For Each oListinoCopy As clsListinoArticolo In ListiniArticoloCopy
                                If oListinoCopy.TipoListino.Tipologia = clsTipoListino.TipologiaTipoListino.VENDITA AndAlso
                                    oListinoCopy.IdAnagrafica = oListinoArticolo.IdAnagrafica AndAlso oListinoCopy.TipoListino.IdTipoListino = oListinoArticolo.TipoListino.IdTipoListino Then
                                    Dim oLisinoCopy As clsListino = oListinoCopy.GetCurrentListino(Date.MinValue)
                                    If oLisinoCopy IsNot Nothing AndAlso cmbIVA.Items.Count > 0 AndAlso oLisinoCopy.Iva IsNot Nothing Then
                                        Dim bOldEnabled As Boolean = cmbIVA.Enabled
                                        cmbIVA.Enabled = False
                                        For Each oIva As clsIVA In cmbIVA.Items
                                            If oIva.IdIva = oLisinoCopy.Iva.IdIva Then
                                                cmbIVA.SelectedItem = oIva
                                                oListino.Iva = New clsIVA(oIva.IdIva, Connection, False)
                                                Exit For
                                            End If
                                        Next
                                        cmbIVA.Enabled = bOldEnabled
                                    End If
                                    ' Here the returned price replaces oListino, so the display
                                    ' shows the copy's gross price; with several matching copies
                                    ' the last one applied wins.
                                    If oLisinoCopy IsNot Nothing Then oListino = ModificaListinoArticolo(oListinoArticolo.TipoListino.IdTipoListino, oListinoArticolo.IdAnagrafica, 2, oLisinoCopy.Lordo)
                                End If
                            Next
                        End If

                        ' oListino is read without a null check, so it relies on
                        ' ModificaListinoArticolo having returned a price.
                        Iva = oListino.Iva
                        NumericUpDownArrotondamento.Value = oListino.Arrotondamento
                        txtPrezzoNetto.Number = oListino.Netto
                        txtPrezzoLordo.Number = oListino.Lordo

                        If oListino.Iva IsNot Nothing Then
                            For Each oIva As clsIVA In cmbIVA.Items
                                If oIva.IdIva = oListino.Iva.IdIva Then
                                    cmbIVA.SelectedItem = oIva
                                    Exit For
                                End If
                            Next
                        End If
                        txtValIVA.Number = oListino.ValIva
                        txtQtaUnitaria.Number = oListino.QtaUni
                        If oListinoArticolo IsNot Nothing AndAlso oListinoArticolo.Sconto IsNot Nothing AndAlso oListinoArticolo.Sconto.Percentuale > 0 Then
                            chkSconto.Checked = True
                            NumericUpDownSconto.Value = oListinoArticolo.Sconto.Percentuale
                        Else
                            chkSconto.Checked = False
                            NumericUpDownSconto.Value = 0
                        End If

                        If bListinoIsObsoleto = False Then
                            txtPrezzoNetto.Enabled = True
                            txtPrezzoLordo.Enabled = True
                            cmbIVA.Enabled = True
                            txtValIVA.Enabled = True
                            txtQtaUnitaria.Enabled = True
                            chkVariabile.Enabled = True
                            chkArrotonda5cent.Enabled = True
                            NumericUpDownArrotondamento.Enabled = True
                            chkSconto.Enabled = True
                            NumericUpDownSconto.Enabled = True
                        End If


                    End If
                Else
                    ' Existing article: a sales list is created only when none was found, exactly
                    ' as for a new article.
                    If oListinoArticolo Is Nothing Then
                        oListinoArticolo = New clsListinoArticolo(0, 0, 0, 0, sIdValuta, Connection)
                        Articolo.ListiniArticolo.Add(oListinoArticolo)
                        oListino = ModificaListinoArticolo(0, 0, 1, 0)

                        If ListiniArticoloCopy IsNot Nothing AndAlso ListiniArticoloCopy.Count > 0 Then
                            For Each oListinoCopy As clsListinoArticolo In ListiniArticoloCopy
                                If oListinoCopy.TipoListino.Tipologia = clsTipoListino.TipologiaTipoListino.VENDITA AndAlso
                                    oListinoCopy.IdAnagrafica = oListinoArticolo.IdAnagrafica AndAlso oListinoCopy.TipoListino.IdTipoListino = oListinoArticolo.TipoListino.IdTipoListino Then
                                    Dim oLisinoCopy As clsListino = oListinoCopy.GetCurrentListino(Date.MinValue)
                                    If oLisinoCopy IsNot Nothing AndAlso cmbIVA.Items.Count > 0 AndAlso oLisinoCopy.Iva IsNot Nothing Then
                                        Dim bOldEnabled As Boolean = cmbIVA.Enabled
                                        cmbIVA.Enabled = False
                                        For Each oIva As clsIVA In cmbIVA.Items
                                            If oIva.IdIva = oLisinoCopy.Iva.IdIva Then
                                                cmbIVA.SelectedItem = oIva
                                                oListino.Iva = New clsIVA(oIva.IdIva, Connection, False)
                                                Exit For
                                            End If
                                        Next
                                        cmbIVA.Enabled = bOldEnabled
                                    End If
                                    If oLisinoCopy IsNot Nothing Then oListino = ModificaListinoArticolo(oListinoArticolo.TipoListino.IdTipoListino, oListinoArticolo.IdAnagrafica, 2, oLisinoCopy.Lordo)
                                End If
                            Next
                        End If

                        Iva = oListino.Iva
                        NumericUpDownArrotondamento.Value = oListino.Arrotondamento
                        txtPrezzoNetto.Number = oListino.Netto
                        txtPrezzoLordo.Number = oListino.Lordo

                        If oListino.Iva IsNot Nothing Then
                            For Each oIva As clsIVA In cmbIVA.Items
                                If oIva.IdIva = oListino.Iva.IdIva Then
                                    cmbIVA.SelectedItem = oIva
                                    Exit For
                                End If
                            Next
                        End If
                        txtValIVA.Number = oListino.ValIva
                        txtQtaUnitaria.Number = oListino.QtaUni
                        If oListinoArticolo IsNot Nothing AndAlso oListinoArticolo.Sconto IsNot Nothing AndAlso oListinoArticolo.Sconto.Percentuale > 0 Then
                            chkSconto.Checked = True
                            NumericUpDownSconto.Value = oListinoArticolo.Sconto.Percentuale
                        Else
                            chkSconto.Checked = False
                            NumericUpDownSconto.Value = 0
                        End If

                        If bListinoIsObsoleto = False Then
                            txtPrezzoNetto.Enabled = True
                            txtPrezzoLordo.Enabled = True
                            cmbIVA.Enabled = True
                            txtValIVA.Enabled = True
                            txtQtaUnitaria.Enabled = True
                            chkVariabile.Enabled = True
                            chkArrotonda5cent.Enabled = True
                            NumericUpDownArrotondamento.Enabled = True
                            chkSconto.Enabled = True
                            NumericUpDownSconto.Enabled = True
                        End If


                    End If

                End If

            End If
            ' Records the time of the whole sales section as a single phase.
            dListaPerfOp.Add("InitPrezziDaSelezione LISTINO VENDITA", Date.Now - oPrevPerf)
            oPrevPerf = Date.Now
        End If

        ' The purchase section tests oArticolo, while the sales section above tests Articolo.
        If oArticolo IsNot Nothing Then
            ' With stock tracking on and an unload type with kind "C", the cost is the component
            ' totals and the supplier cannot be changed.
            If chkGIACENZA.Checked AndAlso cmbScarico.SelectedItem IsNot Nothing AndAlso CType(cmbScarico.SelectedItem, clsTipoCausale).Scarico IsNot Nothing AndAlso CType(cmbScarico.SelectedItem, clsTipoCausale).Scarico.Tipo = "C" Then
                txtCostoLordo.Number = nTotLordoComponenti
                txtCostoNetto.Number = nTotNettoComponenti
                cmbFornitore.Enabled = False
                btnFornitore.Enabled = False
            Else
                ' With no supplier selected yet, one is chosen from the purchase lists that have a
                ' current price, in three passes of falling priority.
                If cmbFornitore.SelectedItem Is Nothing Then
                    Dim oListinoArticolo As clsListinoArticolo = Nothing

                    If oArticolo.ListiniArticolo IsNot Nothing Then
                        For Each oListinoA As clsListinoArticolo In oArticolo.ListiniArticolo
                            ' First pass: suppliers with anagrafica above 3; there is no Exit For,
                            ' so the last matching list in the collection wins.
                            If oListinoA.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoA.IdAnagrafica > 3 AndAlso GetListinoCorrenteFromListinoArticolo(oListinoA) IsNot Nothing Then
                                oListinoArticolo = oListinoA
                            End If
                        Next
                    End If
                    If oListinoArticolo Is Nothing AndAlso oArticolo.ListiniArticolo IsNot Nothing Then
                        For Each oListinoA As clsListinoArticolo In oArticolo.ListiniArticolo
                            ' Second pass, only if the first found nothing: lists with anagrafica
                            ' exactly 3.
                            If oListinoA.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoA.IdAnagrafica = 3 AndAlso GetListinoCorrenteFromListinoArticolo(oListinoA) IsNot Nothing Then
                                oListinoArticolo = oListinoA
                            End If
                        Next
                    End If
                    If oListinoArticolo Is Nothing AndAlso oArticolo.ListiniArticolo IsNot Nothing Then
                        For Each oListinoA As clsListinoArticolo In oArticolo.ListiniArticolo
                            ' Last pass: any purchase list with a current price, whatever its
                            ' anagrafica.
                            If oListinoA.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso GetListinoCorrenteFromListinoArticolo(oListinoA) IsNot Nothing Then
                                oListinoArticolo = oListinoA
                            End If
                        Next
                    End If
                    ' If the article still has no purchase list, every purchase-type list in the
                    ' copy is cloned into the article with a new list id of 0.
                    If oListinoArticolo Is Nothing AndAlso ListiniArticoloCopy IsNot Nothing AndAlso ListiniArticoloCopy.Count > 0 Then
                        For Each oListinoCopy As clsListinoArticolo In ListiniArticoloCopy
                            If oListinoCopy.TipoListino.Tipologia = clsTipoListino.TipologiaTipoListino.Acquisto Then
                                Dim oNewListino As New clsListinoArticolo(0, Connection)
                                oNewListino.Connection = oListinoCopy.Connection
                                oNewListino.IdListino = 0
                                oNewListino.TipoListino = New clsTipoListino(oListinoCopy.TipoListino)
                                oNewListino.IdAnagrafica = oListinoCopy.IdAnagrafica
                                oNewListino.IdVariante = oListinoCopy.IdVariante
                                oNewListino.Valuta = New clsValuta(oListinoCopy.Valuta)
                                For Each oListc As clsListino In oListinoCopy.Listini
                                    Dim oListino As New clsListino(0, Connection)
                                    oListino.Connection = oListc.Connection
                                    oListino.IdPrezzo = 0
                                    oListino.Netto = oListc.Netto
                                    oListino.Lordo = oListc.Lordo
                                    oListino.ValIva = oListc.ValIva
                                    If oListc.Iva IsNot Nothing Then oListino.Iva = New clsIVA(oListc.Iva.IdIva, Connection, False)
                                    oListino.QtaUni = oListc.QtaUni
                                    oListino.QtaMin = oListc.QtaMin
                                    oListino.QtaMax = oListc.QtaMax
                                    oListino.InizioIdPrezzo = oListc.InizioIdPrezzo
                                    oListino.FineIdPrezzo = oListc.FineIdPrezzo
                                    oListino.TipoListino = New clsTipoListino(oListc.TipoListino)
                                    If oListc.Valuta IsNot Nothing Then
                                        oListino.Valuta = New clsValuta(oListc.Valuta)
                                    ElseIf oListc.TipoListino IsNot Nothing Then
                                        oListino.Valuta = New clsValuta(oListc.TipoListino.IdValuta, Connection)
                                    End If
                                    oListino.PrezzoVariabile = oListc.PrezzoVariabile
                                    oListino.IdAnagrafica = oListc.IdAnagrafica
                                    oListino.Arrotondamento = oListc.Arrotondamento
                                    oListino.IdStato = oListc.IdStato
                                    ' Each cloned price gets a negative key from the form's
                                    ' counter, which is then incremented; with the counter at 5
                                    ' the prices get -5, -6 and so on, so keys in the Listini
                                    ' collection never repeat.
                                    oListino.IdPrezzo = (-(nMaxNewListino))
                                    nMaxNewListino += 1
                                    oNewListino.Listini.Add(oListino, oListino.IdPrezzo.ToString)
                                Next
                                ' Only the first cloned list drives the supplier selection, though
                                ' all cloned lists are added to the article.
                                If oListinoArticolo Is Nothing Then oListinoArticolo = oNewListino
                                Articolo.ListiniArticolo.Add(oNewListino)
                            End If
                        Next
                    End If

                    ' Selecting the supplier also stores it as the previous selection, so the form
                    ' has a reference for the supplier change that follows.
                    If oListinoArticolo IsNot Nothing Then
                        For Each oItem As ClassiInterfaccia.clsItemComboStandard In cmbFornitore.Items
                            If oItem.Id = oListinoArticolo.IdAnagrafica Then
                                cmbFornitore.SelectedItem = oItem
                                oOldFornitoreSelected = oItem
                                Exit For
                            End If
                        Next
                    End If
                End If


                If cmbFornitore.SelectedItem IsNot Nothing Then

                    Dim nIdFornitore As Long = CType(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id
                    Dim oListinoArticolo As clsListinoArticolo = Nothing
                    Dim oListino As clsListino = Nothing

                    ' Supplier codes come from the article's decode entries for the selected
                    ' supplier; with several entries the last one wins.
                    If Articolo.ListaDecodeArticolo IsNot Nothing AndAlso Articolo.ListaDecodeArticolo.Count > 0 Then
                        For Each oItemDecode As DictionaryEntry In Articolo.ListaDecodeArticolo
                            Dim oDecode As clsDecodeArticolo = CType(oItemDecode.Value, clsDecodeArticolo)
                            If oDecode.IdAnagrafica = nIdFornitore Then
                                txtCodiceFornitore.Text = oDecode.CodExtern
                                txtCodiceFornitoreCatalogo.Text = oDecode.CodCatalogo
                                txtCodiceFornitoreBarCode.Text = oDecode.BarCode
                            End If
                        Next
                    End If

                    ' Type 1 and the selected supplier pick the purchase list; its current cost is
                    ' fetched only when the list exists.
                    oListinoArticolo = Me.GetListinoArticoloFromAnagrafica(nIdFornitore, 1, sIdValuta)
                    If oListinoArticolo IsNot Nothing Then
                        oListino = GetListinoCorrenteFromAnagrafica(nIdFornitore, 1, sIdValuta)

                        ' An obsolete cost is shown but left read-only, as on the sales side.
                        If oListino IsNot Nothing Then bCostoIsObsoleto = IsNotLastListino(oListinoArticolo, oListino)

                    End If
                    If oListino IsNot Nothing Then
                        txtCostoNetto.Number = oListino.Netto
                        txtCostoLordo.Number = oListino.Lordo

                        If oListino.Iva IsNot Nothing Then
                            For Each oIva As clsIVA In cmbIVACosto.Items
                                If oIva.IdIva = oListino.Iva.IdIva Then
                                    cmbIVACosto.SelectedItem = oIva
                                    Exit For
                                End If
                            Next
                        End If
                        txtValIVACosto.Number = oListino.ValIva
                        txtQtaUnitariaCosto.Number = oListino.QtaUni

                        ' Cost fields are editable only when the current cost belongs to the
                        ' latest list.
                        If bCostoIsObsoleto = False Then
                            txtCostoNetto.Enabled = True
                            txtCostoLordo.Enabled = True
                            cmbIVACosto.Enabled = True
                            txtValIVACosto.Enabled = True
                            txtQtaUnitariaCosto.Enabled = True
                        End If
                    Else
                        ' With no current cost only the VAT combo is enabled, so a VAT rate can be
                        ' chosen before any cost is entered.
                        cmbIVACosto.Enabled = True
                    End If
                    ' Supplier codes are editable whenever a supplier is selected, whether or not
                    ' a cost exists.
                    txtCodiceFornitore.Enabled = True
                    txtCodiceFornitoreCatalogo.Enabled = True
                    txtCodiceFornitoreBarCode.Enabled = True
                End If

                ' Outside the component-cost case the supplier combo and button are always
                ' re-enabled, even when no supplier was chosen.
                cmbFornitore.Enabled = True
                btnFornitore.Enabled = True
            End If
            dListaPerfOp.Add("InitPrezziDaSelezione LISTINO ACQUISTO", Date.Now - oPrevPerf)
            oPrevPerf = Date.Now
        End If

        ' Either obsolete list turns the details button border yellow and starts the timer that
        ' makes it flash.
        If bListinoIsObsoleto = True OrElse bCostoIsObsoleto = True Then
            btnDettagliPrezzo.BorderColor = Color.Yellow
            TimerBordoDettaglioListino.Enabled = True
            TimerBordoDettaglioListino.Start()
        End If


        ' The calculation section is refreshed last, after all prices and costs have been placed
        ' in the controls.
        FillSezioneCalcoli()
        dListaPerfOp.Add("InitPrezziDaSelezione FillSezioneCalcoli", Date.Now - oPrevPerf)
        oPrevPerf = Date.Now
    End Sub

End Class
