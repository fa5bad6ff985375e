' Handles editing of an article's sale prices, purchase costs, VAT, rounding, quantities and
' supplier codes on the edit form. Two lookup helpers find the article's price-list entry for a
' registry id, list type and currency, then pick its current price row from that entry. The change
' handlers pass each edit to ModificaListinoArticolo and copy the returned row's values into the
' sibling fields: sale handlers pass 0, 0, and cost handlers pass 1 plus the selected supplier id.
' Every handler is skipped while lInitializing is set or its own control is disabled. Supplier
' code boxes keep Articolo.ListaDecodeArticolo in step and toggle lInBarCode on focus.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports System.Data.SqlClient
Imports Priradex.Data.sqlClient

Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Scans Articolo.ListiniArticolo in order and returns the first entry whose IdAnagrafica,
    ''' TipoListino.IdTipoListino and Valuta.IdValuta all match, so if there are duplicates the
    ''' earliest one wins; returns Nothing when the article, its list or a match is absent.
    ''' </summary>
    Private Function GetListinoArticoloFromAnagrafica(
            ByVal IdAnagrafica As Long,
            ByVal IdTipoListino As Long,
            ByVal IdValuta As String) As clsListinoArticolo
        Dim ListinoArticolo As clsListinoArticolo = Nothing
        If Not Articolo Is Nothing AndAlso Not Articolo.ListiniArticolo Is Nothing Then
            For Each oListinoAImpostare As clsListinoArticolo In Articolo.ListiniArticolo
                If oListinoAImpostare.IdAnagrafica = IdAnagrafica AndAlso
                   oListinoAImpostare.TipoListino.IdTipoListino = IdTipoListino AndAlso
                   oListinoAImpostare.Valuta.IdValuta = IdValuta Then
                    ListinoArticolo = oListinoAImpostare
                    Exit For
                End If
            Next
        End If
        GetListinoArticoloFromAnagrafica = ListinoArticolo
    End Function

    ''' <summary>
    ''' Picks the price row to edit in two passes over ListinoArticolo.Listini, in list order. The
    ''' first pass takes only rows with IdStato 0 and a negative IdPrezzo; the second runs only if
    ''' the first finds nothing and takes rows with IdStato 0 and a positive IdPrezzo. A row with
    ''' IdPrezzo 0 is never chosen.
    ''' </summary>
    Private Function GetListinoCorrenteFromListinoArticolo(ByVal ListinoArticolo As clsListinoArticolo) As clsListino

        Dim ListinoOK As clsListino = Nothing

        If Not ListinoArticolo Is Nothing AndAlso Not ListinoArticolo.Listini Is Nothing Then

            For Each oListinoAImpostare As clsListino In ListinoArticolo.Listini
                ' As evaluated, a row passes the date test when FineIdPrezzo is the empty date
                ' #12:00:00 AM# or dNowEditArticolo is on or before FineIdPrezzo. For example, a
                ' row ending yesterday fails, and a row with no end date passes whatever its
                ' InizioIdPrezzo.
                If oListinoAImpostare.IdStato = 0 AndAlso
                   oListinoAImpostare.IdPrezzo < 0 AndAlso
                   ((oListinoAImpostare.InizioIdPrezzo = dNowEditArticolo.AddSeconds(1) AndAlso oListinoAImpostare.FineIdPrezzo = #12:00:00 AM#) OrElse
                    (oListinoAImpostare.FineIdPrezzo = #12:00:00 AM# OrElse dNowEditArticolo <= oListinoAImpostare.FineIdPrezzo)) Then

                    ListinoOK = oListinoAImpostare
                    Exit For

                End If
            Next
            If ListinoOK Is Nothing Then
                For Each oListinoAImpostare As clsListino In ListinoArticolo.Listini
                    If oListinoAImpostare.IdStato = 0 AndAlso
                    oListinoAImpostare.IdPrezzo > 0 AndAlso
                    ((oListinoAImpostare.InizioIdPrezzo <= dNowEditArticolo AndAlso oListinoAImpostare.FineIdPrezzo = #12:00:00 AM#) OrElse
                     (oListinoAImpostare.FineIdPrezzo = #12:00:00 AM# OrElse dNowEditArticolo <= oListinoAImpostare.FineIdPrezzo)) Then

                        ListinoOK = oListinoAImpostare
                        Exit For

                    End If
                Next
            End If

        End If
        GetListinoCorrenteFromListinoArticolo = ListinoOK
    End Function

    ''' <summary>
    ''' Chains the two lookups, returning Nothing if either one finds nothing.
    ''' </summary>
    Private Function GetListinoCorrenteFromAnagrafica(
            ByVal IdAnagrafica As Long,
            ByVal IdTipoListino As Long,
            ByVal IdValuta As String) As clsListino

        Dim ListinoOK As clsListino = Nothing
        Dim ListinoArticolo As clsListinoArticolo = GetListinoArticoloFromAnagrafica(IdAnagrafica, IdTipoListino, IdValuta)

        If Not ListinoArticolo Is Nothing Then
            ListinoOK = GetListinoCorrenteFromListinoArticolo(ListinoArticolo)
        End If
        GetListinoCorrenteFromAnagrafica = ListinoOK

    End Function

    ''' <summary>
    ''' se il futuro listimo esiste, è valido (id stato 0) e non è il lultimo ritorna true, se è il futuro listino ffinale o non vi sono listini futuri ritorno false
    ''' </summary>
    Private Function IsNotLastListino(ByVal oListinoArticolo As clsListinoArticolo, ByVal oListino As clsListino) As Boolean

        ' Found stays False whenever the entry, its Listini or the given row is Nothing.
        Dim Found As Boolean = False
        If Not oListinoArticolo Is Nothing AndAlso
           Not oListinoArticolo.Listini Is Nothing AndAlso
           Not oListino Is Nothing Then

            ' A row with no end date is open-ended, so no later row can follow it.
            If oListino.FineIdPrezzo = #12:00:00 AM# Then

                Found = False

            Else

                ' Looks for another row with IdStato 0 that starts after this row ends. For
                ' example, if this row ends 31 Jan and an active row starts 1 Feb, the result is
                ' True.
                For Each oListinoResult As clsListino In oListinoArticolo.Listini
                    If oListinoResult.IdPrezzo <> oListino.IdPrezzo AndAlso
               oListinoResult.IdStato = 0 AndAlso
               oListinoResult.InizioIdPrezzo > oListino.FineIdPrezzo Then

                        Found = True
                        Exit For

                    End If
                Next

            End If

        End If

        IsNotLastListino = Found

    End Function

    ''' <summary>
    ''' Third argument 1 passes a net value; the returned row then supplies the matching gross price
    ''' and VAT amount.
    ''' </summary>
    Private Sub txtPrezzoNetto_TextChanged(sender As Object, e As EventArgs) Handles txtPrezzoNetto.TextChanged

        If txtPrezzoNetto.Enabled AndAlso
           Not lInitializing Then
            Dim oListino As clsListino = ModificaListinoArticolo(0, 0, 1, txtPrezzoNetto.Number)

            ' Logging errors are swallowed so a failed log never stops the price update. The call
            ' runs before the Nothing check, so it also receives a Nothing row.
            Try
                clsListino.LogCambioListino(Connection, "frmEditArticolo.txtPrezzoNetto_TextChanged", oListino)
            Catch ex As Exception

            End Try

            If Not oListino Is Nothing Then

                ' Disabling the gross and VAT boxes while writing them makes their own TextChanged
                ' handlers skip, so setting the gross price does not feed back into
                ' ModificaListinoArticolo in mode 2. They are re-enabled right after.
                txtPrezzoLordo.Enabled = False
                txtValIVA.Enabled = False

                txtPrezzoLordo.Number = oListino.Lordo
                txtValIVA.Number = oListino.ValIva

                txtPrezzoLordo.Enabled = True
                txtValIVA.Enabled = True

                FillSezioneCalcoli()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the net handler: mode 2 passes the gross value, and the net price and VAT amount
    ''' are written back with their boxes disabled to prevent re-entry.
    ''' </summary>
    Private Sub txtPrezzoLordo_TextChanged(sender As Object, e As EventArgs) Handles txtPrezzoLordo.TextChanged

        If txtPrezzoLordo.Enabled AndAlso
           Not lInitializing Then

            Dim oListino As clsListino = ModificaListinoArticolo(0, 0, 2, txtPrezzoLordo.Number)

            Try
                clsListino.LogCambioListino(Connection, "frmEditArticolo.txtPrezzoLordo_TextChanged", oListino)
            Catch ex As Exception

            End Try

            If Not oListino Is Nothing Then

                txtPrezzoNetto.Enabled = False
                txtValIVA.Enabled = False

                txtPrezzoNetto.Number = oListino.Netto
                txtValIVA.Number = oListino.ValIva

                txtPrezzoNetto.Enabled = True
                txtValIVA.Enabled = True

                FillSezioneCalcoli()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Re-submits the current gross price in mode 2 whenever the discount changes; the discount
    ''' value itself is not passed in this call.
    ''' </summary>
    Private Sub NumericUpDownSconto_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownSconto.ValueChanged
        If NumericUpDownSconto.Enabled AndAlso
           Not lInitializing Then
            ModificaListinoArticolo(0, 0, 2, txtPrezzoLordo.Number)
        End If
    End Sub
    Private Sub txtQtaConfezione_TextChanged(sender As Object, e As EventArgs) Handles txtQtaConfezione.TextChanged

        If txtQtaConfezione.Enabled AndAlso
           Not lInitializing Then
            ' Package quantity goes straight onto the article and touches no price row.
            Articolo.QtaConfezione = txtQtaConfezione.Number
        End If

    End Sub

    Private Sub txtQtaUnitaria_TextChanged(sender As Object, e As EventArgs) Handles txtQtaUnitaria.TextChanged
        If txtQtaUnitaria.Enabled AndAlso
           Not lInitializing Then

            ' The gross price is re-submitted in mode 2 first, and QtaUni is then set on the row
            ' that call returns; if no row comes back, the quantity is not stored.
            Dim oListino As clsListino = ModificaListinoArticolo(0, 0, 2, txtPrezzoLordo.Number)

            If Not oListino Is Nothing Then

                oListino.QtaUni = txtQtaUnitaria.Number

            End If

        End If
    End Sub

    ''' <summary>
    ''' Wraps cmbIVA. Get returns the selected clsIVA or Nothing. Set selects the item whose IdIva
    ''' matches, leaving the selection unchanged if none matches.
    ''' </summary>
    Private Property Iva As clsIVA
        Get
            Dim ivaSelezionata As clsIVA = Nothing

            If Not cmbIVA.SelectedItem Is Nothing Then
                ivaSelezionata = cmbIVA.SelectedItem
            End If
            Iva = ivaSelezionata

        End Get
        Set(value As clsIVA)

            ' The loop does not exit on a match, so with duplicate IdIva values the last match
            ' ends up selected. The combo is disabled around each selection so
            ' cmbIVA_SelectedIndexChanged skips it.
            For Each oIVA As clsIVA In cmbIVA.Items
                If oIVA.IdIva = value.IdIva Then
                    cmbIVA.Enabled = False
                    cmbIVA.SelectedItem = oIVA
                    cmbIVA.Enabled = True
                End If
            Next

        End Set
    End Property

    Private Sub cmbIVA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIVA.SelectedIndexChanged

        If cmbIVA.Enabled AndAlso
           Not lInitializing AndAlso
           Not Articolo Is Nothing AndAlso
           Not cmbIVA.SelectedItem Is Nothing Then
            Dim oIVA As clsIVA = DirectCast(cmbIVA.SelectedItem, clsIVA)
            ' Mode 3 passes the VAT id as a string instead of an amount; on success
            ' InitPrezziDaSelezione(Nothing) reloads the price fields.
            Dim oListino As clsListino = ModificaListinoArticolo(0, 0, 3, CStr(oIVA.IdIva))
            If Not oListino Is Nothing Then
                InitPrezziDaSelezione(Nothing)
            End If
        End If

    End Sub

    Private Sub NumericUpDownArrotondamento_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownArrotondamento.ValueChanged
        If NumericUpDownArrotondamento.Enabled AndAlso
           Not lInitializing Then

            ' Same order as the unit quantity handler: mode 2 with the current gross price, then
            ' Arrotondamento is set on the returned row.
            Dim oListino As clsListino = ModificaListinoArticolo(0, 0, 2, txtPrezzoLordo.Number)

            If Not oListino Is Nothing Then
                oListino.Arrotondamento = NumericUpDownArrotondamento.Value
            End If

        End If
    End Sub

    ''' <summary>
    ''' Keeps the decode entry for the selected supplier in sync with the three supplier code boxes.
    ''' Nothing happens without a selected supplier, an article or its ListaDecodeArticolo.
    ''' </summary>
    Private Sub UpdateDecodeArticolo()

        Dim IdAnagrafica As Long = 0
        If Not cmbFornitore.SelectedItem Is Nothing AndAlso
           Not Articolo Is Nothing AndAlso
           Not Articolo.ListaDecodeArticolo Is Nothing Then
            IdAnagrafica = CLng(DirectCast(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id)
            Dim oDecodeArticolo As clsDecodeArticolo = Nothing
            ' Entries are read as DictionaryEntry values; the first one whose IdAnagrafica matches
            ' the supplier is updated in place.
            For Each o As DictionaryEntry In Articolo.ListaDecodeArticolo
                Dim oDecodeArticoloSearch As clsDecodeArticolo = o.Value
                If oDecodeArticoloSearch.IdAnagrafica = IdAnagrafica Then
                    oDecodeArticolo = oDecodeArticoloSearch
                    Exit For
                End If
            Next
            If Not oDecodeArticolo Is Nothing Then
                oDecodeArticolo.CodExtern = txtCodiceFornitore.Text
                oDecodeArticolo.CodCatalogo = txtCodiceFornitoreCatalogo.Text
                oDecodeArticolo.BarCode = txtCodiceFornitoreBarCode.Text
            Else
                ' A new entry is keyed by Count + 1; for example, with two entries present, the
                ' new key is 3.
                oDecodeArticolo = New clsDecodeArticolo(Articolo.IdArticolo, IdAnagrafica, txtCodiceFornitore.Text, txtCodiceFornitoreCatalogo.Text, txtCodiceFornitoreBarCode.Text)
                Articolo.ListaDecodeArticolo.Add(Articolo.ListaDecodeArticolo.Count + 1, oDecodeArticolo)
            End If
        End If

    End Sub


    ''' <summary>
    ''' These focus handlers, here and for the catalogue and barcode boxes, set lInBarCode to True
    ''' when a supplier code box gains focus and to False when it loses it.
    ''' </summary>
    Private Sub txtCodiceFornitore_GotFocus(sender As Object, e As EventArgs) Handles txtCodiceFornitore.GotFocus
        lInBarCode = True
    End Sub

    Private Sub txtCodiceFornitore_LostFocus(sender As Object, e As EventArgs) Handles txtCodiceFornitore.LostFocus
        lInBarCode = False
    End Sub


    Private Sub txtCodiceFornitore_TextChanged(sender As Object, e As EventArgs) Handles txtCodiceFornitore.TextChanged

        If txtCodiceFornitore.Enabled AndAlso
           Not lInitializing Then
            ' Each text change rewrites all three codes together, so editing any one box refreshes
            ' the whole supplier entry.
            UpdateDecodeArticolo()
        End If
    End Sub

    Private Sub txtCodiceFornitoreCatalogo_GotFocus(sender As Object, e As EventArgs) Handles txtCodiceFornitoreCatalogo.GotFocus
        lInBarCode = True
    End Sub

    Private Sub txtCodiceFornitoreCatalogo_LostFocus(sender As Object, e As EventArgs) Handles txtCodiceFornitoreCatalogo.LostFocus
        lInBarCode = False
    End Sub

    Private Sub txtCodiceFornitoreCatalogo_TextChanged(sender As Object, e As EventArgs) Handles txtCodiceFornitoreCatalogo.TextChanged

        If txtCodiceFornitoreCatalogo.Enabled AndAlso
           Not lInitializing Then
            ' Same as the supplier code box: the full entry is rewritten from all three boxes.
            UpdateDecodeArticolo()
        End If
    End Sub

    Private Sub txtCodiceFornitoreBarCode_GotFocus(sender As Object, e As EventArgs) Handles txtCodiceFornitoreBarCode.GotFocus
        lInBarCode = True
    End Sub

    Private Sub txtCodiceFornitoreBarCode_LostFocus(sender As Object, e As EventArgs) Handles txtCodiceFornitoreBarCode.LostFocus
        lInBarCode = False
    End Sub

    Private Sub txtCodiceFornitoreBarCode_TextChanged(sender As Object, e As EventArgs) Handles txtCodiceFornitoreBarCode.TextChanged

        If txtCodiceFornitoreBarCode.Enabled AndAlso
           Not lInitializing Then
            UpdateDecodeArticolo()
            ' An empty main barcode is filled from the supplier barcode. Otherwise it is replaced
            ' only when the supplier barcode extends it. For example, main "800" becomes "8001"
            ' when the supplier box reads "8001", but stays unchanged for "9001".
            If txtBarCode.Text.Trim() = "" Then
                txtBarCode.Text = txtCodiceFornitoreBarCode.Text
            Else
                If txtCodiceFornitoreBarCode.Text.Length > txtBarCode.Text.Length Then
                    If txtCodiceFornitoreBarCode.Text.StartsWith(txtBarCode.Text) Then
                        txtBarCode.Text = txtCodiceFornitoreBarCode.Text
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Costs belong to the selected supplier, so nothing is sent until one is chosen; first
    ''' argument 1 plus that supplier id and mode 1 pass the net cost.
    ''' </summary>
    Private Sub txtCostoNetto_TextChanged(sender As Object, e As EventArgs) Handles txtCostoNetto.TextChanged

        If txtCostoNetto.Enabled AndAlso
           Not lInitializing Then
            If Not cmbFornitore.SelectedItem Is Nothing Then
                Dim IdAnagrafica As Long = CLng(DirectCast(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id)
                Dim oListino As clsListino = ModificaListinoArticolo(1, IdAnagrafica, 1, txtCostoNetto.Number)
                If Not oListino Is Nothing Then
                    ' The gross cost and VAT boxes are disabled while written, so their handlers
                    ' do not re-enter ModificaListinoArticolo.
                    txtCostoLordo.Enabled = False
                    txtValIVACosto.Enabled = False

                    txtCostoLordo.Number = oListino.Lordo
                    txtValIVACosto.Number = oListino.ValIva

                    txtCostoLordo.Enabled = True
                    txtValIVACosto.Enabled = True

                    FillSezioneCalcoli()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mode 2 passes the gross cost for the selected supplier; the net cost and VAT amount are
    ''' written back with their boxes disabled.
    ''' </summary>
    Private Sub txtCostoLordo_TextChanged(sender As Object, e As EventArgs) Handles txtCostoLordo.TextChanged
        If txtCostoLordo.Enabled AndAlso
           Not lInitializing Then
            If Not cmbFornitore.SelectedItem Is Nothing Then
                Dim IdAnagrafica As Long = CLng(DirectCast(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id)
                Dim oListino As clsListino = ModificaListinoArticolo(1, IdAnagrafica, 2, txtCostoLordo.Number)
                Try
                    clsListino.LogCambioListino(Connection, "frmEditArticolo.txtCostoLordo_TextChanged", oListino)
                Catch ex As Exception

                End Try

                If Not oListino Is Nothing Then
                    txtCostoNetto.Enabled = False
                    txtValIVACosto.Enabled = False

                    txtCostoNetto.Number = oListino.Netto
                    txtValIVACosto.Number = oListino.ValIva

                    txtCostoNetto.Enabled = True
                    txtValIVACosto.Enabled = True

                    FillSezioneCalcoli()
                End If
            End If
        End If

    End Sub

    Private Sub txtQtaUnitariaCosto_TextChanged(sender As Object, e As EventArgs) Handles txtQtaUnitariaCosto.TextChanged
        If txtQtaUnitariaCosto.Enabled AndAlso
           Not lInitializing Then
            If Not cmbFornitore.SelectedItem Is Nothing Then
                Dim IdAnagrafica As Long = CLng(DirectCast(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id)
                ' The current gross cost is re-submitted in mode 2 before QtaUni is set on the
                ' returned cost row.
                Dim oListino As clsListino = ModificaListinoArticolo(1, IdAnagrafica, 2, txtCostoLordo.Number)
                Try
                    clsListino.LogCambioListino(Connection, "frmEditArticolo.txtQtaUnitariaCosto_TextChanged", oListino)
                Catch ex As Exception

                End Try
                If Not oListino Is Nothing Then

                    oListino.QtaUni = txtQtaUnitariaCosto.Number

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Requires both a supplier and a VAT rate to be selected; mode 3 passes the VAT id for that
    ''' supplier's cost row, then InitPrezziDaSelezione(Nothing) reloads the displayed prices.
    ''' </summary>
    Private Sub cmbIVACosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIVACosto.SelectedIndexChanged
        If cmbIVACosto.Enabled AndAlso
           Not lInitializing AndAlso
           Not Articolo Is Nothing AndAlso
           Not cmbFornitore.SelectedItem Is Nothing AndAlso
           Not cmbIVACosto.SelectedItem Is Nothing Then
            Dim oIVA As clsIVA = DirectCast(cmbIVACosto.SelectedItem, clsIVA)
            Dim IdAnagrafica As Long = CLng(DirectCast(cmbFornitore.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id)
            Dim oListino As clsListino = ModificaListinoArticolo(1, IdAnagrafica, 3, CStr(oIVA.IdIva))
            Try
                clsListino.LogCambioListino(Connection, "frmEditArticolo.cmbIVACosto_SelectedIndexChanged", oListino)
            Catch ex As Exception

            End Try
            If Not oListino Is Nothing Then
                InitPrezziDaSelezione(Nothing)
            End If

        End If
    End Sub

End Class
