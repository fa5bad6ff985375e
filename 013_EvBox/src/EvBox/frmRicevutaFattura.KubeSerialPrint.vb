' Prints a receipt or an immediate invoice for one stored document on a serial Custom Kube printer
' and reports whether the print was confirmed. The single function loads the document and its
' payment schedules, then opens and checks the printer. It fills a KubeBill with header, issuer,
' customer, item rows, discount rows, electronic-invoice reference lines and payment totals, then
' has the bill build its command list. The commands are sent one by one and also stored page by
' page, split at each partial-cut command, so the operator can reprint from a chosen page when the
' result is not confirmed. Client-PC properties choose double copy, footer text, black mark and
' pre-printed form.
#Region "Imports"

Imports System.IO.Ports
Imports System.Collections.Generic

Imports System.Threading
Imports System.Drawing.Printing
Imports System.Drawing.Text

Imports System.Math

Imports Microsoft.VisualBasic

Imports Priradex.Data
Imports Priradex.Data.postgre
Imports Priradex.Text

Imports ClassiInterfaccia

Imports ClassiInterfaccia.DgvImageTextColumn
Imports ClassiInterfaccia.DgvImageButtonColumn
Imports ClassiInterfaccia.GestioneDgv
Imports ClassiInterfaccia.frmBase
Imports ClassiInterfaccia.Array2D

Imports ClassiArticolo
Imports ClassiArticolo.TipoRichiestaOrdineEnum
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.CSVdescriptor
Imports ClassiArticolo.Descrittore

Imports Printers

Imports ClasseOperatore

Imports Evolution.Data
Imports ClassiArticolo.ClassiAnagrafica

Imports Evolution.Tools.MemoryFile


Imports CheckGiornaleDiFondo


Imports ClassiArticolo.ClassiArticoli.clsDBH_Documento
Imports ClassiScontrinoOnLine

#End Region

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase


#Region "Ricevute Fattura con payments"

    ''' <summary>
    ''' Returns bSuccesso as an Object: True only when every printer check passed and the operator
    ''' confirmed the print. Each stage below runs only while bSuccesso is still True, so the first
    ''' failure skips everything after it except closing the port.
    ''' </summary>
    Function StampaRicevutaFattura_CustomKubeSeriale(nIdDoc As Long, _
                                             ByVal oPrinter As mdlPrintDef.clsPrinter, _
                                             ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Object

        Dim bSuccesso As Boolean = True
        ' Turns on the final "was it printed correctly?" loop; the shown code sets it only to
        ' True.
        Dim bConfirmReceipt As Boolean = True

        'Carica il documento da stampare
        Dim oDoc As New clsDocumento(nIdDoc, oConnection)

        'Carico le scadenze
        oDoc.LoadScadenzePagamenti()

        'Inizializzo la stampante
        Dim oStampanteKubeEvo As clsCustomKubeCOM = InitStampanteCustomKubeCOM(oPrinter.Parametri)

        'Verifico se la stampante è stata inizializzata correttamente
        bSuccesso = oStampanteKubeEvo IsNot Nothing
        ' A Nothing printer object also keeps the port-closing check at the end from touching
        ' ComPort.
        If Not bSuccesso Then
            Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        'Apro la comunicazione con la stampante
        If bSuccesso Then
            bSuccesso = oStampanteKubeEvo.Open()

            'Se la comunicazione non è andata a buon fine, provo a richiudere e riaprire la connessione
            If Not bSuccesso Then
                ' One retry: close the port, ignoring any error, then open it again; an exception
                ' on the second Open counts as failure.
                Try
                    oStampanteKubeEvo.Close()
                Catch ex As Exception
                End Try

                Try
                    bSuccesso = oStampanteKubeEvo.Open()
                Catch ex As Exception
                    bSuccesso = False
                End Try
            End If

            If Not bSuccesso Then
                Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        'Eseguo il controllo se la carta della stampante è quasi finita
        If bSuccesso AndAlso oStampanteKubeEvo.ControlloQuasiFineCarta Then
            ' A low-paper warning does not stop printing by itself: the operator decides, and
            ' answering No ends the run with failure.
            bSuccesso = (Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
            bConfirmReceipt = True
        End If

        'Verifico sulla stampante ci sono allarmi attivi
        If bSuccesso Then
            ' An empty or blank ErrorMessage means the printer reports no active alarm; any text
            ' is shown to the operator and stops the print.
            bSuccesso = (oStampanteKubeEvo.ErrorMessage.Trim() = "")
            If Not bSuccesso Then
                Message(oStampanteKubeEvo.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        'Stampo la ricevuta o fattura
        If bSuccesso Then

            'Creo l'oggetto scontrino
            Dim bPrintDoubleCopy As Boolean = True
            ' Double copy defaults to on: the property default is "ABILITATO", so only a stored
            ' value other than "ABILITATO" turns it off.
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                bPrintDoubleCopy = (oClientPc.GetProprieta("FATTURA_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            Else
                bPrintDoubleCopy = (oClientPc.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            End If
            Dim oBill As New KubeBill(bPrintDoubleCopy)

            ' Kept on the bill so the reference lines added after the body and discount rows can
            ' read it.
            oBill.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica

            'Intestazione
            oBill.header.Cassa = oClientPc.Descr
            oBill.header.Cameriere = ""
            oBill.header.Tavolo = GetNomiTavoli()

            'emittente
            oBill.emittente.Denominazione = oDoc.Mittente.Descr
            oBill.emittente.Indirizzo = oDoc.Mittente.Indirizzo.Trim() & " " & oDoc.Mittente.Civico
            oBill.emittente.Cap = oDoc.Mittente.Cap
            oBill.emittente.Localita = oDoc.Mittente.Localita
            oBill.emittente.Cf = oDoc.Mittente.CodFisc
            oBill.emittente.Pi = oDoc.Mittente.PartitaIVA
            oBill.emittente.Tel = oDoc.Mittente.Telefono
            oBill.emittente.Fax = oDoc.Mittente.Fax

            ' An immediate invoice always prints the recipient's data; a receipt leaves these
            ' fields blank unless a credit payment exists.
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then

                'fattura cb
                oBill.header.Isfattura = True
                oBill.intestazione.Denominazione = oDoc.Destinatario.Descr
                oBill.intestazione.Indirizzo = oDoc.Destinatario.Indirizzo.Trim() & " " & oDoc.Destinatario.Civico
                oBill.intestazione.Cap = oDoc.Destinatario.Cap
                ' The province goes in brackets before the town, e.g. Prov "XX" and Localita
                ' "Town" give "(XX) Town".
                oBill.intestazione.Localita = "(" & oDoc.Destinatario.Prov.Trim() & ") " & oDoc.Destinatario.Localita
                oBill.intestazione.Cf = oDoc.Destinatario.CodFisc
                oBill.intestazione.Pi = oDoc.Destinatario.PartitaIVA

            Else
                oBill.header.Isfattura = False
                'ricevuta
                oBill.intestazione.Denominazione = ""
                oBill.intestazione.Indirizzo = ""
                oBill.intestazione.Cap = ""
                oBill.intestazione.Localita = ""
                oBill.intestazione.Cf = ""
                oBill.intestazione.Pi = ""

                If oDoc.ExistPagamentoCredito Then
                    oBill.intestazione.Denominazione = oDoc.Destinatario.Descr
                    oBill.intestazione.Indirizzo = oDoc.Destinatario.Indirizzo.Trim() & " " & oDoc.Destinatario.Civico
                    oBill.intestazione.Cap = oDoc.Destinatario.Cap
                    oBill.intestazione.Localita = "(" & oDoc.Destinatario.Prov.Trim() & ") " & oDoc.Destinatario.Localita
                    oBill.intestazione.Cf = oDoc.Destinatario.CodFisc
                    oBill.intestazione.Pi = oDoc.Destinatario.PartitaIVA
                End If


            End If


            oBill.header.Fattura = oDoc.Contatore.ToString
            ' Day, month, hour and minute are padded to two digits and the year to four, giving
            ' day-month-year hour:minute.
            oBill.header.Data = oDoc.DataIns.Day.ToString("00") & "-" & oDoc.DataIns.Month.ToString("00") & "-" & oDoc.DataIns.Year.ToString("0000") & " " & _
                                oDoc.DataIns.Hour.ToString("00") & ":" & oDoc.DataIns.Minute.ToString("00")


            oBill.footer.It_msg = ""
            oBill.footer.Eng_msg = ""

            '----------------
            '  Corpo ricevuta
            '----------------
            'scarico i movimenti articoli dal database
            If bSuccesso Then
                Dim oRigheDoc As New Collection
                Dim oRigaDoc As clsSingleRigaDescriptorRicevuteFatture

                ' Each description row becomes one body line with quantity, text, amount, taxable,
                ' VAT rate, VAT value and unit price, in that order.
                oRigheDoc = clsDocumento.GetRigheDescrizioniRicevuteFatture(oDoc)

                'creo il corpo del documento
                For Each oRigaDoc In oRigheDoc
                    oBill.addBody(oRigaDoc.Qta, oRigaDoc.Descrizione, oRigaDoc.Importo, oRigaDoc.Imponibile, oRigaDoc.PercIva, oRigaDoc.ValIva, oRigaDoc.Prezzo)
                Next
            End If

            '-------------------------------------
            '  Corpo ricevuta: prospetto di sconto
            '-------------------------------------
            'SCONTO
            If bSuccesso AndAlso (oDoc.ValSconto > 0 Or oDoc.PercSconto > 0) Then

                'Prospetto dello sconto
                Dim prospettoIva As clsScontoDocumentoPerAliquota
                Dim key As DictionaryEntry
                Dim val As System.Collections.DictionaryEntry
                ' CalcProspettoSconti yields DictionaryEntry items whose values are
                ' clsScontoDocumentoPerAliquota, one discount breakdown per entry.
                For Each val In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDoc)

                    'riga di sconto
                    key = val
                    prospettoIva = DirectCast(key.Value, clsScontoDocumentoPerAliquota)
                    ' The amounts are negated so the discount rows reduce the bill totals, e.g. a
                    ' gross discount of 5.00 becomes a body line of -5.00 with a unit price of 0.
                    If prospettoIva.ScontoInValore Then

                        oBill.addBody(1, "Sconto " & (prospettoIva.TotaleScontoLordo * (-1)).ToString("#,##0.00"), prospettoIva.TotaleScontoLordo * (-1), prospettoIva.TotaleScontoNetto * (-1), prospettoIva.PercIva, prospettoIva.TotaleValoreIvaSconto * (-1), 0)
                    Else
                        ' A percentage discount shows the document-wide percentage on every
                        ' entry's line, while the amounts come from that entry.
                        oBill.addBody(1, "Sconto " & Format(oDoc.PercSconto, "#,##0.00") & " %", prospettoIva.TotaleScontoLordo * (-1), prospettoIva.TotaleScontoNetto * (-1), prospettoIva.PercIva, prospettoIva.TotaleValoreIvaSconto * (-1), 0)
                    End If

                Next
            End If

            ' Only attributes whose key starts with "PRINT_" and whose value is not Nothing are
            ' printed, as two description lines: the name, then the value.
            If bSuccesso AndAlso oBill.ListReferenceFatturaElettronica IsNot Nothing AndAlso oBill.ListReferenceFatturaElettronica.Count > 0 Then
                For Each oItem As KeyValuePair(Of Long, Dictionary(Of String, Object)) In oBill.ListReferenceFatturaElettronica
                    For Each itemAttributi As KeyValuePair(Of String, Object) In oItem.Value
                        If itemAttributi.Key.StartsWith("PRINT_") AndAlso itemAttributi.Value IsNot Nothing Then

                            Dim attributo = ""
                            Dim valore = ""

                            Try
                                ' Drops the six-character "PRINT_" prefix, e.g. "PRINT_XYZ"
                                ' becomes "XYZ". An empty value prints nothing, and an error on
                                ' one attribute is ignored so the rest still print.
                                attributo = itemAttributi.Key.Substring(6)
                                valore = itemAttributi.Value.ToString

                                If Not String.IsNullOrEmpty(valore) Then
                                    oBill.addBodyDesc(attributo)
                                    oBill.addBodyDesc(valore)
                                End If

                            Catch ex As Exception

                            End Try

                        End If
                    Next
                Next
            End If



            ' Totals are rebuilt from the schedules' payments: credit and meal-ticket payments
            ' count as not collected, and every other payment counts as collected.
            oBill.pagamento.Importo = 0
            oBill.pagamento.ImportoNonRiscosso = 0
            oBill.pagamento.Resto = 0

            Dim ImportoCash As Decimal = 0
            Dim strModPagCash As String = ""
            For Each oScadenza As ClassiArticoli.clsScadenza In oDoc.Scadenze
                For Each oPagamento As ClassiArticoli.clsPagamento In oScadenza.Pagamenti
                    If oPagamento.ModPag.IsACredito OrElse oPagamento.ModPag.IsTicketRestaurant Then
                        oBill.pagamento.ImportoNonRiscosso += oPagamento.ImportoPagato
                    Else
                        oBill.pagamento.Importo += oPagamento.ImportoPagato

                        ' Cash is tallied apart only to decide below whether change is printed.
                        If oPagamento.ModPag.IsCash Then
                            ImportoCash += oPagamento.ImportoPagato
                        End If

                        If strModPagCash.Trim = "" Then
                            strModPagCash = oPagamento.ModPag.Descr
                        Else
                            ' Only the last name added is checked, so just consecutive repeats are
                            ' merged: cash, cash, card, cash gives "cash,card,cash".
                            If Not strModPagCash.EndsWith(oPagamento.ModPag.Descr) Then
                                strModPagCash &= "," & oPagamento.ModPag.Descr
                            End If
                        End If

                    End If
                Next
            Next

            oBill.pagamento.Descrizione = strModPagCash

            ' Change is shown only when something was paid in cash and the paid total exceeds the
            ' discounted total, e.g. 50.00 paid against 42.30 gives 7.70.
            If oDoc.ImportoPagato > oDoc.ImportoScontato AndAlso ImportoCash > 0 Then
                oBill.pagamento.Resto = oDoc.ImportoPagato - oDoc.ImportoScontato
            End If

            ' From here on, any exception while building or sending the receipt ends in failure
            ' through the Catch below. Exceptions in the earlier steps are not caught here.
            Try

                oBill.pagamento.Descrizione = strModPagCash

                'Footer
                If oClientPc.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                    oBill.footer.It_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                    oBill.footer.Eng_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
                End If

                If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    ' The first argument is True only when the black-mark property is explicitly
                    ' "DISABILITATO"; the pre-printed-form argument defaults to enabled.
                    oBill.makeReceipt(oClientPc.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO") 'true attiva il taglio carta
                Else
                    oBill.makeReceipt(oClientPc.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO") 'true attiva il taglio carta
                End If

                ' Waits half a second between building the command list and sending the commands.
                Thread.Sleep(500)


                Dim bLabelTavolo As Boolean = False
                ' Pages are keyed from 1; each page is a SortedList of its commands keyed 1, 2, 3
                ' in send order, so a reprint can resend them unchanged.
                Dim oSlPagine As New SortedList()
                Dim oSlPaginaCurrent As SortedList = Nothing
                Dim nIdxPaginaCurrent As Long = 1
                For Each command As String In oBill.print_commands
                    ' Only the first "Tav:" command is sent in bold. The flag is reset before a
                    ' reprint.
                    If Not bLabelTavolo AndAlso (command.StartsWith("Tav:")) Then
                        bLabelTavolo = True

                        oStampanteKubeEvo.FontBoldEnable()
                        oStampanteKubeEvo.SendCommand(command, False)
                        oStampanteKubeEvo.FontBoldDisable()
                    Else
                        oStampanteKubeEvo.SendCommand(command, False)
                    End If

                    'Inserisco la pagina in memoria
                    oSlPaginaCurrent = Nothing
                    ' A page is created only when its first command arrives, so a trailing cut
                    ' command leaves no empty page and the page count shown later matches the
                    ' stored pages.
                    If Not oSlPagine.ContainsKey(nIdxPaginaCurrent) Then
                        oSlPaginaCurrent = New SortedList
                        oSlPaginaCurrent.Add(oSlPaginaCurrent.Count + 1, command)
                        oSlPagine.Add(nIdxPaginaCurrent, oSlPaginaCurrent)
                    Else
                        oSlPaginaCurrent = DirectCast(oSlPagine.Item(nIdxPaginaCurrent), SortedList)
                        oSlPaginaCurrent.Add(oSlPaginaCurrent.Count + 1, command)
                    End If

                    ' The cut command stays on the page it closes: commands A, cut, B give page 1
                    ' {A, cut} and page 2 {B}.
                    If command = oBill.TranslateSingleCommand("TAGLIA_PARZIALE") Then
                        nIdxPaginaCurrent += 1
                    End If

                Next

                If bConfirmReceipt Then
                    Dim bLoop As Boolean = True
                    While bLoop
                        ' The question shows how many pages were stored. Answering No marks
                        ' failure until a later Yes; answering Yes ends the loop with success.
                        If Message("L'emissione è avvenuta correttamente ? (" & CStr(oSlPagine.Count) & " Pagine)", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.No Then
                            bSuccesso = False

                            If Message("Riprovare ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                ' With one page the operator is not asked for a page number, and
                                ' the reprint always starts from page 1.
                                If oSlPagine.Count > 1 Then
                                    Message("Riposizionare la carta nella stampante ed indicare da quale pagina ristampare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                Else
                                    Message("Riposizionare la carta nella stampante e confermare per la ristampa.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                End If

                                Application.DoEvents()

                                'Richiedo se è necessario inserire un intervallo di pagine da stampare
                                Dim nPaginaDa As Long = 0

                                If oSlPagine.Count > 1 Then
                                    Dim frm As New frmNumeroIntero
                                    frm.TextForm = "Numero di pagina da cui ristampare"
                                    ' Limits the entry to the stored page count. If the dialog is
                                    ' cancelled, nPaginaDa stays 0 and the range check below
                                    ' rejects it.
                                    frm.MaxNumber = oSlPagine.Count
                                    If frm.ShowDialog() = DialogResult.OK Then
                                        nPaginaDa = frm.Numero
                                    End If
                                    frm.Close()
                                    frm.Dispose()
                                Else
                                    nPaginaDa = 1
                                End If

                                Application.DoEvents()

                                ' With a valid page the loop repeats after the reprint, so the
                                ' operator is asked again whether the print succeeded.
                                If nPaginaDa >= 1 And nPaginaDa <= oSlPagine.Count Then

                                    'Avanzo la carta in modo da portarla fuori dalla fustella
                                    oStampanteKubeEvo.AvanzaPagina()

                                    'Ristampo il buono
                                    Dim entry As DictionaryEntry
                                    Dim oValPagina As SortedList
                                    Dim val As DictionaryEntry
                                    bLabelTavolo = False
                                    ' oSlPagine is sorted by its Long keys, so pages are resent in
                                    ' order from the chosen one to the last, e.g. choosing 2 of 3
                                    ' resends pages 2 and 3.
                                    For Each entry In oSlPagine
                                        If CLng(entry.Key) >= nPaginaDa Then
                                            oValPagina = DirectCast(entry.Value, SortedList)

                                            For Each val In oValPagina

                                                Dim command As String = val.Value.ToString
                                                If Not bLabelTavolo AndAlso (command.StartsWith("Tav:")) Then
                                                    bLabelTavolo = True

                                                    oStampanteKubeEvo.FontBoldEnable()
                                                    oStampanteKubeEvo.SendCommand(command, False)
                                                    oStampanteKubeEvo.FontBoldDisable()
                                                Else
                                                    oStampanteKubeEvo.SendCommand(command, False)
                                                End If

                                            Next
                                        End If
                                    Next

                                Else
                                    ' Answering No to "abandon?" keeps the loop going; Yes leaves
                                    ' it with bSuccesso still False.
                                    bLoop = (Message("Non si è inserito alcun numero di pagina valido." & vbCrLf & "Abbandonare la ristampa ?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.No)
                                End If
                            Else
                                ' Declining a retry leaves the result as failure.
                                bLoop = False
                            End If

                        Else
                            bLoop = False
                            bSuccesso = True
                        End If
                    End While
                End If

            Catch ex As Exception
                ' Any exception while sending or confirming the receipt turns the result into
                ' failure instead of reaching the caller.
                bSuccesso = False
            End Try
        End If

        ' Runs on every path that created the printer object, whether printing succeeded or
        ' failed.
        If oStampanteKubeEvo IsNot Nothing AndAlso oStampanteKubeEvo.ComPort.IsOpen Then
            oStampanteKubeEvo.Close()
        End If

        Return bSuccesso
    End Function

#End Region


End Class
End Namespace
