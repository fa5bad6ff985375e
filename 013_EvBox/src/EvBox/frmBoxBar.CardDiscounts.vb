' Keeps the wallet card's text on the receipt view in step with the document, and applies the
' wallet percentage discount either to each top-level row or as the document's own percentage. It
' also works out the cents to drop so an amount ends in 0 or 5, and picks the best discount code
' when a row is appended. The code shares the form's Documento, oBorsellinoCOM and
' usrViewScontrino, plus lookup tables for payment-mode, card and external-module discount codes.
' Row edits run with the document and view handlers detached, and those handlers are attached
' again in a Finally block. Only after that are the view rows re-laid out.
Imports EvBox.Main.clsMain
Imports WTicket.clsDocumentoEvolution
Imports Printing.clsPrintDocuments
Imports EvBox.clsTicket.frmTicketEvolution
Imports System.Drawing
Imports System.Drawing.Printing
Imports IConnection
Imports WAppIsOs64bit
Imports ClassiArticolo.ClassiArticoli
Imports EvDigitalSignLib.clsFirmaDigitale
Imports ClassiInterfaccia.ClassiInterfaccia
Imports System.Collections.Generic
Imports HardwareInterfaces
Imports CyreRix.Compressione
Imports ClasseOperatore.clsOperatore
Imports ClassiGestionePosti.ClassiPiantina

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase


#Region "Declarations"

    ' *****************************************************************************
    ' !!!!BORSELLINO
    ' *****************************************************************************

    ' *****************************************************************************

#End Region

#Region "Subs & Functions"

    ''' <summary>
    ''' Runs itself again on the UI thread through Invoke when needed. It then builds text such as
    ''' "N. 123 saldo € 50.00 -20.00 = 30.00", where the part after "=" is BorsellinoSaldoAttuale()
    ''' minus Documento.ImportoScontato. The colour is red when the discounted amount exceeds that
    ''' balance, green when it fits, and black when there is no discount. SetDescTessereDocumento is
    ''' called only when the text differs from what is shown, so a colour change with the same text
    ''' is not pushed. Any exception is swallowed.
    ''' </summary>
    Private Sub SetDescTesseraViewScontrinoThreadSafeBorsellino()
        Try
            If Me.usrViewScontrino.InvokeRequired Then
                Dim d As [Delegate] = New DelegateSetDescTesseraViewScontrinoThreadSafeBorsellino(AddressOf SetDescTesseraViewScontrinoThreadSafeBorsellino)
                Me.Invoke(d, New Object() {})
            ElseIf oBorsellinoCOM IsNot Nothing Then
                If oBorsellinoCOM.IdTessera.Trim() <> "" Then
                    Dim sDesc As Object = ""
                    sDesc = "N. " & oBorsellinoCOM.IdTessera
                    ' IsNumeric guards Decimal.Parse. A balance that is non-numeric, zero or
                    ' negative takes the red "saldo € 0,00" branch below. That literal is fixed
                    ' text and does not follow the culture-formatted amounts.
                    If IsNumeric(oBorsellinoCOM.Saldo) AndAlso Decimal.Parse(oBorsellinoCOM.Saldo) > 0 Then
                        sDesc &= " saldo € " & Decimal.Parse(oBorsellinoCOM.Saldo).ToString("###,##0.00").Trim()
                        If Documento IsNot Nothing Then
                            If Documento.ImportoScontato > 0 Then
                                sDesc &= " -" & Documento.ImportoScontato.ToString("###,##0.00").Trim()
                                ' The remaining figure uses BorsellinoSaldoAttuale() rather than
                                ' the parsed Saldo shown before it, so the two numbers in the text
                                ' can come from different sources.
                                sDesc &= " = " & (BorsellinoSaldoAttuale() - Documento.ImportoScontato).ToString("###,##0.00").Trim()
                                ' The " Trans UNICA" suffix is added in every balance branch, so
                                ' the change check below also reacts to IdTransactionUnita
                                ' changing.
                                If IdTransactionUnita > 0 Then
                                    sDesc &= " Trans UNICA"
                                End If
                                ' Strictly greater means that a discounted amount equal to the
                                ' balance is still shown in green.
                                If Documento.ImportoScontato > BorsellinoSaldoAttuale() Then
                                    If Me.usrViewScontrino.DescTessera <> sDesc Then
                                        SetDescTessereDocumento(CStr(sDesc), Color.Red, Nothing)
                                    End If
                                ElseIf Me.usrViewScontrino.DescTessera <> sDesc Then
                                    SetDescTessereDocumento(CStr(sDesc), Color.Green, Nothing)
                                End If
                            Else
                                If IdTransactionUnita > 0 Then
                                    sDesc &= " Trans UNICA"
                                End If
                                If Me.usrViewScontrino.DescTessera <> sDesc Then
                                    SetDescTessereDocumento(CStr(sDesc), Color.Black, Nothing)
                                End If
                            End If
                        Else
                            If IdTransactionUnita > 0 Then
                                sDesc &= " Trans UNICA"
                            End If
                            If Me.usrViewScontrino.DescTessera <> sDesc Then
                                SetDescTessereDocumento(CStr(sDesc), Color.Black, Nothing)
                            End If
                        End If
                    Else
                        sDesc &= " saldo € 0,00"
                        If Me.usrViewScontrino.DescTessera <> sDesc Then
                            SetDescTessereDocumento(CStr(sDesc), Color.Red, Nothing)
                        End If
                    End If
                ElseIf IdTransactionUnita > 0 Then
                    If Me.usrViewScontrino.DescTessera <> "Trans. UNICA" Then
                        SetDescTessereDocumento("Trans. UNICA", Color.Red, Nothing)
                    End If
                ElseIf Me.usrViewScontrino.DescTessera <> "" Then
                    SetDescTessereDocumento("", Color.Black, Nothing)
                End If
            ElseIf IdTransactionUnita > 0 Then
                If Me.usrViewScontrino.DescTessera <> "Trans. UNICA" Then
                    SetDescTessereDocumento("Trans. UNICA", Color.Red, Nothing)
                End If
            ElseIf Me.usrViewScontrino.DescTessera <> "" Then
                SetDescTessereDocumento("", Color.Black, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the total after a discount without changing the document. Only top-level rows
    ''' (SubRiga = 0) count. With lFlagRighe each row gets its article's maximum percentage for
    ''' IdSconto, or Percentuale while FLG_SCONTO_BORSELLINO_SEMPRE is "ABILITATO" (the default),
    ''' and Percentuale only has to be positive. Otherwise Percentuale is applied once to
    ''' the whole total: 23.45 at 10% gives Math.Round(2.345, 2) = 2.34 (midpoint goes to even), so
    ''' the result is 21.11.
    ''' </summary>
    Private Function GetTotaleSimulazioneApplicazioneSconto(ByVal Percentuale As Decimal, ByVal IdSconto As Long, ByVal lFlagRighe As Boolean) As Decimal
        Dim nImportoDocumento As Decimal = Documento.Importo
        Dim nTotale As Decimal = 0
        Dim nSconto As Decimal = 0
        For Each oRiga As clsRigaDocumento In Documento.Righe
            If oRiga.SubRiga = 0 Then
                nTotale = nTotale + oRiga.Importo
                If Percentuale > 0 Then
                    ' Rows without an Articolo or a Listino still add their Importo to the total,
                    ' but they receive no discount in the per-row simulation.
                    If lFlagRighe AndAlso oRiga.Articolo IsNot Nothing AndAlso oRiga.Listino IsNot Nothing Then
                        ' oPercMax is an Object, so the later comparison with 0 and the
                        ' multiplication are resolved at run time. When the property is enabled,
                        ' the article's own maximum is fetched and then overwritten.
                        Dim oPercMax As Object = oRiga.Articolo.GetPercMaxIdSconto(IdSconto)
                        If ClientPC.ProprietaGenerali.GetProprieta("FLG_SCONTO_BORSELLINO_SEMPRE", "ABILITATO") = "ABILITATO" Then
                            oPercMax = Percentuale
                        End If
                        If oPercMax > 0 Then
                            nSconto = nSconto + Math.Round(oRiga.Importo / 100 * oPercMax, 2)
                        End If
                    End If
                End If
            End If
        Next
        ' In document mode the rounding happens once on the whole total, not per row. For that
        ' reason the result can differ by a cent from summing rounded row discounts.
        If Not lFlagRighe Then
            nSconto = nSconto + Math.Round(nTotale / 100 * Percentuale, 2)
        End If
        Return nTotale - nSconto
    End Function

    ''' <summary>
    ''' Marshals itself to the UI thread and returns at once on the calling thread. Nothing happens
    ''' while the wallet reports InEmissione, and rows are never touched once lPagatoConBorsellino
    ''' is set. With lFlagRighe the document percentage is cleared and each row gets its own
    ''' discount. Otherwise the document PercSconto is set and the rows are updated too.
    ''' </summary>
    Private Sub SetPercScontoBorsellinoThreadSafe(ByVal Percentuale As Decimal, ByVal IdSconto As Long, ByVal lFlagRighe As Boolean)
        If Me.InvokeRequired Then
            Dim d As [Delegate] = New DelegateSetPercScontoBorsellinoThreadSafe(AddressOf SetPercScontoBorsellinoThreadSafe)
            Me.Invoke(d, New Object() {Percentuale, IdSconto, lFlagRighe})
            Exit Sub
        End If
        Dim lAdjustRighe As Boolean = False
        Dim lHandlerRimossi As Boolean = False
        Try
            ' The empty Then branch is deliberate: while the wallet is being issued, this call
            ' changes nothing.
            If oBorsellinoCOM IsNot Nothing AndAlso CBool(oBorsellinoCOM.InEmissione) Then
            Else
                Dim lRefreshTotale As Boolean = False
                Dim lModificato As Boolean = False
                ' Handlers are detached so that each SetValAndIdScontoAndPerc does not raise
                ' document or view events mid-loop. lHandlerRimossi records this so the Finally
                ' block reattaches only what was removed.
                If lHandlerEventiDocumentoAdded Then
                    RemoveHandlerEventiDocumento()
                    Me.usrViewScontrino.RemoveHandlerScontrino()
                    lHandlerRimossi = True
                End If
                If lFlagRighe Then
                    ' Per-row mode and a document percentage are not kept together. Clearing a
                    ' non-zero PercSconto alone is enough to force a total refresh and a save
                    ' further down.
                    If Documento.PercSconto <> 0 Then
                        Documento.PercSconto = 0
                        lRefreshTotale = True
                    End If
                    If Not lPagatoConBorsellino Then
                        For Each oRiga As clsRigaDocumento In Documento.Righe
                            If oRiga.SubRiga = 0 Then
                                If Percentuale > 0 Then
                                    If oRiga.Articolo IsNot Nothing AndAlso oRiga.Listino IsNot Nothing Then
                                        Dim oPercMax As Object = oRiga.Articolo.GetPercMaxIdSconto(IdSconto)
                                        If ClientPC.ProprietaGenerali.GetProprieta("FLG_SCONTO_BORSELLINO_SEMPRE", "ABILITATO") = "ABILITATO" Then
                                            oPercMax = Percentuale
                                        End If
                                        ' Worked example with the property enabled: a row of 12.35
                                        ' at 10% gives Math.Round(1.235, 2) = 1.24, because
                                        ' banker's rounding keeps the even digit 4.
                                        If oPercMax > 0 Then
                                            Dim nValSconto As Decimal = CDec(Math.Round(oRiga.Importo / 100 * oPercMax, 2))
                                            ' A row is rewritten only when its discount id or
                                            ' value would change, and only when the receipt view
                                            ' holds a matching row. Rows missing from the view are
                                            ' left as they are.
                                            If (oRiga.IdSconto <> IdSconto OrElse oRiga.ValSconto <> nValSconto) AndAlso Me.usrViewScontrino.GetRigaScontrinoFromRigaDocumento(oRiga) IsNot Nothing Then
                                                oRiga.SetValAndIdScontoAndPerc(nValSconto, IdSconto, CDec(oPercMax), True)
                                                ' With the view's own handler off, the view row is
                                                ' refreshed by hand. lAdjustRighe then asks for a
                                                ' layout pass after the handlers are back.
                                                If Not Me.usrViewScontrino.HandlerScontrinoEnabled Then
                                                    Me.usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                                    lAdjustRighe = True
                                                End If
                                                lModificato = True
                                            End If
                                        ElseIf oRiga.IdSconto <> IdSconto OrElse oRiga.ValSconto <> 0 Then
                                            Dim oViewRiga As usrViewRigaScontrino = Me.usrViewScontrino.GetRigaScontrinoFromRigaDocumento(oRiga)
                                            If oViewRiga IsNot Nothing Then
                                                ' lModificato is not reset for each row. Once it is
                                                ' true, every later row reaching this branch also
                                                ' gets its view row refreshed.
                                                If oViewRiga.RigaScontrino.ValSconto <> 0 OrElse oRiga.IdSconto <> 0 OrElse oRiga.PercIdSconto <> 0 Then
                                                    lModificato = True
                                                    oRiga.SetValAndIdScontoAndPerc(0, 0, 0, True)
                                                End If
                                                If lModificato AndAlso Not Me.usrViewScontrino.HandlerScontrinoEnabled Then
                                                    Me.usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                                    lAdjustRighe = True
                                                End If
                                            End If
                                        End If
                                    End If
                                ElseIf oRiga.IdSconto <> IdSconto OrElse oRiga.ValSconto <> 0 Then
                                    If Me.usrViewScontrino.GetRigaScontrinoFromRigaDocumento(oRiga) IsNot Nothing Then
                                        oRiga.SetValAndIdScontoAndPerc(0, 0, 0, True)
                                        lModificato = True
                                        If Not Me.usrViewScontrino.HandlerScontrinoEnabled Then
                                            Me.usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                            lAdjustRighe = True
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' The total is refreshed, and a saved document is rewritten, only when
                        ' something changed. When the document has an id, its due dates are
                        ' deleted and cleared first, so the save rebuilds them from the new total.
                        If lRefreshTotale OrElse lModificato Then
                            Me.usrViewScontrino.RefreshTotaleScontrino()
                            If Documento.IdDoc > 0 Then
                                Documento.EliminaScadenze(False)
                                Documento.Scadenze.Clear()
                                Documento.SaveDocumento(False, True)
                            End If
                        End If
                    End If
                Else
                    ' Sub-rows are checked as well. Any row with a discount id forces the pass
                    ' below, even when PercSconto already equals the requested percentage.
                    Dim lRigheConSconto As Boolean = False
                    For Each oRiga As clsRigaDocumento In Documento.Righe
                        If oRiga.IdSconto > 0 Then
                            lRigheConSconto = True
                            Exit For
                        End If
                    Next
                    ' A missing wallet, or a balance that is not numeric or is below the document
                    ' amount, cancels the discount: Percentuale 0 removes existing row discounts below.
                    If oBorsellinoCOM Is Nothing OrElse Not IsNumeric(oBorsellinoCOM.Saldo) OrElse Decimal.Parse(oBorsellinoCOM.Saldo) < Documento.Importo Then
                        Percentuale = 0
                    End If
                    ' Math.Abs stores a negative request as positive on the document. In that case
                    ' the rows still take the clearing branch, because the test there is
                    ' Percentuale > 0.
                    If Documento.PercSconto <> Math.Abs(Percentuale) OrElse lRigheConSconto Then
                        If Not lPagatoConBorsellino Then
                            Documento.PercSconto = Math.Abs(Percentuale)
                            For Each oRiga As clsRigaDocumento In Documento.Righe
                                If oRiga.SubRiga = 0 Then
                                    If Percentuale > 0 Then
                                        If oRiga.Articolo IsNot Nothing AndAlso oRiga.Listino IsNot Nothing Then
                                            Dim oPercMax As Object = oRiga.Articolo.GetPercMaxIdSconto(IdSconto)
                                            If ClientPC.ProprietaGenerali.GetProprieta("FLG_SCONTO_BORSELLINO_SEMPRE", "ABILITATO") = "ABILITATO" Then
                                                oPercMax = Percentuale
                                            End If
                                            If oPercMax > 0 Then
                                                Dim nValSconto As Decimal = CDec(Math.Round(oRiga.Importo / 100 * oPercMax, 2))
                                                If (oRiga.IdSconto <> IdSconto OrElse oRiga.ValSconto <> nValSconto) AndAlso Me.usrViewScontrino.GetRigaScontrinoFromRigaDocumento(oRiga) IsNot Nothing Then
                                                    oRiga.SetValAndIdScontoAndPerc(nValSconto, IdSconto, CDec(oPercMax), True)
                                                    lModificato = True
                                                    If Not Me.usrViewScontrino.HandlerScontrinoEnabled Then
                                                        Me.usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                                        lAdjustRighe = True
                                                    End If
                                                End If
                                            End If
                                        End If
                                    ElseIf oRiga.IdSconto <> IdSconto OrElse oRiga.ValSconto <> 0 Then
                                        If Me.usrViewScontrino.GetRigaScontrinoFromRigaDocumento(oRiga) IsNot Nothing Then
                                            oRiga.SetValAndIdScontoAndPerc(0, 0, 0, True)
                                            lModificato = True
                                            If Not Me.usrViewScontrino.HandlerScontrinoEnabled Then
                                                Me.usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                                lAdjustRighe = True
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' Unlike the per-row mode, this branch always refreshes the total and
                            ' saves a persisted document once it is entered, changed rows or not.
                            Me.usrViewScontrino.RefreshTotaleScontrino()
                            If Documento.IdDoc > 0 Then
                                Documento.EliminaScadenze(False)
                                Documento.Scadenze.Clear()
                                Documento.SaveDocumento(False, True)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
            ' This runs even after an exception, so the form never stays without its document and
            ' view handlers.
            If lHandlerRimossi Then
                InitHandlerEventiDocumento()
                Me.usrViewScontrino.InitHandlerScontrino()
            End If
        End Try
        ' The layout and total refresh run after the handlers are back, so any events they raise
        ' reach live handlers.
        If lAdjustRighe Then
            Me.usrViewScontrino.AdjustViewRigheScontrino()
            Me.usrViewScontrino.RefreshTotaleScontrino()
        End If
    End Sub

    ''' <summary>
    ''' Sets the text, colour and image directly, marshalling to the UI thread first. Unlike the
    ''' wallet description, it has no change check, and exceptions are swallowed.
    ''' </summary>
    Private Sub SetDescTesseraExternalViewScontrinoThreadSafe(ByVal Text As String, ByVal Color As System.Drawing.Color, ByVal Image As System.Drawing.Image)
        Try
            If Me.usrViewScontrino.InvokeRequired Then
                Dim d As [Delegate] = New DelegateSetDescTesseraExternalViewScontrinoThreadSafe(AddressOf SetDescTesseraExternalViewScontrinoThreadSafe)
                Me.Invoke(d, New Object() {Text, Color, Image})
            Else
                Me.usrViewScontrino.DescTessera = Text
                Me.usrViewScontrino.ColorTessera = Color
                Me.usrViewScontrino.ImageTessera = Image
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the amount to drop so the last cent digit becomes 0 or 5, always rounding down. For
    ''' example, 12.34 becomes 12.30 for a discount of 0.04, and 12.38 becomes 12.35 for 0.03. Whole
    ''' numbers and amounts ending in 0 or 5 return 0.
    ''' </summary>
    Private Function GetScontoArrotondamentoCentesimi(ByVal nImporto As Decimal) As Decimal
        Dim nSconto As Decimal = 0
        If Math.Truncate(nImporto) <> nImporto Then
            ' The "#0.00" format rounds to two decimals first, and the discount is taken from the
            ' unrounded amount. So 12.344 becomes "12.34", rounds to 12.30 and returns 0.044.
            Dim sImporto As String = nImporto.ToString("#0.00")
            If Not sImporto.EndsWith("0") AndAlso Not sImporto.EndsWith("5") Then
                If sImporto.EndsWith("1") OrElse sImporto.EndsWith("2") OrElse sImporto.EndsWith("3") OrElse sImporto.EndsWith("4") Then
                    sImporto = sImporto.Substring(0, sImporto.Length - 1) & "0"
                    Dim nArrotondato As Decimal = Decimal.Parse(sImporto)
                    ' For negative amounts the rounded value is above nImporto: -12.34 gives
                    ' -12.30. The check therefore fails and the function returns 0.
                    If nArrotondato < nImporto Then
                        nSconto = nImporto - nArrotondato
                    End If
                ElseIf sImporto.EndsWith("6") OrElse sImporto.EndsWith("7") OrElse sImporto.EndsWith("8") OrElse sImporto.EndsWith("9") Then
                    sImporto = sImporto.Substring(0, sImporto.Length - 1) & "5"
                    Dim nArrotondato As Decimal = Decimal.Parse(sImporto)
                    If nArrotondato < nImporto Then
                        nSconto = nImporto - nArrotondato
                    End If
                End If
            End If
        End If
        Return nSconto
    End Function

    ''' <summary>
    ''' True only when the id is a key of the payment-mode discount table. A table that is Nothing
    ''' gives False.
    ''' </summary>
    Private Function IsIdScontoModPag(ByVal IdSconto As Long) As Boolean
        Dim lRet As Boolean = False
        If Not lRet AndAlso oListCodiciScontoPagamenti IsNot Nothing Then
            lRet = oListCodiciScontoPagamenti.ContainsKey(IdSconto)
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Same lookup against the card discount table; a table that is Nothing gives False.
    ''' </summary>
    Private Function IsIdScontoCards(ByVal IdSconto As Long) As Boolean
        Dim lRet As Boolean = False
        If Not lRet AndAlso oListCodiciScontoCards IsNot Nothing Then
            lRet = oListCodiciScontoCards.ContainsKey(IdSconto)
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' True only when the id is a card code and at least one card in the document has a card type
    ''' with that IdSconto.
    ''' </summary>
    Private Function IsCardInDocumentoPerCodiceScontoArticolo(ByVal IdSconto As Long) As Boolean
        Dim lRet As Boolean = False
        If IsIdScontoCards(IdSconto) AndAlso Documento IsNot Nothing AndAlso Documento.Cards IsNot Nothing Then
            For Each de As DictionaryEntry In Documento.Cards.List
                If CType(de.Value, clsCard).TipoCard.IdSconto = IdSconto Then
                    lRet = True
                    Exit For
                End If
            Next
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Defaults to True, so it returns True for non-card codes, a missing document, missing cards,
    ''' or no matching card. Only the first card with that IdSconto decides the result: True when
    ''' its ScontoOverArticolo is 1, False otherwise.
    ''' </summary>
    Private Function ScontoCardOverScontoMaxArticolo(ByVal IdSconto As Long) As Boolean
        Dim lRet As Boolean = True
        If IsIdScontoCards(IdSconto) AndAlso Documento IsNot Nothing AndAlso Documento.Cards IsNot Nothing Then
            For Each de As DictionaryEntry In Documento.Cards.List
                Dim oCard As clsCard = CType(de.Value, clsCard)
                If oCard.TipoCard.IdSconto = IdSconto Then
                    If oCard.TipoCard.ScontoOverArticolo = 1 Then
                        lRet = True
                        Exit For
                    End If
                    lRet = False
                    Exit For
                End If
            Next
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Fills oListaExternlDllCodiciSconto on first use, mapping each loaded module's Codice to its
    ''' IdSconto and over-article flag. A module without a database row is stored as (0,0). When no
    ''' modules are loaded the table stays empty, and the query is tried again on the next call. Any
    ''' exception makes the result False.
    ''' </summary>
    Private Function IsIdScontoExternalDll(ByVal IdSconto As Long) As Boolean
        Dim lRet As Boolean = False
        Try
            If oListaExternlDllCodiciSconto.Count = 0 Then
                Dim oModules As SortedList = clsFunzioneTastieraExternalAssembly.Modules
                If oModules IsNot Nothing AndAlso oModules.Count > 0 Then
                    For Each de As DictionaryEntry In oModules
                        Dim oModulo As clsFunzioneTastieraExternalAssembly = CType(de.Value, clsFunzioneTastieraExternalAssembly)
                        ' NVL makes a missing IDSCONTO read as 0 and a missing
                        ' SCONTO_OVER_ARTICOLO read as 1. So a row that exists but has no flag
                        ' counts as over-article.
                        Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(IDSCONTO, 0) AS IDSCONTO, NVL(SCONTO_OVER_ARTICOLO, 1) AS SCONTO_OVER_ARTICOLO FROM FUNZIONI_EXTERNAL_DLL WHERE CODICE = :pCODICE", New Priradex.Data.clsParameters(":pCODICE", oModulo.Codice))
                        If Not rs.EOF Then
                            oListaExternlDllCodiciSconto.Add(oModulo.Codice, New KeyValuePair(Of Long, Long)(CLng(rs.Fields("idsconto").Value), CLng(rs.Fields("sconto_over_articolo").Value)))
                        Else
                            oListaExternlDllCodiciSconto.Add(oModulo.Codice, New KeyValuePair(Of Long, Long)(0, 0))
                        End If
                        rs.Close()
                    Next
                End If
            End If
            ' The search is linear over all modules. An IdSconto of 0 matches any module stored as
            ' (0,0).
            For Each kv As KeyValuePair(Of String, KeyValuePair(Of Long, Long)) In oListaExternlDllCodiciSconto
                If kv.Value.Key = IdSconto Then
                    lRet = True
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' True when the id belongs to an external module whose function appears in the document's
    ''' function list. The ByRef flag returns whether that module's stored over-article value is 1,
    ''' and stays False otherwise.
    ''' </summary>
    Private Function IsExternalDllInDocumentoPerCodiceScontoArticolo(ByVal IdSconto As Long, ByRef lExternalDllScontoOverArticolo As Boolean) As Boolean
        Dim lRet As Boolean = False
        lExternalDllScontoOverArticolo = False
        Try
            ' The first call ignores its result and only makes sure the module table is loaded
            ' before the count check that follows.
            IsIdScontoExternalDll(IdSconto)
            If oListFunzioniTastieraExternDocumento IsNot Nothing AndAlso oListFunzioniTastieraExternDocumento.Count > 0 AndAlso IsIdScontoExternalDll(IdSconto) AndAlso oListaExternlDllCodiciSconto.Count > 0 Then
                For Each kv As KeyValuePair(Of String, KeyValuePair(Of Long, Long)) In oListaExternlDllCodiciSconto
                    If kv.Value.Key = IdSconto Then
                        For Each oFunzione As IFunzioneTastieraExternal In oListFunzioniTastieraExternDocumento
                            If oFunzione.Codice = kv.Key Then
                                lExternalDllScontoOverArticolo = (kv.Value.Value = 1)
                                lRet = True
                                Exit For
                            End If
                        Next
                    End If
                    If lRet Then
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Returns a clone of the code giving the largest positive discount for this article and
    ''' quantity, or Nothing when none does. A manual code, when present, is the only one tried.
    ''' Among article codes, ties keep the first one met, so 2.00 then 2.00 keeps the first, while
    ''' 1.50 then 2.00 picks the second.
    ''' </summary>
    Private Function GetScontoMassimoAppendRiga(ByVal oArticolo As clsArticolo, ByVal nQta As Decimal, ByVal IdTipoListino As Long) As clsCodiceSconto
        Dim oScontoMax As clsCodiceSconto = Nothing
        Dim nScontoMax As Decimal = 0
        Dim nPerc As Decimal = 0
        Dim lScontoOverArticolo As Boolean = False
        If oCodiceScontoManuale IsNot Nothing Then
            ' nPerc is filled ByRef by the calculation and copied onto the clone, so the returned
            ' code carries the percentage actually applied.
            Dim nSconto As Decimal = oCodiceScontoManuale.CalcTotaleScontoRigaDocumento(oArticolo, IdTipoListino, Documento.Valuta.IdValuta, nQta, nPerc, True)
            If nSconto > 0 Then
                nScontoMax = nSconto
                oScontoMax = oCodiceScontoManuale.Clone()
                oScontoMax.Perc = nPerc
            End If
        Else
            For Each de As DictionaryEntry In oArticolo.CodiciSconto
                Dim oCodiceArticolo As clsCodiceScontoArticolo = CType(de.Value, clsCodiceScontoArticolo)
                ' Payment-mode codes never take part here. Card codes take part only when a
                ' matching card is already in the document.
                If oCodiceArticolo.CodiceSconto IsNot Nothing AndAlso Not IsIdScontoModPag(oCodiceArticolo.CodiceSconto.IdSconto) Then
                    If Not IsIdScontoCards(oCodiceArticolo.CodiceSconto.IdSconto) OrElse IsCardInDocumentoPerCodiceScontoArticolo(oCodiceArticolo.CodiceSconto.IdSconto) Then
                        Dim oCodice As clsCodiceSconto = oCodiceArticolo.CodiceSconto
                        ' Codes that fail IsValido against the connection are skipped before any
                        ' amount is calculated.
                        If oCodice.IsValido(Connection) Then
                            Dim nSconto As Decimal = 0
                            If IsIdScontoCards(oCodiceArticolo.CodiceSconto.IdSconto) Then
                                If IsCardInDocumentoPerCodiceScontoArticolo(oCodiceArticolo.CodiceSconto.IdSconto) Then
                                    ' Over-article codes use the OverArticolo calculation, and
                                    ' their clone keeps its own Perc, because nPerc is not
                                    ' produced by that call.
                                    If ScontoCardOverScontoMaxArticolo(oCodiceArticolo.CodiceSconto.IdSconto) Then
                                        nSconto = oCodice.CalcTotaleScontoRigaDocumentoOverArticolo(oArticolo, IdTipoListino, Documento.Valuta.IdValuta, nQta)
                                        If (nSconto > 0 AndAlso oScontoMax Is Nothing) OrElse nSconto > nScontoMax Then
                                            nScontoMax = nSconto
                                            oScontoMax = oCodice.Clone()
                                        End If
                                    Else
                                        nSconto = oCodice.CalcTotaleScontoRigaDocumento(oArticolo, IdTipoListino, Documento.Valuta.IdValuta, nQta, nPerc, True)
                                        If (nSconto > 0 AndAlso oScontoMax Is Nothing) OrElse nSconto > nScontoMax Then
                                            nScontoMax = nSconto
                                            oScontoMax = oCodice.Clone()
                                            oScontoMax.Perc = nPerc
                                        End If
                                    End If
                                End If
                            ElseIf IsIdScontoExternalDll(oCodiceArticolo.CodiceSconto.IdSconto) Then
                                If IsExternalDllInDocumentoPerCodiceScontoArticolo(oCodiceArticolo.CodiceSconto.IdSconto, lScontoOverArticolo) Then
                                    If lScontoOverArticolo Then
                                        nSconto = oCodice.CalcTotaleScontoRigaDocumentoOverArticolo(oArticolo, IdTipoListino, Documento.Valuta.IdValuta, nQta)
                                        If (nSconto > 0 AndAlso oScontoMax Is Nothing) OrElse nSconto > nScontoMax Then
                                            nScontoMax = nSconto
                                            oScontoMax = oCodice.Clone()
                                        End If
                                    Else
                                        nSconto = oCodice.CalcTotaleScontoRigaDocumento(oArticolo, IdTipoListino, Documento.Valuta.IdValuta, nQta, nPerc, True)
                                        If (nSconto > 0 AndAlso oScontoMax Is Nothing) OrElse nSconto > nScontoMax Then
                                            nScontoMax = nSconto
                                            oScontoMax = oCodice.Clone()
                                            oScontoMax.Perc = nPerc
                                        End If
                                    End If
                                End If
                            Else
                                ' Codes that are neither card nor external-module codes pass False
                                ' as the last argument, where the card and external routes pass
                                ' True.
                                nSconto = oCodice.CalcTotaleScontoRigaDocumento(oArticolo, IdTipoListino, Documento.Valuta.IdValuta, nQta, nPerc, False)
                                If (nSconto > 0 AndAlso oScontoMax Is Nothing) OrElse nSconto > nScontoMax Then
                                    nScontoMax = nSconto
                                    oScontoMax = oCodice.Clone()
                                    oScontoMax.Perc = nPerc
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return oScontoMax
    End Function

#Region "Options and Users"

#Region "SUBS"


#End Region

#End Region

#End Region

End Class
End Namespace
