' Adds article rows to the form's current sales document and picks the discount code each new row
' starts with. Most append methods first ask GetScontoMassimoAppendRiga for the best discount
' code. When lRichiediPrezzoPerOgniArticolo is set, they may replace the price through the
' GetPrezzoPerOgniArticolo dialog. They then call one of the Documento.AddRiga overloads, stamp
' VenditoreCorrente on the row and select it in usrViewScontrino. The appends share
' oLastRigaDocumentoAppended, oLastMainRigaDocumentoAppended and cAggiungiRigaDocumentoError,
' which are reset on entry and filled on success or failure, so callers must read them right after
' the call. GetClienteFattura opens the billing customer dialog and returns the chosen id.
Imports Priradex.Data
Namespace EvBox
Partial Public Class frmBoxBar
	Inherits ClassiInterfaccia.frmBase
#Region " Dichiarazioni "

#Region " Variabili Private "
#End Region

#Region " Variabili Pubbliche "


#Region " Variabili Box GUI "

#End Region



#Region " Variabili per ArticoliSM "


#End Region


#End Region

#Region " Proprietà "
#End Region

#Region " Eventi "

#End Region

#End Region


    ''' <summary>
    ''' Picks the discount code giving the largest positive line discount for this article and
    ''' quantity, or returns Nothing when none gives more than zero. A manual code held in
    ''' oCodiceScontoManuale overrides every code attached to the article.
    ''' </summary>
    Private Function GetScontoMassimoAppendRiga(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQta As Decimal, ByVal oListino As ClassiArticolo.ClassiArticoli.clsListino) As ClassiArticolo.ClassiArticoli.clsCodiceSconto

        Dim oRet As ClassiArticolo.ClassiArticoli.clsCodiceSconto = Nothing
        Dim nSconto As Decimal = 0
        Dim nPerc As Decimal = 0
        Dim bIsOverArticolo As Boolean = False

        ' With a manual code set, the article's own codes are not examined at all, even if one of
        ' them would give a larger discount.
        If Not oCodiceScontoManuale Is Nothing Then

            ' nPerc is read back after this call and copied onto the returned clone, so the
            ' percentage reaching AddRiga is the one this calculation produced.
            Dim nTotalSconto As Decimal = oCodiceScontoManuale.CalcTotaleScontoRigaDocumento(oArticolo, oListino, nQta, nPerc, True)

            If nTotalSconto > 0 Then

                nSconto = nTotalSconto

                ' Perc is written on the clone rather than on the code held in
                ' oCodiceScontoManuale.
                oRet = oCodiceScontoManuale.Clone
                oRet.Perc = nPerc

            End If

        Else

            ' Each entry's Value is a clsCodiceScontoArticolo wrapping the real discount code.
            ' Entries whose wrapped code is Nothing are skipped.
            For Each oDicEntry As DictionaryEntry In oArticolo.CodiciSconto

                Dim oCodiceValueArt As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = oDicEntry.Value

                If Not oCodiceValueArt.CodiceSconto Is Nothing Then

                    ' Codes that IsIdScontoModPag marks as payment-method discounts are never
                    ' chosen when a row is appended.
                    If IsIdScontoModPag(oCodiceValueArt.CodiceSconto.IdSconto) = False Then

                        ' A card code passes this filter when it is not over the article's maximum
                        ' discount, or when its card is already in the document. The card branch
                        ' below still adds nothing unless the card is in the document.
                        If Not IsIdScontoCards(oCodiceValueArt.CodiceSconto.IdSconto) OrElse _
                           Not ScontoCardOverScontoMaxArticolo(oCodiceValueArt.CodiceSconto.IdSconto) OrElse _
                           IsCardInDocumentoPerCodiceScontoArticolo(oCodiceValueArt.CodiceSconto.IdSconto) Then

                            Dim oCodiceScontoValue As ClassiArticolo.ClassiArticoli.clsCodiceSconto = oCodiceValueArt.CodiceSconto

                            ' Codes that fail IsValido against the current Connection are ignored.
                            If oCodiceScontoValue.IsValido(Connection) Then

                                Dim nTotalSconto As Decimal = 0

                                If IsIdScontoCards(oCodiceValueArt.CodiceSconto.IdSconto) Then

                                    If IsCardInDocumentoPerCodiceScontoArticolo(oCodiceValueArt.CodiceSconto.IdSconto) Then

                                        ' Card codes allowed over the article's maximum use the
                                        ' OverArticolo calculation. That result carries no
                                        ' percentage, so the clone keeps its own Perc.
                                        If ScontoCardOverScontoMaxArticolo(oCodiceValueArt.CodiceSconto.IdSconto) Then

                                            nTotalSconto = oCodiceScontoValue.CalcTotaleScontoRigaDocumentoOverArticolo(oArticolo, oListino, nQta)

                                            ' AndAlso binds tighter than OrElse, so a code is
                                            ' taken when it is the first positive total or beats
                                            ' the best so far. Because nSconto starts at 0, the
                                            ' second test alone also admits any positive total.
                                            ' Example: totals 3.00, 5.00 and 4.00 leave the 5.00
                                            ' code.
                                            If nTotalSconto > 0 AndAlso oRet Is Nothing OrElse _
                                               nTotalSconto > nSconto Then
                                                nSconto = nTotalSconto
                                                oRet = oCodiceScontoValue.Clone
                                            End If

                                        Else

                                            ' Card codes within the article's limit go through the
                                            ' normal row calculation with True as the last
                                            ' argument, and the percentage is kept.
                                            nTotalSconto = oCodiceScontoValue.CalcTotaleScontoRigaDocumento(oArticolo, oListino, nQta, nPerc, True)

                                            If nTotalSconto > 0 AndAlso oRet Is Nothing OrElse _
                                               nTotalSconto > nSconto Then
                                                nSconto = nTotalSconto
                                                oRet = oCodiceScontoValue.Clone
                                                oRet.Perc = nPerc
                                            End If

                                        End If

                                    End If

                                ElseIf IsIdScontoExternalDll(oCodiceValueArt.CodiceSconto.IdSconto) Then

                                    ' The check call sets bIsOverArticolo, which is read right
                                    ' after it to choose between the over-maximum and the normal
                                    ' calculation for external codes.
                                    If IsExternalDllInDocumentoPerCodiceScontoArticolo(oCodiceValueArt.CodiceSconto.IdSconto, bIsOverArticolo) Then
                                        If bIsOverArticolo Then

                                            nTotalSconto = oCodiceScontoValue.CalcTotaleScontoRigaDocumentoOverArticolo(oArticolo, oListino, nQta)

                                            If nTotalSconto > 0 AndAlso oRet Is Nothing OrElse _
                                               nTotalSconto > nSconto Then
                                                nSconto = nTotalSconto
                                                oRet = oCodiceScontoValue.Clone
                                            End If

                                        Else

                                            nTotalSconto = oCodiceScontoValue.CalcTotaleScontoRigaDocumento(oArticolo, oListino, nQta, nPerc, True)

                                            If nTotalSconto > 0 AndAlso oRet Is Nothing OrElse _
                                               nTotalSconto > nSconto Then

                                                nSconto = nTotalSconto
                                                oRet = oCodiceScontoValue.Clone
                                                oRet.Perc = nPerc

                                            End If

                                        End If
                                    End If

                                Else

                                    ' Ordinary article codes use the same calculation but pass
                                    ' False as the last argument, unlike the card and external
                                    ' cases.
                                    nTotalSconto = oCodiceScontoValue.CalcTotaleScontoRigaDocumento(oArticolo, oListino, nQta, nPerc, False)

                                    If nTotalSconto > 0 AndAlso oRet Is Nothing OrElse _
                                       nTotalSconto > nSconto Then
                                        nSconto = nTotalSconto
                                        oRet = oCodiceScontoValue.Clone
                                        oRet.Perc = nPerc
                                    End If

                                End If

                            End If

                        End If

                    End If


                End If

            Next

        End If

        ' Nothing here means the callers append the row without a discount code.
        Return oRet

    End Function

    ''' <summary>
    ''' Shows a dialog asking the operator for the article's price. On OK it returns a price-list
    ''' entry built from that price, or Nothing if the dialog is cancelled.
    ''' </summary>
    Private Function GetPrezzoPerOgniArticolo(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal oListino As ClassiArticolo.ClassiArticoli.clsListino) As ClassiArticolo.ClassiArticoli.clsListino

        Dim oRet = Nothing

        Dim frmGetPrezzoPerOgniArticolo As New frmGetPrezzoPerOgniArticolo

        ' The dialog starts from the gross price of the list entry the row would otherwise use.
        frmGetPrezzoPerOgniArticolo.SetTotale(oListino.Lordo)

        ' The entered total, its gross/net flag, the document's default list type and the document
        ' currency make up the new entry.
        If frmGetPrezzoPerOgniArticolo.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' GET LISTINO CONNECTION !!!!!!!
            oRet = oArticolo.GetCreateIDPrezzoLIBERO_CHIUSO_DISABILITATO(frmGetPrezzoPerOgniArticolo.Totale, frmGetPrezzoPerOgniArticolo.IsLordo, Documento.IdTipoListinoDefault, Documento.Valuta.IdValuta, Connection)

        End If

        ' The dialog is closed and disposed whatever the operator chose.
        frmGetPrezzoPerOgniArticolo.Close()
        frmGetPrezzoPerOgniArticolo.Dispose()

        Return oRet

    End Function

    ''' <summary>
    ''' Appends a row priced from an explicit list entry and returns True when the document created
    ''' it. On failure the reason is left in cAggiungiRigaDocumentoError.
    ''' </summary>
    Public Function AggiungiRigaDocumento(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQta As Decimal, ByVal oListino As ClassiArticolo.ClassiArticoli.clsListino) As Boolean

        AggiungiRigaDocumento = False

        ' Cleared first so callers never see the row of a previous call when this one fails.
        oLastRigaDocumentoAppended = Nothing
        oLastMainRigaDocumentoAppended = Nothing

        cAggiungiRigaDocumentoError = ""

        Try

            Dim oStartTime As DateTime = Now

            DebugTimesReset(False)

            ' The discount is computed from the original list entry, before any price prompt.
            Dim oCodiceSconto As ClassiArticolo.ClassiArticoli.clsCodiceSconto = GetScontoMassimoAppendRiga(oArticolo, nQta, oListino)

            'e_ a questo punto l'articolo viene appeso con prezzo automatico.... carichiamo il prezzo
            If lRichiediPrezzoPerOgniArticolo Then

                ' When the operator types the price, no automatic discount code is applied to the
                ' row.
                oCodiceSconto = Nothing

                Dim oRigaPrezzoPerOgniArticolo As ClassiArticolo.ClassiArticoli.clsListino = GetPrezzoPerOgniArticolo(oArticolo, oListino)

                ' A cancelled prompt keeps the original list entry.
                If Not oRigaPrezzoPerOgniArticolo Is Nothing Then
                    oListino = oRigaPrezzoPerOgniArticolo
                End If
            End If


            Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing

            ' Without a discount code the plain overload is used. Otherwise the code's id and
            ' percentage are passed to AddRiga.
            If oCodiceSconto Is Nothing Then

                oRigaDocumento = Documento.AddRiga(oArticolo, nQta, oListino)

            Else

                oRigaDocumento = Documento.AddRiga(oArticolo, nQta, oListino, oCodiceSconto.IdSconto, oCodiceSconto.Perc)

            End If

            If Not oRigaDocumento Is Nothing Then

                ' The row is tagged with the seller active at append time.
                oRigaDocumento.Venditore = VenditoreCorrente
                AggiungiRigaDocumento = True

                Try
                    ' The row becomes the last appended and gets selected only when it is the
                    ' entry at index Righe.Count. The surrounding Try drops any display error, so
                    ' the method still returns True.
                    If Documento.Righe(Documento.Righe.Count).Equals(oRigaDocumento) Then
                        oLastRigaDocumentoAppended = oRigaDocumento

                        usrViewScontrino.SelectViewRigaScontrino(oRigaDocumento)
                        ' Lets the form repaint the new selection before control returns.
                        System.Windows.Forms.Application.DoEvents()
                    End If

                Catch ex As Exception
                End Try

            Else

                ' Building the message reads oListino.Lordo and
                ' Documento.Destinatario.TipoListino, which can throw. If they do, the shorter
                ' fallback message is used.
                Try
                    cAggiungiRigaDocumentoError = "Impossibile creare la riga documento con Articolo : " & oArticolo.Descr & " Q.tà : " & nQta.ToString & " Costo : " & oListino.Lordo.ToString & " Tipo Listino : " & Documento.Destinatario.TipoListino.IdTipoListino.ToString & "."
                Catch ex As Exception

                    cAggiungiRigaDocumentoError = "Impossibile creare la riga documento."
                End Try

            End If

        Catch ex As Exception

            ' Any unexpected exception is stored as full text and the method returns False.
            cAggiungiRigaDocumentoError = ex.ToString

            AggiungiRigaDocumento = False
        End Try

    End Function

    ''' <summary>
    ''' Appends a row by list-type id. A nonzero nPrezzo is passed to AddRiga as the price, and 0
    ''' leaves pricing to the document.
    ''' </summary>
    Public Function AggiungiRigaDocumento(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQta As Decimal, ByVal IdTipoListino As Long, Optional ByVal nPrezzo As Decimal = 0) As Boolean

        AggiungiRigaDocumento = False

        oLastRigaDocumentoAppended = Nothing
        oLastMainRigaDocumentoAppended = Nothing

        cAggiungiRigaDocumentoError = ""

        Try

            Dim oStartTime As DateTime = Now

            DebugTimesReset(False)

            Dim oCodiceSconto As ClassiArticolo.ClassiArticoli.clsCodiceSconto = GetScontoMassimoAppendRiga(oArticolo, nQta, IdTipoListino)

            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing

            'e_ a questo punto l'articolo viene appeso con prezzo automatico.... carichiamo il prezzo
            If lRichiediPrezzoPerOgniArticolo Then

                oCodiceSconto = Nothing

                ' The prompt starts from the article's current entry for nIdTipoListinoDefaultBox
                ' and the document currency, not from the IdTipoListino argument.
                oListino = GetPrezzoPerOgniArticolo(oArticolo, oArticolo.GetCurrentListino(nIdTipoListinoDefaultBox, Documento.Valuta.IdValuta))

            End If

            Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing

            If oCodiceSconto Is Nothing Then

                ' A confirmed prompt price wins. Otherwise the row is priced from IdTipoListino
                ' and nPrezzo.
                If Not oListino Is Nothing Then

                    oRigaDocumento = Documento.AddRiga(oArticolo, nQta, oListino)

                Else

                    oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdTipoListino, nPrezzo)

                End If

            Else

                ' Reached only when no prompt was made, since a prompt clears oCodiceSconto.
                oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdTipoListino, nPrezzo, oCodiceSconto.IdSconto, oCodiceSconto.Perc)

            End If

            'in base alla parametrizzazione verifico se bisogna arrotondare gli importi della riga alla centesima
            If nPrezzo = 0 AndAlso oArticolo.ArrotondamentoCent = 1 AndAlso Not oRigaDocumento Is Nothing Then

                ' Cent rounding applies only to automatically priced rows of articles with
                ' ArrotondamentoCent = 1. It overwrites ValSconto, so any value AddRiga left there
                ' is replaced.
                Dim nScontoCalcolato As Decimal = GetScontoArrotondamentoCentesimi(oRigaDocumento.Importo)

                ' A computed value of zero or less resets ValSconto to 0.
                If nScontoCalcolato > 0 Then
                    oRigaDocumento.ValSconto = nScontoCalcolato
                Else
                    oRigaDocumento.ValSconto = 0
                End If

            End If

            If Not oRigaDocumento Is Nothing Then

                oRigaDocumento.Venditore = VenditoreCorrente

                AggiungiRigaDocumento = True

                Try

                    If Documento.Righe(Documento.Righe.Count).Equals(oRigaDocumento) Then

                        oLastRigaDocumentoAppended = oRigaDocumento

                        usrViewScontrino.SelectViewRigaScontrino(oRigaDocumento)

                        ' Rows carrying a discount code get their layout refreshed so the selected
                        ' view shows the discount.
                        If Not usrViewScontrino.GetLastSelectedViewRigaScontrino Is Nothing Then
                            If usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.IdSconto > 0 Then
                                usrViewScontrino.GetLastSelectedViewRigaScontrino.RefreshLayoutRiga()
                            End If

                        End If

                        System.Windows.Forms.Application.DoEvents()
                    End If

                Catch ex As Exception
                End Try

            Else
                Try
                    cAggiungiRigaDocumentoError = "Impossibile creare la riga documento con Articolo : " & oArticolo.Descr & " Q.tà : " & nQta.ToString & " Prezzo : " & nPrezzo.ToString & " Tipo Listino : " & IdTipoListino.ToString & "."
                Catch ex As Exception

                    cAggiungiRigaDocumentoError = "Impossibile creare la riga documento."
                End Try

            End If

        Catch ex As Exception

            cAggiungiRigaDocumentoError = ex.ToString

            AggiungiRigaDocumento = False
        End Try

    End Function

    ''' <summary>
    ''' Appends a row at a given group, row and sub-row position and records IdVendPrec on it.
    ''' Unlike the other overloads, it leaves cAggiungiRigaDocumentoError untouched and returns only
    ''' True or False.
    ''' </summary>
    Public Function AggiungiRigaDocumentoConIdVendPrec(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQta As Decimal, ByVal IdTipoListino As Long, ByVal IdVendPrec As Long, ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal SubRiga As Long) As Boolean

        AggiungiRigaDocumentoConIdVendPrec = False

        oLastRigaDocumentoAppended = Nothing
        oLastMainRigaDocumentoAppended = Nothing

        Try

            ' No price prompt here: the row is always priced from IdTipoListino.
            Dim oCodiceSconto As ClassiArticolo.ClassiArticoli.clsCodiceSconto = GetScontoMassimoAppendRiga(oArticolo, nQta, IdTipoListino)

            Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing

            If Not oCodiceSconto Is Nothing Then
                oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, IdTipoListino, oCodiceSconto.IdSconto, oCodiceSconto.Perc)
            Else
                oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, IdTipoListino)
            End If

            ' Rounding depends only on ArrotondamentoCent, since this method takes no explicit
            ' price.
            If oArticolo.ArrotondamentoCent = 1 Then

                Dim nScontoCalcolato As Decimal = GetScontoArrotondamentoCentesimi(oRigaDocumento.Importo)

                If nScontoCalcolato > 0 Then
                    oRigaDocumento.ValSconto = nScontoCalcolato
                Else
                    oRigaDocumento.ValSconto = 0
                End If

            End If

            If Not oRigaDocumento Is Nothing Then

                oRigaDocumento.Venditore = VenditoreCorrente
                ' IdVendPrec is set after the seller, on the same row.
                oRigaDocumento.IdVendPrec = IdVendPrec

                AggiungiRigaDocumentoConIdVendPrec = True

                ' The row is recorded and selected without checking that it is the document's last
                ' row.
                oLastRigaDocumentoAppended = oRigaDocumento

                usrViewScontrino.SelectViewRigaScontrino(oRigaDocumento)

            End If

        Catch ex As Exception

            AggiungiRigaDocumentoConIdVendPrec = False

        End Try

    End Function

    ''' <summary>
    ''' Appends one row of a group. SubRiga = 0 marks the group's main row and other values mark its
    ''' sub-rows. PercSconto is a percentage discount applied to the row's amount, and oListFunzioni
    ''' is attached to the row when given.
    ''' </summary>
    Public Function AggiungiRigaDocumentoGruppo(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQta As Decimal, ByVal IdTipoListino As Long, ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal SubRiga As Long, ByVal PercSconto As Decimal, ByVal oListFunzioni As SortedList) As Boolean

        AggiungiRigaDocumentoGruppo = False

        oLastRigaDocumentoAppended = Nothing

        ' Sub-rows keep the main-row reference so the group's main row stays reachable through
        ' GetLastRigaDocumentoAppended.
        If SubRiga = 0 Then
            oLastMainRigaDocumentoAppended = Nothing
        End If

        Try

            Dim oCodiceSconto As ClassiArticolo.ClassiArticoli.clsCodiceSconto = GetScontoMassimoAppendRiga(oArticolo, nQta, IdTipoListino)
            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing

            'e_ a questo punto l'articolo viene appeso con prezzo automatico.... carichiamo il prezzo
            If lRichiediPrezzoPerOgniArticolo AndAlso SubRiga = 0 Then

                ' Only the main row can prompt for a price. A typed price drops both the discount
                ' code and PercSconto.
                oCodiceSconto = Nothing

                PercSconto = 0

                oListino = GetPrezzoPerOgniArticolo(oArticolo, oArticolo.GetCurrentListino(IdTipoListino, Documento.Valuta.IdValuta))

            End If

            Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing

            ' PercSconto = 0 can use a prompted list entry. A nonzero PercSconto always prices
            ' from IdTipoListino and hands the percentage to AddRiga.
            If PercSconto = 0 Then

                If oCodiceSconto Is Nothing Then

                    If Not oListino Is Nothing Then

                        oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, oListino)

                    Else

                        oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, IdTipoListino)

                    End If

                Else

                    ' 0 fills the PercSconto position so the discount code's id and percentage can
                    ' follow.
                    oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, IdTipoListino, 0, oCodiceSconto.IdSconto, oCodiceSconto.Perc)

                End If

            Else

                If oCodiceSconto Is Nothing Then

                    oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, IdTipoListino, PercSconto) '5.0.22

                Else

                    oRigaDocumento = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, IdTipoListino, PercSconto, oCodiceSconto.IdSconto, oCodiceSconto.Perc)

                End If

            End If

            If Not oRigaDocumento Is Nothing Then

                AggiungiRigaDocumentoGruppo = True

                ' ValSconto is set from PercSconto and capped at the amount. Example: Importo
                ' 12.50 with 20 gives 2.50, and 150 gives 12.50.
                If PercSconto > 0 Then

                    If PercSconto >= 100 Then

                        oRigaDocumento.ValSconto = oRigaDocumento.Importo

                    Else

                        oRigaDocumento.ValSconto = oRigaDocumento.Importo * PercSconto / 100

                    End If

                Else

                    ' Cent rounding runs only when the row has no discount value yet, so it never
                    ' replaces a discount already on the row.
                    If oArticolo.ArrotondamentoCent = 1 AndAlso oRigaDocumento.ValSconto = 0 Then

                        Dim nScontoCalcolato As Decimal = GetScontoArrotondamentoCentesimi(oRigaDocumento.Importo)

                        If nScontoCalcolato > 0 Then
                            oRigaDocumento.ValSconto = nScontoCalcolato
                        Else
                            oRigaDocumento.ValSconto = 0
                        End If

                    End If

                End If

                ' A Nothing oListFunzioni leaves the row's own ListFunzioni as it is.
                If Not oListFunzioni Is Nothing Then
                    oRigaDocumento.ListFunzioni = oListFunzioni
                End If

                oRigaDocumento.Venditore = VenditoreCorrente

                ' Only the main row updates the last-appended references and the receipt
                ' selection. Sub-rows are added silently.
                If SubRiga = 0 Then
                    oLastRigaDocumentoAppended = oRigaDocumento
                End If

                If SubRiga = 0 Then

                    '9.0.4
                    '09/11/2010
                    If SubRiga = 0 Then
                        oLastMainRigaDocumentoAppended = oRigaDocumento
                    End If

                    usrViewScontrino.SelectViewRigaScontrino(oRigaDocumento)

                    If Not usrViewScontrino.GetLastSelectedViewRigaScontrino Is Nothing Then
                        If usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.IdSconto > 0 Then
                            usrViewScontrino.GetLastSelectedViewRigaScontrino.RefreshLayoutRiga()
                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            AggiungiRigaDocumentoGruppo = False

        End Try

    End Function

    ''' <summary>
    ''' Group append for promotions that skips discount-code lookup, price prompt, cent rounding and
    ''' receipt selection. PercSconto goes straight to AddRiga.
    ''' </summary>
    Public Function AggiungiRigaDocumentoGruppoPROMO(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQta As Decimal, ByVal IdTipoListino As Long, ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal SubRiga As Long, ByVal PercSconto As Decimal, ByVal oListFunzioni As SortedList) As Boolean

        AggiungiRigaDocumentoGruppoPROMO = False

        oLastRigaDocumentoAppended = Nothing

        If SubRiga = 0 Then
            oLastMainRigaDocumentoAppended = Nothing
        End If

        Try


            ' Declared As Object, so ListFunzioni and Venditore below are set through late
            ' binding.
            Dim oRigaDocumento As Object = Documento.AddRiga(oArticolo, nQta, IdGruppo, NumRiga, SubRiga, IdTipoListino, PercSconto) '5.0.22

            If Not oRigaDocumento Is Nothing Then

                AggiungiRigaDocumentoGruppoPROMO = True

                If Not oListFunzioni Is Nothing Then
                    oRigaDocumento.ListFunzioni = oListFunzioni
                End If

                oRigaDocumento.Venditore = VenditoreCorrente

                If SubRiga = 0 Then
                    oLastRigaDocumentoAppended = oRigaDocumento
                End If

                If SubRiga = 0 Then

                    '9.0.4
                    '09/11/2010
                    If SubRiga = 0 Then
                        oLastMainRigaDocumentoAppended = oRigaDocumento
                    End If


                End If

            End If

        Catch ex As Exception

            AggiungiRigaDocumentoGruppoPROMO = False

        End Try

    End Function

    ''' <summary>
    ''' Returns the main row from the last group append. Plain and IdVendPrec appends clear this
    ''' reference without setting it, so after them it returns Nothing.
    ''' </summary>
    Public Function GetLastRigaDocumentoAppended() As ClassiArticolo.ClassiArticoli.clsRigaDocumento
        Return oLastMainRigaDocumentoAppended
    End Function

#Region " Modifica Reciproco ArticoliSM "

#End Region

    Public Function EliminaRigaDocumento() As Boolean

        Return True

    End Function

    Public Function ModificaRigaDocumento() As Boolean

        Return True

    End Function

#Region " Funzioni "

    ''' <summary>
    ''' Opens the billing customer dialog on the current Connection and returns the selected
    ''' customer id. CanEditAzienda is passed through to the dialog.
    ''' </summary>
    Private Function GetClienteFattura(ByVal CanEditAzienda As Boolean) As Long

        Dim nIdAna As Long = 0

        Dim bRepeatSelection As Boolean = True

        Do While bRepeatSelection

            bRepeatSelection = False

            Dim oForm As New ClassiAnagrafica.frmAnagraficaFatturazione(Connection, 2, Nothing)

            oForm.CanEditAzienda = CanEditAzienda

            ' The id is taken only on OK, so a cancelled dialog leaves 0.
            If oForm.ShowDialog = Windows.Forms.DialogResult.OK Then

                nIdAna = oForm.IdAnagrafica

            End If

            ' The form is closed and disposed every time it is shown, whatever the result.
            oForm.Close()
            oForm.Dispose()

        Loop

        ' 0 means no customer was chosen.
        Return nIdAna

    End Function


#End Region

End Class
End Namespace
