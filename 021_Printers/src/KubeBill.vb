''' <summary>
''' Builds the rows of a 40-column receipt or invoice as an array of strings, then turns them into
''' the characters sent to the printer. Callers fill emittente, intestazione, header, pagamento and
''' footer, add lines with addBody or addBodyDesc, then call makeReceipt; print_commands then holds
''' the output. makeReceipt writes the fixed parts at the row offsets that fillPosition stores in
''' s_position. It formats item lines into print_commands_bill while summing totals per VAT rate,
''' and lays them out ten per page across pages of 75 entries. It can duplicate each page as a
''' customer copy, and makeCommands runs last to replace the placeholder entries.
''' </summary>
Public Class KubeBill

    ''' <summary>
    ''' Printable width in characters; billFormat, billFormatCenter, PadMaxLenRow and the footer
    ''' centering all pad or cut to this value.
    ''' </summary>
    Private kubeCols As Long = 40
    ''' <summary>
    ''' Half a page; kubeBillFullRows is twice this, and because arrays are dimensioned with it as
    ''' upper bound each page actually spans 75 entries.
    ''' </summary>
    Private kubeRows As Long = 37
    Private kubeBillFullRows As Long = kubeRows + kubeRows
    ''' <summary>
    ''' Item lines per page used by sizePages and makeReceipt's page offsets; the Array.Copy count
    ''' in makeReceipt uses a literal 10 that must match it.
    ''' </summary>
    Private billrows As Long = 10
    ''' <summary>
    ''' Row offsets within one page, keyed by name and filled by fillPosition before any build
    ''' method reads them.
    ''' </summary>
    Private s_position As New Hashtable
    ''' <summary>
    ''' Set from the constructor's doubleCopy argument; when True, makeReceipt calls doubleFields to
    ''' add a customer copy, otherwise the page is cut down to half height.
    ''' </summary>
    Private NoDoubleField As Boolean = False
    Public emittente As BillEmittenteCliente
    Public intestazione As BillEmittenteCliente
    Public header As BillHeader
    Public pagamento As Pagamento
    ''' <summary>
    ''' Entry 0 is a placeholder made in the constructor and never filled; every loop over body
    ''' starts at 1, so receipt line k is body(k).
    ''' </summary>
    Private body() As BillBody
    Private bodySum As Decimal
    ''' <summary>
    ''' Taxable and tax sums keyed by Perc_iva.ToString, one entry per distinct rate string;
    ''' Hashtable enumeration order is unspecified, so VAT rows print in no guaranteed order.
    ''' </summary>
    Private bodySumImponibile As New Hashtable
    Private bodySumImposta As New Hashtable
    Public footer As BillFooter
    ''' <summary>
    ''' One entry per printed row; before makeCommands an entry is text or a placeholder word,
    ''' afterwards it is the literal output string.
    ''' </summary>
    Public print_commands() As String
    ''' <summary>
    ''' One formatted row per body line, built by buildBillBody; it stays Nothing until at least one
    ''' line has been added.
    ''' </summary>
    Public print_commands_bill() As String
    Private lSuppressNumberPage As Boolean = False
    Private lPrefincata As Boolean = True
    Private nMaxDimPrezzo As Integer = 6
    Private nMaxDimImporto As Integer = 6
    Public ListReferenceFatturaElettronica As Generic.Dictionary(Of Long, Generic.Dictionary(Of String, Object)) = Nothing
    ''' <summary>
    ''' Builds a one-page template of 75 entries: 0 to 71 advance a line, 73 and 74 hold NOTCH and
    ''' TAGLIA_PARZIALE. Entry 72 stays Nothing, which makeCommands turns into a bare line feed
    ''' through its Case Else.
    ''' </summary>
    Public Sub New(ByVal doubleCopy As Boolean)
        NoDoubleField = doubleCopy
        ReDim print_commands(kubeBillFullRows)

        Dim I As Integer
        For I = 0 To kubeBillFullRows - 1 - 2
            print_commands(I) = "AVANZA_LINEA"
        Next
        print_commands(I + 1) = "NOTCH"
        print_commands(I + 2) = "TAGLIA_PARZIALE"

        emittente = New BillEmittenteCliente
        intestazione = New BillEmittenteCliente
        header = New BillHeader
        pagamento = New Pagamento
        ReDim body(0)
        footer = New BillFooter
        ' Must run before any build method, since all of them index print_commands through
        ' s_position.
        fillPosition()
    End Sub
    Private Function sizePages() As Long
        Dim ret As Long = 1
        ' At least one body line is required, because print_commands_bill is only created inside
        ' buildBillBody's loop. The page count is the row count divided by 10, rounded up, with a
        ' minimum of 1: 25 rows give 3 pages and 10 rows give 1. With the customer copy, where
        ' every page is printed, each VAT rate after the first counts as one more row.
        Dim totalRows As Long = print_commands_bill.Length
        Dim totalnotContructableRows As Long = bodySumImponibile.Count
        If NoDoubleField AndAlso totalnotContructableRows > 1 Then totalRows += totalnotContructableRows - 1
        While (totalRows - billrows) > 0
            ret += 1
            totalRows -= billrows
        End While
        Return ret

    End Function
    ''' <summary>
    ''' Grows body by one and returns its new length, which counts the placeholder: the first line
    ''' added returns 2.
    ''' </summary>
    Public Function addBody(ByVal _quantita As Decimal, ByVal _descrizione As String, ByVal _importo As Decimal, ByVal _imponibile As Decimal, ByVal _perc_iva As Decimal, ByVal _val_iva As Decimal, ByVal _prezzo As Decimal) As Long
        ReDim Preserve body(body.Length)
        body(body.Length - 1) = New BillBody
        body(body.Length - 1).Quantita = _quantita
        ' Padding to 30 and cutting to 25 makes every description exactly 25 characters: "Acqua"
        ' gains 20 spaces, longer text is cut.
        body(body.Length - 1).Descrizione = _descrizione.PadRight(30, " ").Substring(0, 25)
        body(body.Length - 1).Importo = _importo
        body(body.Length - 1).Imponibile = _imponibile
        body(body.Length - 1).Perc_iva = _perc_iva
        body(body.Length - 1).Val_iva = _val_iva
        body(body.Length - 1).Prezzo = _prezzo
        body(body.Length - 1).Riga_descrizione = False
        Return body.Length

    End Function
    ''' <summary>
    ''' Adds a text-only line with zero amounts; Riga_descrizione True makes the formatters print it
    ''' through billFormatDescr and leave it out of every total.
    ''' </summary>
    Public Function addBodyDesc(ByVal _descrizione As String) As Long
        ReDim Preserve body(body.Length)
        body(body.Length - 1) = New BillBody
        body(body.Length - 1).Quantita = 0
        body(body.Length - 1).Descrizione = _descrizione.PadRight(30, " ").Substring(0, 25)
        body(body.Length - 1).Importo = 0
        body(body.Length - 1).Imponibile = 0
        body(body.Length - 1).Perc_iva = 0
        body(body.Length - 1).Val_iva = 0
        body(body.Length - 1).Prezzo = 0
        body(body.Length - 1).Riga_descrizione = True
        Return body.Length
    End Function
    ''' <summary>
    ''' Writes the title, issuer, customer and header into the template page, then the footer, and
    ''' only then copies the page, so every copy inherits them. Each page then gets its slice of
    ''' items, and the last page gets the VAT and payment rows. With suppressPage everything goes
    ''' instead onto a single page sized to its content.
    ''' </summary>
    Public Function makeReceipt(ByVal suppressPage As Boolean, ByVal Prefincata As Boolean) As Long
        lSuppressNumberPage = suppressPage
        lPrefincata = Prefincata
        buildEmittente()
        buildCliente()
        buildHeader()
        buildBillBody()
        Dim Ret As Long
        Dim NumPages As Integer
        If suppressPage = False Then
            NumPages = sizePages()
        Else
            NumPages = 1
        End If
        buildFooter()
        If suppressPage = False Then
            ' Each pass adds one page: with two pages the array grows from 75 to 150 entries and
            ' entries 0 to 74 are copied to 75 to 149. Page J therefore starts at (J - 1) * 75,
            ' which the later (J - 1) * kubeBillFullRows + (J - 1) offsets express.
            For I = 1 To NumPages - 1
                ReDim Preserve print_commands(print_commands.Length + kubeBillFullRows)
                Array.Copy(print_commands, 0, print_commands, print_commands.Length - kubeBillFullRows - 1, kubeBillFullRows + 1)
            Next
            'Manda stampa solo del footer
        Else
            ' With n = items + start_body + 11 + rates (3 items and one rate give 31), the single
            ' layout has n + 1 = 32 entries, and the doubled one has 64 so doubleFields can copy
            ' entries 0 to 31 onto 32 to 63.
            If NoDoubleField = True Then
                ReDim print_commands((print_commands_bill.Length + s_position.Item("start_body") + 11 + bodySumImponibile.Count) * 2 + 1)
            Else
                ReDim print_commands(print_commands_bill.Length + s_position.Item("start_body") + 11 + bodySumImponibile.Count)
            End If
            ' The resize discards the template built earlier, so the issuer, customer and header
            ' rows are written again just below.
            For I = 0 To print_commands.Length - 1
                print_commands(I) = "AVANZA_LINEA"
            Next

            buildEmittente()
            buildCliente()
            buildHeader()
            ' The footer messages sit 7 and 8 rows past the body and VAT rows, and the cut goes 11
            ' rows past, on the last entry.
            print_commands(print_commands_bill.Length + s_position.Item("start_body") + bodySumImponibile.Count + 7) = " " & footer.It_msg.PadLeft(footer.It_msg.Length + Int((kubeCols - footer.It_msg.Length) / 2), " ")
            print_commands(print_commands_bill.Length + s_position.Item("start_body") + bodySumImponibile.Count + 8) = " " & footer.Eng_msg.PadLeft(footer.Eng_msg.Length + Int((kubeCols - footer.Eng_msg.Length) / 2), " ")
            print_commands(print_commands_bill.Length + s_position.Item("start_body") + bodySumImponibile.Count + 11) = "TAGLIA_PARZIALE"
        End If


        For J = 1 To NumPages
            ' The column label row sits at page row 15. The label column is kubeCols less both
            ' widths and two spaces, so with widths of 6 the row is 26 + 6 + 2 + 6 = 40
            ' characters.
            print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_header") + 1 + (J - 1)) = " Qt Prodotto".PadRight(kubeCols - nMaxDimImporto - nMaxDimPrezzo - 2) & billFormatCenter("Prezzo", nMaxDimPrezzo) & "  " & billFormatCenter("Totale", nMaxDimImporto)
        Next

        Dim indexBody As Integer = 0
        For J = 1 To NumPages
            ''''Trascrive in body Normalmente 10 Righe
            If suppressPage = False Then
                ' Page J takes bill rows from (J - 1) * 10 on, at most 10 of them, into page rows
                ' 17 to 26; with 25 rows, page 3 gets rows 20 to 24.
                If print_commands_bill.Length > ((J - 1) * billrows) Then
                    Array.Copy(print_commands_bill, ((J - 1) * billrows), print_commands, (J - 1) * kubeBillFullRows + s_position.Item("start_body") + 1 + (J - 1), Math.Min(10, print_commands_bill.Length - ((J - 1) * billrows)))
                End If
                ''''imposta il fondo 
                If J = NumPages Then
                    ' VAT rows end at page row 27: one rate uses row 27, while two rates use rows
                    ' 26 and 27, the first landing on the last item slot.
                    indexBody = (J - 1) * kubeBillFullRows + s_position.Item("end_body") + 1 - bodySumImponibile.Count + 1 + (J - 1)
                    For Each item As DictionaryEntry In bodySumImponibile
                        print_commands(indexBody) = " Aliq:" & item.Key.ToString.PadLeft(2, " ") & "% Impon." & Format(bodySumImponibile.Item(item.Key), "#0.00").ToString.PadLeft(7, " ") & " Imposta " & Format(bodySumImposta.Item(item.Key), "#0.00").ToString.PadLeft(7, " ")
                        indexBody += 1
                    Next
                    ' Totale goes at page row 28, Pagato at 29, Non riscosso at 30 only when an
                    ' unpaid amount is positive, and resto at 31.
                    print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 2 + (J - 1)) = billFormat(" Pag " & J & "/" & NumPages, "Totale" & Format(bodySum, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                    print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 3 + (J - 1)) = billFormat(" MP: " & pagamento.Descrizione.PadRight(30, " ").Substring(0, 20), "Pagato" & Format(pagamento.Importo, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")

                    'FATTURA
                    If pagamento.ImportoNonRiscosso > 0 Then
                        print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 4 + (J - 1)) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "Non riscosso" & Format(pagamento.ImportoNonRiscosso, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                    End If

                    If (J - 1) * kubeBillFullRows + s_position.Item("end_body") + 5 + (J - 1) > print_commands.Length - 1 Then
                        print_commands(print_commands.Length - 1) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "resto" & Format(pagamento.Resto, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                    Else
                        print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 5 + (J - 1)) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "resto" & Format(pagamento.Resto, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")

                    End If
                Else
                    ' Pages before the last carry only the page number, at row 28.
                    print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 2 + (J - 1)) = " Pag " & J & "/" & NumPages
                End If
            Else
                ' All bill rows go in at once from row 17, since this layout has a single page and
                ' no ten-row limit.
                Array.Copy(print_commands_bill, 0, print_commands, s_position.Item("start_body") + 1, print_commands_bill.Length)

                ' The VAT rows follow the items after one blank row, and Totale and Pagato follow
                ' the VAT rows directly, then Non riscosso and resto.
                indexBody = s_position.Item("start_body") + print_commands_bill.Length + 2
                For Each item As DictionaryEntry In bodySumImponibile
                    print_commands(indexBody) = " Aliq:" & item.Key.ToString.PadLeft(2, " ") & "% Impon." & Format(bodySumImponibile.Item(item.Key), "#0.00").ToString.PadLeft(8, " ") & " Imposta " & Format(bodySumImposta.Item(item.Key), "#0.00").ToString.PadLeft(7, " ")
                    indexBody += 1
                Next
                print_commands(indexBody) = billFormat(" Pag " & J & "/" & NumPages, "Totale" & Format(bodySum, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                print_commands(indexBody + 1) = billFormat(" MP: " & pagamento.Descrizione.PadRight(30, " ").Substring(0, 20), "Pagato" & Format(pagamento.Importo, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                If pagamento.ImportoNonRiscosso > 0 Then
                    print_commands(indexBody + 2) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "Non riscosso" & Format(pagamento.ImportoNonRiscosso, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                End If
                ' indexBody + 3 is items + start_body + rates + 5, always within the array sized
                ' above to items + start_body + 11 + rates.
                print_commands(indexBody + 3) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "resto" & Format(pagamento.Resto, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
            End If
            ' These writes use the same rows and values as the last-page block in the suppressPage
            ' = False branch and run after it, so a change to either block needs the same change
            ' in the other.
            If J = NumPages AndAlso Not suppressPage Then


                indexBody = (J - 1) * kubeBillFullRows + s_position.Item("end_body") + 1 - bodySumImponibile.Count + 1 + (J - 1)
                For Each item As DictionaryEntry In bodySumImponibile
                    print_commands(indexBody) = " Aliq:" & item.Key.ToString.PadLeft(2, " ") & "% Impon." & Format(bodySumImponibile.Item(item.Key), "#0.00").ToString.PadLeft(7, " ") & " Imposta " & Format(bodySumImposta.Item(item.Key), "#0.00").ToString.PadLeft(7, " ")
                    indexBody += 1
                Next
                print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 2 + (J - 1)) = billFormat(" Pag " & J & "/" & NumPages, "Totale" & Format(bodySum, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 3 + (J - 1)) = billFormat(" MP: " & pagamento.Descrizione.PadRight(30, " ").Substring(0, 20), "Pagato" & Format(pagamento.Importo, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")

                'FATTURA
                If pagamento.ImportoNonRiscosso > 0 Then
                    print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 4 + (J - 1)) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "Non riscosso" & Format(pagamento.ImportoNonRiscosso, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                End If

                If (J - 1) * kubeBillFullRows + s_position.Item("end_body") + 5 + (J - 1) > print_commands.Length - 1 Then
                    print_commands(print_commands.Length - 1) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "resto" & Format(pagamento.Resto, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")
                Else
                    print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 5 + (J - 1)) = billFormat("     " & " ".PadRight(30, " ").Substring(0, 20), "resto" & Format(pagamento.Resto, "#0.00").ToString.PadLeft(10, " "), kubeCols, " ")

                End If
            ElseIf Not suppressPage Then
                print_commands((J - 1) * kubeBillFullRows + s_position.Item("end_body") + 2 + (J - 1)) = " Pag " & J & "/" & NumPages
            End If
        Next
        ' A customer copy is added to every page; without it, the notch and cut are pulled up to
        ' rows 36 and 37 and the array is cut to 38 entries, keeping only the first page's top
        ' half.
        If NoDoubleField = True Then
            For J = 1 To NumPages
                doubleFields(J)
            Next
        Else
            If Not suppressPage Then
                print_commands(kubeRows - 1) = print_commands(kubeRows * 2 - 1)
                print_commands(kubeRows) = print_commands(kubeRows * 2)
                ReDim Preserve print_commands(kubeRows)
            End If
        End If

        ' Placeholders are translated only at the end; every index computed above refers to
        ' entries before translation.
        makeCommands()
        Return Ret
    End Function
    ''' <summary>
    ''' With page numbering on, page rows 1 to 35 are copied onto rows 38 to 72 of the same page, so
    ''' the copy repeats issuer, header, items, totals and footer. Row 0 is not copied, so on plain
    ''' paper the copy's title at row 37 says Copia Cliente.
    ''' </summary>
    Private Function doubleFields(ByVal page As Integer) As Long
        Dim Ret As Long
        Dim i As Integer
        If lSuppressNumberPage = False Then
            For i = 0 To 34
                print_commands(i + 37 + page + (page - 1) * kubeBillFullRows) = print_commands(i + page + (page - 1) * kubeBillFullRows)
            Next
            If lPrefincata = False Then
                If header.Isfattura = False Then
                    print_commands(36 + page + (page - 1) * kubeBillFullRows) = billFormatCenter("RICEVUTA Copia Cliente", kubeCols)
                Else
                    print_commands(36 + page + (page - 1) * kubeBillFullRows) = billFormatCenter("FATTURA Copia Cliente", kubeCols)
                End If
            End If
        Else
            ' With numbering suppressed there is one page of n + 1 entries, and entries 0 to n are
            ' copied onto n + 1 to 2n + 1, which ends exactly at the last entry of the doubled
            ' array.
            Dim len As Integer = print_commands_bill.Length + s_position.Item("start_body") + 11 + bodySumImponibile.Count
            For i = 0 To len
                print_commands(print_commands_bill.Length + s_position.Item("start_body") + 11 + bodySumImponibile.Count + i + 1) = print_commands(i)
            Next
        End If
        Return Ret
    End Function
    ''' <summary>
    ''' Copies rows 0 to 34 onto 37 to 71 of the first page only, with no customer-copy title.
    ''' </summary>
    Private Function doubleFields() As Long
        Dim Ret As Long
        For i = 0 To 34
            print_commands(i + 37) = print_commands(i)
        Next
        Return Ret
    End Function
    ''' <summary>
    ''' Issuer name, address with postal code, locality with phone, and tax codes occupy rows 3 to
    ''' 6. On plain paper the title goes at row 0 and the Emittente label at row 2.
    ''' </summary>
    Private Function buildEmittente() As Long
        Dim Ret As Long
        If lPrefincata = False Then
            ' The RICEVUTA or FATTURA title depends only on whether a customer name is set, not on
            ' header.Isfattura.
            If intestazione.Denominazione = "" Then
                print_commands(s_position.Item("start_emittente") - 3) = billFormatCenter("RICEVUTA", kubeCols)
            Else
                print_commands(s_position.Item("start_emittente") - 3) = billFormatCenter("FATTURA", kubeCols)
            End If
            print_commands(s_position.Item("start_emittente") - 1) = billFormatCenter("Emittente", kubeCols)
        End If
        print_commands(s_position.Item("start_emittente")) = " " & emittente.Denominazione
        print_commands(s_position.Item("start_emittente") + 1) = " " & emittente.Indirizzo
        print_commands(s_position.Item("start_emittente") + 1) &= " - " & emittente.Cap
        print_commands(s_position.Item("start_emittente") + 2) = " " & emittente.Localita
        print_commands(s_position.Item("start_emittente") + 2) &= " TEL. " & emittente.Tel
        print_commands(s_position.Item("start_emittente") + 3) = " C.F./P.I " & emittente.Cf
        ' The second code is appended only when it differs, so matching values print once.
        If emittente.Cf <> emittente.Pi Then
            print_commands(s_position.Item("start_emittente") + 3) &= " / " & emittente.Pi
        End If
        'BILL
        print_commands(s_position.Item("start_emittente")) = " " & PadMaxLenRow(print_commands(s_position.Item("start_emittente")))
        print_commands(s_position.Item("start_emittente") + 1) = " " & PadMaxLenRow(print_commands(s_position.Item("start_emittente") + 1))
        print_commands(s_position.Item("start_emittente") + 2) = " " & PadMaxLenRow(print_commands(s_position.Item("start_emittente") + 2))
        print_commands(s_position.Item("start_emittente") + 3) = " " & PadMaxLenRow(print_commands(s_position.Item("start_emittente") + 3))
        'EndBill

        Return Ret
    End Function
    ''' <summary>
    ''' Only cuts text longer than kubeCols; shorter text comes back unchanged, without padding.
    ''' </summary>
    Private Function PadMaxLenRow(ByVal Text As String) As String
        Dim Ret As String = ""
        If Text.Length > kubeCols Then
            Ret = Text.Substring(0, kubeCols)
        Else
            Ret = Text
        End If
        Return Ret
    End Function
    Private Function buildCliente() As Long
        Dim Ret As Long
        ' With no customer name nothing is written, and rows 8 to 11 keep what the template held.
        If intestazione.Denominazione = "" Then
            Ret = 0
        Else
            If intestazione.Denominazione.Length > kubeCols Then
                intestazione.Denominazione = intestazione.Denominazione.Substring(0, kubeCols)
            End If
            ' Address, postal code and locality together get kubeCols less 4 characters: postal
            ' code 5 and locality 10 leave 21 for the address. Postal code and locality together
            ' must stay within 36 characters, or the length passed to Substring is negative.
            If intestazione.Indirizzo.Length + intestazione.Cap.Length + intestazione.Localita.Length + 4 > kubeCols Then
                ' The fields are shortened in place, so the second call from makeReceipt's
                ' suppressPage branch finds them already within limits.
                intestazione.Indirizzo = intestazione.Indirizzo.Substring(0, kubeCols - (intestazione.Cap.Length + intestazione.Localita.Length + 4))
            End If
            If lPrefincata = False Then
                print_commands(s_position.Item("start_cliente") - 1) = billFormatCenter("Intest. / Cod.Fisc. Cliente", kubeCols)
            End If
            print_commands(s_position.Item("start_cliente")) = " " & intestazione.Denominazione
            print_commands(s_position.Item("start_cliente") + 1) = " " & intestazione.Indirizzo
            print_commands(s_position.Item("start_cliente") + 1) &= " - " & intestazione.Cap
            print_commands(s_position.Item("start_cliente") + 2) = " " & intestazione.Localita
            print_commands(s_position.Item("start_cliente") + 3) = " C.F./P.I " & intestazione.Cf
            If intestazione.Cf <> intestazione.Pi Then
                print_commands(s_position.Item("start_cliente") + 3) &= "/" & intestazione.Pi
            End If

            'BILL
            print_commands(s_position.Item("start_cliente")) = PadMaxLenRow(print_commands(s_position.Item("start_cliente")))
            print_commands(s_position.Item("start_cliente") + 1) = PadMaxLenRow(print_commands(s_position.Item("start_cliente") + 1))
            print_commands(s_position.Item("start_cliente") + 2) = PadMaxLenRow(print_commands(s_position.Item("start_cliente") + 2))
            print_commands(s_position.Item("start_cliente") + 3) = PadMaxLenRow(print_commands(s_position.Item("start_cliente") + 3))
            'EndBill
        End If

        Return Ret

    End Function
    ''' <summary>
    ''' Writes item rows straight into print_commands from start_body, VAT rows from end_body and
    ''' the total after them, adding to the same accumulators as buildBillBody.
    ''' </summary>
    Private Function buildbody() As Long
        Dim Ret As Long
        For I As Long = 1 To body.Length - 1
            If Not body(I).Riga_descrizione Then
                If body(I).Quantita <> 0 Then
                    print_commands(s_position.Item("start_body") + I - 1) = billFormat(body(I).Quantita.ToString.PadLeft(3, " ") & " " & body(I).Descrizione, Format(body(I).Importo, "#0.00"), kubeCols, " ")
                Else
                    print_commands(s_position.Item("start_body") + I - 1) = billFormat(" ".PadLeft(3, " ") & " " & body(I).Descrizione, Format(body(I).Importo, "#0.00"), kubeCols, " ")
                End If
                ' A rate seen for the first time yields Nothing, which late-bound addition treats
                ' as zero, so its sum starts from this line's amount.
                bodySumImponibile.Item(body(I).Perc_iva.ToString) += body(I).Imponibile
                bodySumImposta.Item(body(I).Perc_iva.ToString) += body(I).Val_iva
                bodySum += body(I).Importo
            Else
                print_commands(s_position.Item("start_body") + I - 1) = billFormatDescr(body(I).Descrizione, kubeCols, " ")
            End If
        Next
        Dim Cnt As Long = 0
        For Each item As DictionaryEntry In bodySumImponibile
            print_commands(s_position.Item("end_body") + Cnt) = " Aliq: " & item.Key & "%   Impon. " & bodySumImponibile.Item(item.Key) & "    Imposta: " & bodySumImposta.Item(item.Key)
            Cnt += 1
        Next
        print_commands(s_position.Item("end_body") + Cnt + 1) = (" Totale " & Format(bodySum, "#0.00")).PadLeft(kubeCols, " ")
        Return Ret
    End Function
    ''' <summary>
    ''' Sets the price and amount column widths from the longest formatted value, then builds one
    ''' row per body line into print_commands_bill and adds non-description lines to the totals. The
    ''' accumulators are never cleared, so each call adds every line again.
    ''' </summary>
    Private Function buildBillBody() As Long
        Dim Ret As Long
        'Modificare anche con il numero di cifre prezzo tot
        nMaxDimPrezzo = 6       '0.00 su 6 cifre
        nMaxDimImporto = 6 'numero su 6 cifre 0.00 0000.00
        For I As Long = 1 To body.Length - 1
            ' Widths only grow from 6: an amount of 1234.50 formats as 1234.50, 7 characters,
            ' widening the amount column to 7 for every row.
            If Format(body(I).Importo, "#0.00").Trim.Length > nMaxDimImporto Then nMaxDimImporto = Format(body(I).Importo, "#0.00").Trim.Length
            If Format(body(I).Prezzo, "#0.00").Trim.Length > nMaxDimPrezzo Then nMaxDimPrezzo = Format(body(I).Prezzo, "#0.00").Trim.Length
        Next
        For I As Long = 1 To body.Length - 1
            ' The array grows by one per line, so it ends with exactly one entry per body line
            ' after the placeholder.
            ReDim Preserve print_commands_bill(I - 1)
            If Not body(I).Riga_descrizione Then
                If body(I).Quantita <> 0 Then
                    ' Quantity 2, Acqua, price 1.50 and amount 3.00 with both widths 6 give "  2
                    ' Acqua" padded to 26, then "  1.50", two spaces and "  3.00", 40 characters
                    ' in all.
                    print_commands_bill(I - 1) = billFormat(body(I).Quantita.ToString.PadLeft(3, " ") & " " & body(I).Descrizione.Trim, Format(body(I).Prezzo, "#0.00").Trim.PadLeft(nMaxDimPrezzo) & "  " & Format(body(I).Importo, "#0.00").Trim.PadLeft(nMaxDimImporto), kubeCols, " ")
                Else

                    ' A zero quantity leaves the quantity column blank, and the description is
                    ' used untrimmed.
                    print_commands_bill(I - 1) = billFormat(" ".PadLeft(3, " ") & " " & body(I).Descrizione, Format(body(I).Prezzo, "#0.00").Trim.PadLeft(nMaxDimPrezzo) & "  " & Format(body(I).Importo, "#0.00").Trim.PadLeft(nMaxDimImporto), kubeCols, " ")
                End If
                bodySumImponibile.Item(body(I).Perc_iva.ToString) += body(I).Imponibile
                bodySumImposta.Item(body(I).Perc_iva.ToString) += body(I).Val_iva
                bodySum += body(I).Importo
            Else
                print_commands_bill(I - 1) = billFormatDescr(body(I).Descrizione, kubeCols, " ")
            End If
        Next

        Return Ret
    End Function
    ''' <summary>
    ''' Text shorter than nLen gets spaces added alternately right then left: Emittente, 9
    ''' characters, centered in 40 gets 16 spaces on the right and 15 on the left.
    ''' </summary>
    Private Function billFormatCenter(ByVal cText As String, ByVal nLen As Integer)
        Dim xRet As String

        xRet = cText.Trim
        If xRet.Length <> nLen Then
            If xRet.Length > nLen Then
                ' Text that is too long keeps nLen - 1 characters and ends with a dot: Totale in 4
                ' becomes Tot.
                xRet = xRet.Substring(0, nLen - 1) & "."
            Else
                Dim x As Boolean = False
                While xRet.Length < nLen
                    If x = True Then
                        xRet = " " & xRet
                    Else
                        xRet &= " "
                    End If
                    x = Not (x)
                End While

            End If
        End If
        Return (xRet)
    End Function
    Private Function buildHeader() As Long
        Dim Ret As Long
        Dim tmpString As String
        If header.Fattura <> "" Then
            If header.Isfattura = True Then
                ' billFormat returns 40 characters and the leading space makes this row 41.
                print_commands(s_position.Item("start_header")) = " " & billFormat("Fatt. Nr: " & header.Fattura, header.Data, kubeCols, " ")
            Else
                print_commands(s_position.Item("start_header")) = " " & billFormat("Ric.  Nr: " & header.Fattura, header.Data, kubeCols, " ")
            End If
        Else
            print_commands(s_position.Item("start_header")) = " " & billFormat(" ", header.Data, kubeCols, " ")
        End If
        ' Table and waiter are joined with no separator. The Cassa field is pushed to the right
        ' edge, and the final cut keeps the row at 40.
        tmpString = " Tav:" & header.Tavolo & header.Cameriere
        tmpString = billFormat(tmpString, "Cassa:" & header.Cassa, kubeCols, " ")
        tmpString = tmpString.Substring(0, kubeCols)

        print_commands(s_position.Item("end_header")) = tmpString
        Return Ret
    End Function
    Private Function buildFooter() As Long
        Dim Ret As Long
        ' The messages are shortened in place, so makeReceipt's suppressPage branch later centres
        ' the same shortened text.
        If footer.It_msg.Length > kubeCols Then
            footer.It_msg = footer.It_msg.Substring(0, kubeCols)
        End If
        If footer.Eng_msg.Length > kubeCols Then
            footer.Eng_msg = footer.Eng_msg.Substring(0, kubeCols)
        End If
        ' With numbering suppressed nothing is written here, and makeReceipt places the messages
        ' itself after the body.
        If lSuppressNumberPage = False Then
            ' Centering pads to the message length plus half the free space, rounded down: a
            ' 6-character message gets 17 spaces, then the leading space makes 18.
            print_commands(s_position.Item("start_footer")) = " " & footer.It_msg.PadLeft(footer.It_msg.Length + Int((kubeCols - footer.It_msg.Length) / 2), " ")
            print_commands(s_position.Item("end_footer")) = " " & footer.Eng_msg.PadLeft(footer.Eng_msg.Length + Int((kubeCols - footer.Eng_msg.Length) / 2), " ")
        End If
        Return Ret
    End Function
    ''' <summary>
    ''' Fixed layout of one page: title at row 0, issuer 3 to 6, customer 8 to 11, header 13 to 14,
    ''' column labels 15, items 17 to 26, footer 33 to 34.
    ''' </summary>
    Private Function fillPosition() As Long
        Dim Ret As Long
        s_position.Item("start_emittente") = 3
        s_position.Item("end_emittente") = 6
        s_position.Item("start_cliente") = 8
        s_position.Item("end_cliente") = 11
        s_position.Item("start_header") = 13
        s_position.Item("end_header") = 14
        s_position.Item("start_body") = 16
        s_position.Item("end_body") = 26
        s_position.Item("start_footer") = 33
        s_position.Item("end_footer") = 34
        s_position.Item("restart") = 38


        Return Ret
    End Function
    ''' <summary>
    ''' Same layout, with item rows and footer placed after a body of bodyLength rows.
    ''' </summary>
    Private Function fillPosition(ByVal bodyLength As Integer) As Long
        Dim Ret As Long
        s_position.Item("start_emittente") = 3
        s_position.Item("end_emittente") = 6
        'V-01/06/2010  Adattamento a prefattura fattura  (Data  13/09/2010)
        s_position.Item("start_cliente") = 8
        s_position.Item("end_cliente") = 11
        'End -----------------------------------------------------------------------------------------------------
        s_position.Item("start_header") = 13
        s_position.Item("end_header") = 14
        s_position.Item("start_body") = 16
        ' When bodyLength is 10 this gives end_body 26,
        ' start_footer 31, end_footer 32, restart 38.
        s_position.Item("end_body") = 16 + bodyLength
        s_position.Item("start_footer") = 16 + bodyLength + 5
        s_position.Item("end_footer") = 16 + bodyLength + 5 + 1
        s_position.Item("restart") = 16 + bodyLength + 5 + 1 + 6

        Return Ret
    End Function
    ''' <summary>
    ''' Returns exactly receiptRows characters: secondField is right-aligned and firstField is
    ''' padded to fill the rest. A firstField of 30 with a 16-character secondField in 40 is cut to
    ''' 21 characters plus ".. ". secondField must stay under receiptRows - 2 characters when it has
    ''' to cut, or Substring gets a negative length.
    ''' </summary>
    Private Function billFormat(ByVal firstField As String, ByVal secondField As String, ByVal receiptRows As Integer, ByVal padSymbol As String) As String
        Dim Ret As String
        Ret = ""
        If firstField.Length > receiptRows - secondField.Length Then
            Ret = firstField.Substring(0, receiptRows - secondField.Length - 3) & ".. " & secondField
        Else
            Ret = (firstField.PadRight(receiptRows - secondField.Length, Convert.ToChar(padSymbol))) & secondField
        End If
        Return Ret
    End Function
    ''' <summary>
    ''' A leading space plus the text padded to receiptRows - 1 gives a row of receiptRows
    ''' characters whenever the text fits.
    ''' </summary>
    Private Function billFormatDescr(ByVal firstField As String, ByVal receiptRows As Integer, ByVal padSymbol As String) As String
        Dim Ret As String
        Ret = ""
        Ret = " " & firstField.PadRight(receiptRows - 1, padSymbol)

        Return Ret
    End Function
    ''' <summary>
    ''' Replaces each placeholder word with its output string in place. Any other entry, including
    ''' one left Nothing, gets a line feed appended, so each text row prints as its own line.
    ''' </summary>
    Private Function makeCommands() As Long
        Dim Ret As Long
        For I As Integer = 0 To print_commands.Length - 1
            Select Case print_commands(I)
                Case "AVANZA_LINEA"
                    print_commands(I) = vbLf
                Case "NOTCH"
                    If lSuppressNumberPage Then
                        print_commands(I) = vbLf
                    Else
                        print_commands(I) = Chr(29) & Chr(248)
                    End If

                Case "TAGLIA_PARZIALE"
                    print_commands(I) = Chr(27) & "m"
                Case Else
                    print_commands(I) = print_commands(I) & vbLf
            End Select
        Next
        Return Ret
    End Function
    ''' <summary>
    ''' Applies the same mapping as makeCommands to one string, so both must be changed together to
    ''' keep their output the same.
    ''' </summary>
    Public Function TranslateSingleCommand(ByVal Command As String) As String
        Dim Ret As String = Command
        Select Case Command
            Case "AVANZA_LINEA"
                Ret = vbLf
            Case "NOTCH"
                If lSuppressNumberPage Then
                    Ret = vbLf
                Else
                    Ret = Chr(29) & Chr(248)
                End If

            Case "TAGLIA_PARZIALE"
                Ret = Chr(27) & "m"
            Case Else
                Ret = Command & vbLf
        End Select
        Return Ret
    End Function

End Class
