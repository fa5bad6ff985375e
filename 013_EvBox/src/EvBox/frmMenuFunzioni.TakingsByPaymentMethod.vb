' Two report routines print the takings from documents inserted between two times, optionally
' limited to one station (IdPostazione) and one operator (IdOperatore). Each routine builds an
' Oracle query on the form's oConnection that sums signed payment amounts, then prints the rows
' either through the form's fiscal printer object oPrinter or through a non-fiscal printer it
' creates from oStdPrinter.Parametri. The first routine groups the takings by document type,
' state, payment mode and payment type. The second groups them by payment mode, state and payment
' type only. Both print the same way: open the printer, print a header, print the rows with
' control-break headings, print the totals, then close the printer and the recordset. Each returns
' True only when opening, setup and the title line succeed, and returns False when any exception
' is thrown.
Imports Priradex.Data
Imports Priradex.Data.oracle
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Exception
Imports System.globalization
Imports ClassiInterfaccia

Namespace EvBox
Partial Public Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase

#Region "Campi Privati"
    'Gestione connessione
#End Region

#Region "Stampa dei tipi pagamento"

    'Stampa l'incasso suddiviso per tipo documento e modalita pagamento
    Private Function IncassoTipoDocumentoMODPAG(ByVal Inizio As Date, ByVal Termine As Date, ByVal IdPostazione As Long, ByVal DescPostazione As String, ByVal IdOperatore As Long, ByVal DescOperatore As String, ByVal oStdPrinter As Printers.mdlPrintDef.clsPrinter) As Boolean

        ' Return value of the routine. It is reassigned by each printer step that is checked, and
        ' it is forced to False in the Catch block whenever anything below throws.
        Dim bret As Boolean = True
        Try
            ' Used only for the two non-fiscal printer types. For fiscal types it stays Nothing
            ' and every print call goes to the form-level oPrinter instead.
            Dim oPrnNonFiscal As Printers.IPrinterNonFiscale = Nothing

            Dim sSQL As String = ""

            Dim oTable As IRecordSet = Nothing

            ' The query yields one row per document type description, state, payment mode
            ' description and payment type description. Each row carries the signed sum of the
            ' payments that belong to those documents through their scadenze.
            sSQL = " select"
            sSQL &= " t.descr as tipo_documento,"
            sSQL &= " d.idstato,"
            sSQL &= " m.descr as modalita_pagamento,"
            sSQL &= " tp.descr as tipo_pagamento,"
            ' decode gives a sign for each payment: 'E' counts as +1, 'U' counts as -1, and any
            ' other code counts as +1. For example, a 'U' group holding payments of 20 and 5 sums
            ' to -25.
            sSQL &= " sum(decode(p.tipo_pagamento,'E',1,'U',-1,1) * p.importo) as importo"
            sSQL &= " from"
            sSQL &= " v_documenti d, v_scadenze s, v_pagamenti p, tipo_documento t, mod_pag m, tipo_pagamento tp"
            sSQL &= " where"
            ' The bounds are formatted to minute precision to match the Oracle mask 'DD-MM-YYYY
            ' HH24.MI', so seconds are dropped. If Termine is 14:07:45, the upper bound becomes
            ' 14:07:00, and a document inserted at 14:07:30 falls outside the range.
            sSQL &= " d.data_ins >= to_date('" & Format(Inizio, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            sSQL &= " and "
            sSQL &= " d.data_ins <= to_date('" & Format(Termine, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            ' A station or operator filter is added only for ids greater than zero. Zero or a
            ' negative id means all stations or all operators, and the header later prints the
            ' matching "all" wording.
            If IdPostazione > 0 Then
                sSQL &= " and d.idpostazione = " & IdPostazione.ToString
            End If
            If IdOperatore > 0 Then
                sSQL &= " and d.idoperatore = " & IdOperatore.ToString
            End If
            sSQL &= " and"
            sSQL &= " d.idtip_doc = t.idtip_doc"
            ' Only this fixed set of document type ids is counted. States are limited to 0 and 1:
            ' state 0 feeds the takings total, and any other state feeds the cancelled total.
            sSQL &= " and d.idtip_doc in (2, 4, 10, 18, 16, 28)"
            sSQL &= " and d.idstato in (0, 1)"
            sSQL &= " and"
            sSQL &= " p.idmod_pag = m.idmod_pag"
            sSQL &= " and"
            sSQL &= " s.iddoc = d.iddoc"
            sSQL &= " and"
            sSQL &= " p.idscad = s.idscad"
            sSQL &= " and"
            sSQL &= " p.tipo_pagamento = tp.tipo"
            ' GROUP BY and ORDER BY use the same columns in the same sequence. The print loop
            ' depends on this ordering, because it prints a heading only when a key differs from
            ' the previous row. Any other order would repeat headings for split groups.
            sSQL &= " group"
            sSQL &= " by"
            sSQL &= " t.descr,"
            sSQL &= " d.idstato,"
            sSQL &= " m.descr,"
            sSQL &= " tp.descr"
            sSQL &= " order by"
            sSQL &= " t.descr,"
            sSQL &= " d.idstato,"
            sSQL &= " m.descr,"
            sSQL &= " tp.descr"


            ' The query runs before any printer is touched. If it throws, the Catch block returns
            ' False and no document has been opened.
            oTable = CType(oConnection.ExecuteQuery(sSQL), IRecordSet)


            'Modifica 05/03/2010: inizializzazione stampante fiscale
            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                'CHECK STAMPANTE FISCALE 
                bret = CheckFiscalPrinter()
            Else
                ' CREAZIONE OGGETTO STAMPANTE NON FISCALE CustomKube
                If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.NonFiscaleRete Then
                    ' The network and serial variants both return an IPrinterNonFiscale built from
                    ' the same Parametri object, so the rest of the routine treats them the same
                    ' way.
                    oPrnNonFiscal = InitStampanteCustomKubeEth(oStdPrinter.Parametri)
                ElseIf oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.NonFiscaleSeriale Then
                    oPrnNonFiscal = InitStampanteCustomKubeCOM(oStdPrinter.Parametri)
                End If
                ' For a printer type that is neither fiscal nor one of the two non-fiscal kinds,
                ' no object is created and bret becomes False.
                bret = Not (oPrnNonFiscal Is Nothing)
            End If

            ' The open step runs for both printer families, whatever the value of bret before it.
            ' Its result alone decides whether setup and body are printed.
            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                ' le stampante fiscali hanno bisogno di temi per completare la stampa 
                Threading.Thread.Sleep(4000)
                'Apre il giornale di cassa
                bret = oPrinter.DocNonFiscaleOPEN(0)
            Else
                ' stampanti non fiscali
                bret = oPrnNonFiscal.Open()
            End If
            ' Records whether the document was actually opened. The close sequence below depends
            ' on this value and not on bret, which later steps may set to False.
            Dim bAperto As Boolean = bret

            If bret Then
                If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                    ' apertura intestazione
                    bret = oPrinter.DocNonFiscaleINTESTAZIONE(0)
                Else
                    ' Non-fiscal setup selects font 0, turns bold off and sets size 0. AndAlso
                    ' stops at the first call that returns False, and then the body is skipped.
                    bret = oPrnNonFiscal.FontNumber(0) _
                    AndAlso oPrnNonFiscal.FontBoldDisable _
                    AndAlso oPrnNonFiscal.FontSize(0)
                End If
            End If

            If bret Then

                If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                    ' The result of the fiscal title line is not assigned. On fiscal printers,
                    ' bret still holds the intestazione result here, while on non-fiscal printers
                    ' the PrintLine result replaces it.
                    oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter("Tipo Doc./Mod.Pag.", 30), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                Else
                    ' lo stesso dovrebbe fare la stampante non fiscale e aggiungerlo al suo buffer
                    bret = oPrnNonFiscal.PrintLine(PadCenter("Tipo Doc./Mod.Pag.", 30))
                End If

                ' Only the title outcome gates the body. The return values of the header, detail
                ' and total lines below are not checked, so they do not affect the routine's
                ' result.
                If bret Then

                    ' The station block prints DescPostazione only when a single station was
                    ' filtered. Otherwise it prints the translated "all stations" text.
                    If IdPostazione > 0 Then

                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, "Cassa", Printers.IPrinterFiscale.TypeFont.FontBold)
                            oPrinter.DocNonFiscaleRIGA(0, 0, DescPostazione, Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine("Cassa")
                            oPrnNonFiscal.PrintLine(DescPostazione)
                        End If
                    Else
                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tutte le Casse"), Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tutte le Casse"))
                        End If
                    End If

                    ' The operator block follows the same rule: DescOperatore appears only when
                    ' IdOperatore is greater than zero.
                    If IdOperatore > 0 Then

                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Operatore"), Printers.IPrinterFiscale.TypeFont.FontBold)
                            oPrinter.DocNonFiscaleRIGA(0, 0, DescOperatore, Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Operatore"))
                            oPrnNonFiscal.PrintLine(DescOperatore)
                        End If
                    Else
                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tutti gli Operatori"), Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tutti gli Operatori"))
                        End If
                    End If

                    ' The period lines are centred in 30 columns, which is the width used for the
                    ' amounts and the separator.
                    If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(clsCulturMessages.Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(clsCulturMessages.Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        ' PadRight(30) on "-" yields a dash followed by 29 spaces, and replacing
                        ' the spaces gives a rule of exactly 30 dashes.
                        oPrinter.DocNonFiscaleRIGA(0, 0, "-".PadRight(30).Replace(" ", "-"), Printers.IPrinterFiscale.TypeFont.fontSectionA)

                    Else
                        oPrnNonFiscal.PrintLine(" ")
                        oPrnNonFiscal.PrintLine(PadCenter(clsCulturMessages.Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30))
                        oPrnNonFiscal.PrintLine(PadCenter(clsCulturMessages.Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30))
                        oPrnNonFiscal.PrintLine(" ")
                        oPrnNonFiscal.PrintLine("-".PadRight(30).Replace(" ", "-"))
                    End If

                    ' Previous-row keys for the three break levels. They start empty, so the first
                    ' row normally prints every heading.
                    Dim sTipoDocLetto As String = ""
                    Dim sModPagLetto As String = ""
                    Dim sTipoPagLetto As String = ""

                    ' Two running totals. decIncassoTot collects rows with state 0, and
                    ' decIncassoAnnTot collects every other state, which the query limits to 1.
                    Dim decIncassoTot, decIncassoAnnTot As Decimal

                    decIncassoTot = 0.0
                    decIncassoAnnTot = 0.0


                    ' Scorre tutte le righe del risultato della query ...
                    Do While oTable.EOF = False

                        ' Each grouped row is added to exactly one total. For example, rows of
                        ' 100.00 (state 0), -25.00 (state 0) and 40.00 (state 1) give a Tot. of
                        ' 75.00 and a Tot.Ann. of 40.00.
                        If oTable.Fields("idstato").Value = 0 Then decIncassoTot += oTable.Fields("importo").Value Else decIncassoAnnTot += oTable.Fields("importo").Value


                        ' Control break: a document type heading is printed only when the type or
                        ' its state changes from the previous row. This relies on the ORDER BY above.
                        If sTipoDocLetto <> oTable.Fields("tipo_documento").Value.ToString() & "|" & oTable.Fields("idstato").Value.ToString() Then
                            ' The key joins the description and the state, so "X|0" and "X|1" are
                            ' different keys. The same document type therefore gets a second
                            ' heading, marked " (annullato)", when its cancelled rows start.
                            sTipoDocLetto = oTable.Fields("tipo_documento").Value.ToString() & "|" & oTable.Fields("idstato").Value.ToString()

                            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                                ' State 0 prints the plain type name. Any other state appends "
                                ' (annullato)" so the cancelled block can be told apart.
                                If oTable.Fields("idstato").Value = 0 Then
                                    oPrinter.DocNonFiscaleRIGA(0, 0, oTable.Fields("tipo_documento").Value.ToString(), Printers.IPrinterFiscale.TypeFont.fontSectionA)
                                Else
                                    oPrinter.DocNonFiscaleRIGA(0, 0, oTable.Fields("tipo_documento").Value.ToString() & " (annullato)", Printers.IPrinterFiscale.TypeFont.fontSectionA)
                                End If
                            Else
                                If oTable.Fields("idstato").Value = 0 Then
                                    oPrnNonFiscal.PrintLine(oTable.Fields("tipo_documento").Value.ToString())
                                Else
                                    oPrnNonFiscal.PrintLine(oTable.Fields("tipo_documento").Value.ToString() & " (annullato)")
                                End If
                            End If

                            ' Clearing the lower keys forces the mode and payment type headings to
                            ' print again under each new document heading, even when they match
                            ' the last row of the previous block.
                            sModPagLetto = ""
                            sTipoPagLetto = ""

                        End If

                        ' The payment mode heading is indented by one space. A change of mode
                        ' clears the payment type key so that the type is printed again.
                        If sModPagLetto <> oTable.Fields("modalita_pagamento").Value.ToString() Then
                            sModPagLetto = oTable.Fields("modalita_pagamento").Value.ToString()

                            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " " & sModPagLetto, Printers.IPrinterFiscale.TypeFont.fontSectionA)
                            Else
                                oPrnNonFiscal.PrintLine(" " & sModPagLetto)
                            End If

                            sTipoPagLetto = ""

                        End If

                        ' The payment type heading prints only when it differs from the previous
                        ' row within the same mode.
                        If sTipoPagLetto <> oTable.Fields("tipo_pagamento").Value.ToString() Then
                            sTipoPagLetto = oTable.Fields("tipo_pagamento").Value.ToString()

                            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " " & sTipoPagLetto, Printers.IPrinterFiscale.TypeFont.fontSectionA)
                            Else
                                oPrnNonFiscal.PrintLine(" " & sTipoPagLetto)
                            End If
                        End If

                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            ' The amount is formatted with grouping and two decimals using the
                            ' current culture, then right-aligned to 30 columns. For example,
                            ' 1234.5 becomes "1,234.50" under a culture that uses a comma for
                            ' grouping. On fiscal printers, each row adds a 100 ms pause.
                            oPrinter.DocNonFiscaleRIGA(0, 0, Format(oTable.Fields("importo").Value, "#,##0.00").PadLeft(30), Printers.IPrinterFiscale.TypeFont.fontSectionA)
                            Threading.Thread.Sleep(100)
                        Else
                            oPrnNonFiscal.PrintLine(Format(oTable.Fields("importo").Value, "#,##0.00").PadLeft(30))
                        End If

                        ' The loop ends at EOF. An empty result prints only the headers and two
                        ' totals of 0.00.
                        oTable.MoveNext()
                    Loop

                    If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                        ' The last payment mode read is printed once more before the totals. With
                        ' an empty result, sModPagLetto is still empty and this line is just a
                        ' single space.
                        oPrinter.DocNonFiscaleRIGA(0, 0, " " & sModPagLetto, Printers.IPrinterFiscale.TypeFont.fontSectionA)

                        ' The totals are built from a fixed 8-character label and the amount
                        ' padded to 26 characters, so the lines are 34 characters wide when the
                        ' translation keeps the label length.
                        oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tot.    ") & Format(decIncassoTot, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tot.Ann.") & Format(decIncassoAnnTot, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionA)
                    Else

                        oPrnNonFiscal.PrintLine(" " & sModPagLetto)

                        oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tot.    ") & Format(decIncassoTot, "#,##0.00").PadLeft(26))
                        oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tot.Ann.") & Format(decIncassoAnnTot, "#,##0.00").PadLeft(26))

                        oPrnNonFiscal.PrintLine(" ")
                    End If

                End If
            End If

            ' The close step runs whenever the document was opened, also when a header step
            ' failed and the method returns False.
            If bAperto Then
                ' Fiscal close sequence: close the non-fiscal document, wait four seconds, then
                ' release the fiscal printer through CloseFiscalPrinter.
                If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                    ' CHIUDE IL DOCUMENTO NON FISCALE
                    oPrinter.DocNonFiscaleCLOSE(0)
                    Threading.Thread.Sleep(4000)
                    CloseFiscalPrinter()
                Else
                    ' On non-fiscal printers, four blank lines are printed before TaglioParziale
                    ' and Close.
                    oPrnNonFiscal.PrintLine(" ")
                    oPrnNonFiscal.PrintLine(" ")
                    oPrnNonFiscal.PrintLine(" ")
                    oPrnNonFiscal.PrintLine(" ")

                    oPrnNonFiscal.TaglioParziale()

                    oPrnNonFiscal.Close()
                End If

            End If

            ' The recordset is closed only after printing finishes. The close here is reached only
            ' when nothing above threw.
            oTable.Close()

        Catch ex As Exception

            ' Any exception, from the query, a printer call or a late-bound field access, ends the
            ' routine with False. The exception itself is not kept.
            bret = False

        End Try

        ' True means the printer opened, setup succeeded and the title line was accepted.
        Return bret

    End Function

    'Stampa l'incasso suddiviso per modalita pagamento
    Private Function IncassoMODPAG(ByVal Inizio As Date, ByVal Termine As Date, ByVal IdPostazione As Long, ByVal DescPostazione As String, ByVal IdOperatore As Long, ByVal DescOperatore As String, ByVal oStdPrinter As Printers.mdlPrintDef.clsPrinter) As Boolean

        ' Starts True and follows the same rules as in the document-type report. The Catch block
        ' forces it to False.
        Dim bret As Boolean = True
        Try

            ' Created only for non-fiscal printer types. Fiscal output goes through oPrinter.
            Dim oPrnNonFiscal As Printers.IPrinterNonFiscale = Nothing

            Dim sSQL As String = ""

            Dim oTable As IRecordSet = Nothing

            ' This query leaves out the document type entirely. Payments from all counted document
            ' types are therefore merged under each payment mode, state and payment type.
            sSQL = " select"

            ' Dato che raggruppiamo sempre per il campo descrizione del tipo pagamento, possiamo 
            ' riportarlo nell'output in modo da avere un ordinamento coerente tra una stampa e l'altra
            sSQL &= " m.descr as modalita_pagamento,"
            sSQL &= " d.idstato,"
            sSQL &= " tp.descr as tipo_pagamento,"
            ' The same sign rule applies as in the other report: 'U' payments subtract and every
            ' other code adds.
            sSQL &= " sum(decode(p.tipo_pagamento,'E',1,'U',-1,1) * p.importo) as importo"
            sSQL &= " from"
            sSQL &= " v_documenti d, v_scadenze s, v_pagamenti p, mod_pag m, tipo_pagamento tp"
            sSQL &= " where"
            ' The bounds have minute precision, so seconds in Inizio and Termine are ignored.
            sSQL &= " d.data_ins >= to_date('" & Format(Inizio, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            sSQL &= " and "
            sSQL &= " d.data_ins <= to_date('" & Format(Termine, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            If IdPostazione > 0 Then
                sSQL &= " and d.idpostazione = " & IdPostazione.ToString
            End If
            If IdOperatore > 0 Then
                sSQL &= " and d.idoperatore = " & IdOperatore.ToString
            End If
            sSQL &= " and"
            sSQL &= " p.idmod_pag = m.idmod_pag"
            ' The document type and state restrictions match the other report, so the grand totals
            ' of the two reports agree for the same parameters.
            sSQL &= " and d.idtip_doc in (2, 4, 10, 18, 16, 28)"
            sSQL &= " and d.idstato in (0, 1)"
            sSQL &= " and"
            sSQL &= " s.iddoc = d.iddoc"
            sSQL &= " and"
            sSQL &= " p.idscad = s.idscad"
            sSQL &= " and"
            sSQL &= " p.tipo_pagamento = tp.tipo"
            ' Rows are sorted by mode, then state, then payment type, while the loop below breaks
            ' on mode, then type, then state. Within one mode, rows (A,state 0), (B,state 0),
            ' (A,state 1) print as heading A, amount, heading B, amount, heading A again, "
            ' (annullato)", amount.
            sSQL &= " group"
            sSQL &= " by"
            sSQL &= " m.descr,"
            sSQL &= " d.idstato,"
            sSQL &= " tp.descr"
            sSQL &= " order by"
            sSQL &= " m.descr,"
            sSQL &= " d.idstato,"
            sSQL &= " tp.descr"


            ' The query runs before the printer is prepared, so a database error returns False
            ' without opening a printer document.
            oTable = CType(oConnection.ExecuteQuery(sSQL), IRecordSet)


            'Modifica 05/03/2010: inizializzazione stampante fiscale
            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                'CHECK STAMPANTE FISCALE 
                bret = CheckFiscalPrinter()
            Else
                ' CREAZIONE OGGETTO STAMPANTE NON FISCALE CustomKube
                If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.NonFiscaleRete Then
                    oPrnNonFiscal = InitStampanteCustomKubeEth(oStdPrinter.Parametri)
                ElseIf oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.NonFiscaleSeriale Then
                    oPrnNonFiscal = InitStampanteCustomKubeCOM(oStdPrinter.Parametri)
                End If
                ' No printer object is created for an unlisted type, and that sets bret to False.
                bret = Not (oPrnNonFiscal Is Nothing)
            End If

            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                ' le stampante fiscali hanno bisogno di temi per completare la stampa 
                Threading.Thread.Sleep(4000)
                'Apre il giornale di cassa
                bret = oPrinter.DocNonFiscaleOPEN(0)
            Else
                ' stampanti non fiscali
                bret = oPrnNonFiscal.Open()
            End If

            ' Setup runs only if open succeeded. For non-fiscal printers, the three font calls
            ' short-circuit on the first failure.
            If bret Then
                If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                    ' apertura intestazione
                    bret = oPrinter.DocNonFiscaleINTESTAZIONE(0)
                Else
                    bret = oPrnNonFiscal.FontNumber(0) _
                    AndAlso oPrnNonFiscal.FontBoldDisable _
                    AndAlso oPrnNonFiscal.FontSize(0)
                End If
            End If

            If bret Then

                If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                    ' Here the title result is captured for fiscal printers too. A further
                    ' four-second wait follows, which fiscal printers need only in this report.
                    bret = oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(clsCulturMessages.Translate("Mod.Pagamento"), 30), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                    System.Threading.Thread.Sleep(4000)
                Else
                    bret = oPrnNonFiscal.PrintLine(PadCenter(clsCulturMessages.Translate("Mod.Pagamento"), 30))
                End If

                ' The title result alone gates the header, the rows and the totals. The outcome of
                ' each later line is not checked.
                If bret Then

                    ' The station header shows DescPostazione only for a positive id. Otherwise it
                    ' shows the translated text for all stations.
                    If IdPostazione > 0 Then
                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, "Cassa", Printers.IPrinterFiscale.TypeFont.FontBold)
                            oPrinter.DocNonFiscaleRIGA(0, 0, DescPostazione, Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine("Cassa")
                            oPrnNonFiscal.PrintLine(DescPostazione)
                        End If
                    Else
                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tutte le Casse"), Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tutte le Casse"))
                        End If
                    End If

                    ' The operator header shows DescOperatore only for a positive id. Otherwise it
                    ' shows the translated text for all operators.
                    If IdOperatore > 0 Then
                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Operatore"), Printers.IPrinterFiscale.TypeFont.FontBold)
                            oPrinter.DocNonFiscaleRIGA(0, 0, DescOperatore, Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Operatore"))
                            oPrnNonFiscal.PrintLine(DescOperatore)
                        End If
                    Else
                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                            oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tutti gli Operatori"), Printers.IPrinterFiscale.TypeFont.FontBold)
                        Else
                            oPrnNonFiscal.PrintLine(" ")
                            oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tutti gli Operatori"))
                        End If
                    End If

                    ' The period is printed as two lines centred in 30 columns, followed by a rule
                    ' of 30 dashes.
                    If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(clsCulturMessages.Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(clsCulturMessages.Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, "-".PadRight(30).Replace(" ", "-"), Printers.IPrinterFiscale.TypeFont.fontSectionA)
                    Else
                        oPrnNonFiscal.PrintLine(" ")
                        oPrnNonFiscal.PrintLine(PadCenter(clsCulturMessages.Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30))
                        oPrnNonFiscal.PrintLine(PadCenter(clsCulturMessages.Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30))
                        oPrnNonFiscal.PrintLine(" ")
                        oPrnNonFiscal.PrintLine("-".PadRight(30).Replace(" ", "-"))
                    End If

                    ' Break keys for mode, payment type and state. sIdStatoDoc holds the state as
                    ' text, because it is compared with Value.ToString().
                    Dim sModPagLetto As String = ""
                    Dim sTipoPagLetto As String = ""
                    Dim sIdStatoDoc As String = ""

                    ' Takings total for state 0 and cancelled total for all other states. Both
                    ' start at zero for each call.
                    Dim decIncassoTot, decIncassoAnnTot As Decimal

                    decIncassoTot = 0.0
                    decIncassoAnnTot = 0.0

                    ' Scorre tutte le righe del risultato della query ...
                    Do While oTable.EOF = False

                        ' Each row is added to only one total, according to its state. For
                        ' example, 50.00 (state 0) and 10.00 (state 1) give 50.00 and 10.00.
                        If oTable.Fields("idstato").Value = 0 Then decIncassoTot += oTable.Fields("importo").Value Else decIncassoAnnTot += oTable.Fields("importo").Value

                        ' A new payment mode prints its heading. It clears both lower keys so that
                        ' the type and the state are evaluated again under the new mode.
                        If sModPagLetto <> oTable.Fields("modalita_pagamento").Value.ToString() Then
                            sModPagLetto = oTable.Fields("modalita_pagamento").Value.ToString()

                            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " " & sModPagLetto, Printers.IPrinterFiscale.TypeFont.fontSectionA)
                            Else
                                oPrnNonFiscal.PrintLine(" " & sModPagLetto)
                            End If

                            sTipoPagLetto = ""
                            sIdStatoDoc = ""
                        End If

                        ' A new payment type prints its heading. It clears the state key, so the "
                        ' (annullato)" marker can appear again under this type.
                        If sTipoPagLetto <> oTable.Fields("tipo_pagamento").Value.ToString() Then
                            sTipoPagLetto = oTable.Fields("tipo_pagamento").Value.ToString()

                            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " " & sTipoPagLetto, Printers.IPrinterFiscale.TypeFont.fontSectionA)
                            Else
                                oPrnNonFiscal.PrintLine(" " & sTipoPagLetto)
                            End If

                            sIdStatoDoc = ""
                        End If

                        ' A state change prints nothing for state 0. Any other state prints the "
                        ' (annullato)" marker once before its amount.
                        If sIdStatoDoc <> oTable.Fields("idstato").Value.ToString() Then
                            sIdStatoDoc = oTable.Fields("idstato").Value.ToString()

                            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                                If Not oTable.Fields("idstato").Value = 0 Then
                                    oPrinter.DocNonFiscaleRIGA(0, 0, " (annullato)", Printers.IPrinterFiscale.TypeFont.fontSectionA)
                                End If
                            Else
                                If Not oTable.Fields("idstato").Value = 0 Then
                                    oPrnNonFiscal.PrintLine(" (annullato)")
                                End If
                            End If
                        End If

                        If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                            ' The amount is right-aligned in 30 columns with two decimals. On
                            ' fiscal printers, a 100 ms pause follows each row, so 40 rows add
                            ' four seconds.
                            oPrinter.DocNonFiscaleRIGA(0, 0, Format(oTable.Fields("importo").Value, "#,##0.00").PadLeft(30), Printers.IPrinterFiscale.TypeFont.fontSectionA)
                            Threading.Thread.Sleep(100)
                        Else
                            oPrnNonFiscal.PrintLine(Format(oTable.Fields("importo").Value, "#,##0.00").PadLeft(30))
                        End If

                        ' The loop advances until EOF. With no rows, only the header and two zero
                        ' totals are printed.
                        oTable.MoveNext()
                    Loop

                    ' The totals follow the last amount directly. This report does not repeat the
                    ' last mode line before them.
                    If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tot.    ") & Format(decIncassoTot, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, clsCulturMessages.Translate("Tot.Ann.") & Format(decIncassoAnnTot, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.fontSectionB)
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.fontSectionA)
                    Else
                        oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tot.    ") & Format(decIncassoTot, "#,##0.00").PadLeft(26))
                        oPrnNonFiscal.PrintLine(clsCulturMessages.Translate("Tot.Ann.") & Format(decIncassoAnnTot, "#,##0.00").PadLeft(26))

                        oPrnNonFiscal.PrintLine(" ")
                    End If

                End If
            End If

            ' The close sequence runs after the body for both printer families, whether or not the
            ' earlier steps succeeded. An exception before this point skips it.
            If oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then
                ' CHIUDE IL DOCUMENTO NON FISCALE
                oPrinter.DocNonFiscaleCLOSE(0)
                Threading.Thread.Sleep(4000)
                CloseFiscalPrinter()
            Else
                oPrnNonFiscal.PrintLine(" ")
                oPrnNonFiscal.PrintLine(" ")
                oPrnNonFiscal.PrintLine(" ")
                oPrnNonFiscal.PrintLine(" ")

                oPrnNonFiscal.TaglioParziale()

                oPrnNonFiscal.Close()
            End If

            ' The recordset is released only on the normal path. An exception leaves the routine
            ' through the Catch block before this line.
            oTable.Close()

        Catch ex As Exception
            ' Any failure, including a missing non-fiscal printer object being used, turns the
            ' result into False.
            bret = False
        End Try
        ' The result reports the open, setup and title steps. It says nothing about the individual
        ' detail lines.
        Return bret
    End Function

#End Region
End Class
End Namespace
