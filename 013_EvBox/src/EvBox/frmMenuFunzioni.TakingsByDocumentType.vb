' Two private report routines print takings for a date-time window as a non-fiscal receipt:
' IncassoTipoDocumento totals document amounts per document type and idstato, and
' IncassoTipoDocumentoIVA totals sale-line amounts per document type and VAT rate. Both follow the
' same order: build and run an SQL query through the form's oConnection, get a printer ready, open
' a document, print a heading with station, operator and window, print one block per record, print
' the totals, then close the document. Every print step branches on oStdPrinter.Tipo: the two
' fiscal types go through the form's oPrinter, with CheckFiscalPrinter before the document and
' CloseFiscalPrinter after it, and the two non-fiscal types go through a printer object created on
' each call. Both return a Boolean that is False when a step they check fails or when an exception
' is thrown.
#Region "Imports"

Imports System.Threading
Imports Priradex.Data
Imports ClassiInterfaccia.clsCulturMessages
Imports ClassiInterfaccia.clsGrafica
Imports Microsoft.Win32
Imports Printers
Imports HardwareInterfaces
Imports ClassiArticolo
Imports ClassiGestionePosti
Imports Printers.mdlPrintUtility
Imports ClassiStampe
Imports ClassiAnagrafica
Imports ClassiVisualizzaDocumenti.clsDocumentView
Imports EvDigitalSignLib

#End Region

Namespace EvBox
Partial Public Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase

#Region "Variables"

#End Region

#Region "Class Support Functions"

    ''' <summary>
    ''' Returns False when the printer cannot be prepared or opened, when the header setup fails,
    ''' when the query returns no rows, or on any exception. An empty window still prints a heading
    ''' and zero totals but reports False. Pass 0 or less in IdPostazione or IdOperatore to cover
    ''' all stations or all operators; DescPostazione and DescOperatore are printed only when the
    ''' matching id is positive.
    ''' </summary>
    Private Function IncassoTipoDocumento(ByVal Inizio As Date,
                                          ByVal Termine As Date,
                                          ByVal IdPostazione As Long,
                                          ByVal DescPostazione As String,
                                          ByVal IdOperatore As Long,
                                          ByVal DescOperatore As String,
                                          ByVal oStdPrinter As mdlPrintDef.clsPrinter) As Boolean
        ' bRes carries each step's outcome into the next If, so the first failing step skips the
        ' later steps nested under it.
        Dim bRes As Boolean = True

        Try
            Dim oPrinterNF As Printers.IPrinterNonFiscale = Nothing
            Dim SQL As String = ""
            Dim oRecord As IRecordSet = Nothing

            ' The query sums d.importo_scontato per document-type description and idstato, so each
            ' returned row is one pair of type and state. A type with documents in both states
            ' gives two rows, ordered by description and then by state.
            SQL = " select"
            SQL += " t.descr as tipo_documento,"
            SQL += " d.idstato,"
            SQL += " sum(d.importo_scontato) as importo"
            SQL += " from"
            SQL += " tipo_documento t,"
            SQL += " v_documenti d"
            SQL += " where"
            ' Both bounds are formatted to the minute and read back with the matching to_date
            ' mask, so seconds are dropped. With Termine at 14:30, a document inserted at 14:30:45
            ' is later than the bound and is left out. With Inizio at 14:30, a document inserted
            ' at 14:30:00 is included.
            SQL += " d.data_ins >= to_date('" & Format(Inizio, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            SQL += " and "
            SQL += " d.data_ins <= to_date('" & Format(Termine, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            ' The ids are Long, so appending them as text adds only digits; a value of 0 or less
            ' leaves the filter out of the query.
            If IdPostazione > 0 Then
                SQL += " and d.idpostazione = " & IdPostazione.ToString
            End If
            If IdOperatore > 0 Then
                SQL += " and d.idoperatore = " & IdOperatore.ToString
            End If
            SQL += " and"
            SQL += " d.idtip_doc = t.idtip_doc"
            ' This document-type list is repeated in IncassoTipoDocumentoIVA. Change both together
            ' or the two reports cover different documents.
            SQL += " and d.idtip_doc in (2, 4, 10, 18, 16, 28)"
            ' Both states are kept so that the loop can print them on separate lines and total
            ' them separately.
            SQL += " and d.idstato in (0, 1)"
            SQL += " group by"
            SQL += " t.descr,"
            SQL += " d.idstato"
            SQL += " order by"
            SQL += " t.descr,"
            SQL += " d.idstato"

            ' The query runs before any printer is checked, so it is executed even when no printer
            ' can be used.
            oRecord = oConnection.ExecuteQuery(SQL)

            ' Fiscal printers use the form-level oPrinter after CheckFiscalPrinter. Non-fiscal
            ' printers get an IPrinterNonFiscale built from oStdPrinter.Parametri, by
            ' InitStampanteCustomKubeEth for NonFiscaleRete or by InitStampanteCustomKubeCOM for
            ' NonFiscaleSeriale.
            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                bRes = CheckFiscalPrinter()
            Else
                If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.NonFiscaleRete Then
                    oPrinterNF = InitStampanteCustomKubeEth(oStdPrinter.Parametri)
                ElseIf oStdPrinter.Tipo = mdlPrintDef.TipoStampante.NonFiscaleSeriale Then
                    oPrinterNF = InitStampanteCustomKubeCOM(oStdPrinter.Parametri)
                End If
                ' Any other Tipo leaves oPrinterNF as Nothing, so bRes turns False and nothing is
                ' printed.
                bRes = oPrinterNF IsNot Nothing
            End If

            If bRes = True Then
                If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                    ' The fiscal path waits four seconds before opening the document and four more
                    ' after closing it. Each report therefore spends at least eight seconds in
                    ' these waits on fiscal printers, before any per-row pauses.
                    Thread.Sleep(4000)
                    bRes = oPrinter.DocNonFiscaleOPEN(0)
                Else
                    bRes = oPrinterNF.Open
                End If

                ' From here the document is open, and the close block at the end of this If runs
                ' whatever the header and body steps returned.
                If bRes = True Then
                    If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                        bRes = oPrinter.DocNonFiscaleINTESTAZIONE(0)
                    Else
                        ' AndAlso stops at the first failing call, so a failed FontNumber skips
                        ' the bold and size settings and leaves bRes False.
                        bRes = oPrinterNF.FontNumber(0) AndAlso oPrinterNF.FontBoldDisable() AndAlso oPrinterNF.FontSize(0)
                    End If

                    If bRes = True Then
                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            ' Titles and dates are centred in a 30-character field by PadCenter.
                            ' On the fiscal path only the OPEN and INTESTAZIONE results feed bRes;
                            ' the RIGA calls here and below leave it unchanged.
                            oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Translate("Incasso Tipo Documento"), 30), Printers.IPrinterFiscale.TypeFont.NORMAL)
                        Else
                            bRes = oPrinterNF.PrintLine(PadCenter(Translate("Incasso Tipo Documento"), 30))
                        End If

                        ' The station and operator blocks use the same positive-id tests as the
                        ' query filters, so the printed heading matches the rows that were
                        ' selected.
                        If IdPostazione > 0 Then
                            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                                oPrinter.DocNonFiscaleRIGA(0, 0, "Cassa", Printers.IPrinterFiscale.TypeFont.BOLD)
                                oPrinter.DocNonFiscaleRIGA(0, 0, DescPostazione, Printers.IPrinterFiscale.TypeFont.BOLD)
                            Else
                                oPrinterNF.PrintLine(" ")
                                oPrinterNF.PrintLine("Cassa")
                                oPrinterNF.PrintLine(DescPostazione)
                            End If
                        Else
                            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                                oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tutte le Casse"), Printers.IPrinterFiscale.TypeFont.BOLD)
                            Else
                                oPrinterNF.PrintLine(" ")
                                oPrinterNF.PrintLine(Translate("Tutte le Casse"))
                            End If
                        End If

                        If IdOperatore > 0 Then
                            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                                oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Operatore"), Printers.IPrinterFiscale.TypeFont.BOLD)
                                oPrinter.DocNonFiscaleRIGA(0, 0, DescOperatore, Printers.IPrinterFiscale.TypeFont.BOLD)
                            Else
                                oPrinterNF.PrintLine(" ")
                                oPrinterNF.PrintLine(Translate("Operatore"))
                                oPrinterNF.PrintLine(DescOperatore)
                            End If
                        Else
                            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                                oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tutti gli Operatori"), Printers.IPrinterFiscale.TypeFont.BOLD)
                            Else
                                oPrinterNF.PrintLine(" ")
                                oPrinterNF.PrintLine(Translate("Tutti gli Operatori"))
                            End If
                        End If

                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                            ' Inizio and Termine are printed in the same minute format used in the
                            ' query, so the receipt shows the bounds that were applied.
                            oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                        Else
                            oPrinterNF.PrintLine(" ")
                            oPrinterNF.PrintLine(PadCenter(Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30))
                            oPrinterNF.PrintLine(PadCenter(Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30))
                            oPrinterNF.PrintLine(" ")
                        End If

                        ' TOT collects idstato 0 amounts and TOTA collects every other state; the
                        ' query allows only 0 and 1. For rows (A, 0, 120.00), (A, 1, 30.00) and
                        ' (B, 0, 80.50), TOT ends at 200.50 and TOTA at 30.00.
                        Dim TOT As Decimal = 0
                        Dim TOTA As Decimal = 0

                        ' An empty result sets bRes to False here, yet the totals and the close
                        ' below still run and print zeros.
                        bRes = Not oRecord.EOF

                        While Not oRecord.EOF
                            ' A row with idstato other than 0 prints its type description with "
                            ' (annullato)" appended, so one type can appear twice, once per state.
                            If oRecord.Fields("idstato").Value = 0 Then
                                TOT = TOT + oRecord.Fields("importo").Value
                            Else
                                TOTA = TOTA + oRecord.Fields("importo").Value
                            End If

                            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                                If oRecord.Fields("idstato").Value = 0 Then
                                    oPrinter.DocNonFiscaleRIGA(0, 0, oRecord.Fields("tipo_documento").Value.ToString, Printers.IPrinterFiscale.TypeFont.CONDENSED)
                                Else
                                    oPrinter.DocNonFiscaleRIGA(0, 0, oRecord.Fields("tipo_documento").Value.ToString & " (annullato)", Printers.IPrinterFiscale.TypeFont.CONDENSED)
                                End If
                                ' Amounts use "#,##0.00" in the current culture and are
                                ' right-aligned in 30 columns. For example, 1234.5 becomes
                                ' "1,234.50" or "1.234,50", padded on the left with spaces.
                                oPrinter.DocNonFiscaleRIGA(0, 0, Format(oRecord.Fields("importo").Value, "#,##0.00").PadLeft(30), Printers.IPrinterFiscale.TypeFont.CONDENSED)
                            Else
                                If oRecord.Fields("idstato").Value = 0 Then
                                    oPrinterNF.PrintLine(oRecord.Fields("tipo_documento").Value.ToString)
                                Else
                                    oPrinterNF.PrintLine(oRecord.Fields("tipo_documento").Value.ToString & " (annullato)")
                                End If
                                oPrinterNF.PrintLine(Format(oRecord.Fields("importo").Value, "#,##0.00").PadLeft(30))
                            End If

                            ' Without MoveNext the loop never reaches EOF. The 100 ms pause adds
                            ' five seconds to a 50-row result.
                            oRecord.MoveNext()

                            Thread.Sleep(100)
                        End While

                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                            ' The label "Tot.    " is eight characters and the amount is padded to
                            ' 26, giving a 34-character line when Translate keeps the label's
                            ' length.
                            oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tot.    ") & Format(TOT, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tot.Ann.") & Format(TOTA, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.CONDENSED)
                        Else
                            oPrinterNF.PrintLine(" ")
                            oPrinterNF.PrintLine(Translate("Tot.    ") & Format(TOT, "#,##0.00").PadLeft(26))
                            oPrinterNF.PrintLine(Translate("Tot.Ann.") & Format(TOTA, "#,##0.00").PadLeft(26))
                            oPrinterNF.PrintLine(" ")
                        End If
                    End If

                    ' Fiscal documents end with DocNonFiscaleCLOSE, a four-second wait and
                    ' CloseFiscalPrinter. Non-fiscal ones get four blank lines, a partial cut and
                    ' Close on the per-call printer object.
                    If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleCLOSE(0)
                        Thread.Sleep(4000)
                        CloseFiscalPrinter()
                    Else
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.TaglioParziale()
                        oPrinterNF.Close()
                    End If
                End If
            End If

            ' This line is reached on every path that completes the Try, including those where the
            ' printer could not be prepared.
            oRecord.Close()

        Catch ex As Exception
            bRes = False
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Takes the same inputs as IncassoTipoDocumento. An empty result does not make it return
    ''' False. Its result is the INTESTAZIONE outcome on fiscal printers, and the title PrintLine
    ''' outcome on non-fiscal ones once the header setup succeeds.
    ''' </summary>
    Private Function IncassoTipoDocumentoIVA(ByVal Inizio As Date,
                                          ByVal Termine As Date,
                                          ByVal IdPostazione As Long,
                                          ByVal DescPostazione As String,
                                          ByVal IdOperatore As Long,
                                          ByVal DescOperatore As String,
                                          ByVal oStdPrinter As mdlPrintDef.clsPrinter) As Boolean
        Dim bRes As Boolean = True

        Try
            Dim oPrinterNF As Printers.IPrinterNonFiscale = Nothing
            Dim SQL As String = ""
            Dim oRecord As IRecordSet = Nothing

            ' Joins documents to their sale rows, price-list rows and VAT rates, and keeps only
            ' idstato 0 documents. Grouping by type, state, VAT description and percentage yields
            ' one row per VAT rate within each document type.
            SQL = " select"
            SQL += " t.descr as tipo_documento,"
            SQL += " d.idstato,"
            SQL += " i.descr as iva,"
            ' Each sale line takes the unit price importo / qta_uni, multiplies it by the sold
            ' quantity, subtracts the line discount and rounds to l.arrotondamento decimals before
            ' summing. With importo 10.00, qta_uni 4, qta 6, val_sconto 1.00 and arrotondamento 2,
            ' the line gives 2.5 × 6 − 1.00 = 14.00.
            SQL += " sum(round(((l.importo / l.qta_uni) * v.qta) - v.val_sconto, l.arrotondamento)) as importo"
            SQL += " from"
            SQL += " tipo_documento t,"
            SQL += " v_documenti d,"
            SQL += " v_vendite v,"
            SQL += " listino l,"
            SQL += " iva i"
            SQL += " where"
            SQL += " d.data_ins >= to_date('" & Format(Inizio, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            SQL += " and "
            SQL += " d.data_ins <= to_date('" & Format(Termine, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            If IdPostazione > 0 Then
                SQL += " and d.idpostazione = " & IdPostazione.ToString
            End If
            If IdOperatore > 0 Then
                SQL += " and d.idoperatore = " & IdOperatore.ToString
            End If
            SQL += " and"
            SQL += " l.idiva = i.idiva"
            SQL += " and"
            SQL += " v.iddoc = d.iddoc"
            SQL += " and"
            SQL += " v.idprezzo = l.idprezzo"
            SQL += " and"
            SQL += " d.idtip_doc = t.idtip_doc"
            ' Keep this list the same as in IncassoTipoDocumento.
            SQL += " and d.idtip_doc in (2, 4, 10, 18, 16, 28)"
            SQL += " and d.idstato = 0"
            SQL += " group by"
            SQL += " t.descr,"
            SQL += " d.idstato,"
            SQL += " i.descr,"
            SQL += " i.perc"
            ' Ordering by type description and then by VAT percentage keeps all rows of one type
            ' together and lists their rates from lowest to highest. The heading logic in the loop
            ' depends on this grouping.
            SQL += " order by"
            SQL += " t.descr,"
            SQL += " i.perc"

            oRecord = oConnection.ExecuteQuery(SQL)

            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                bRes = CheckFiscalPrinter()
            Else
                If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.NonFiscaleRete Then
                    oPrinterNF = InitStampanteCustomKubeEth(oStdPrinter.Parametri)
                ElseIf oStdPrinter.Tipo = mdlPrintDef.TipoStampante.NonFiscaleSeriale Then
                    oPrinterNF = InitStampanteCustomKubeCOM(oStdPrinter.Parametri)
                End If
                bRes = oPrinterNF IsNot Nothing
            End If

            If bRes = True Then
                If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                    Thread.Sleep(4000)
                    bRes = oPrinter.DocNonFiscaleOPEN(0)
                Else
                    bRes = oPrinterNF.Open
                End If
                ' bRes is overwritten by the header setup and the title line, so the Open outcome
                ' is kept here for the closing step.
                Dim bAperto As Boolean = bRes

                If bRes = True Then
                    If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                        bRes = oPrinter.DocNonFiscaleINTESTAZIONE(0)
                    Else
                        bRes = oPrinterNF.FontNumber(0) AndAlso oPrinterNF.FontBoldDisable() AndAlso oPrinterNF.FontSize(0)
                    End If
                End If

                ' The body runs only when Open and the header setup succeeded; the close of the
                ' document runs whenever Open succeeded, as in IncassoTipoDocumento.
                If bRes = True Then
                    If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Translate("Tipo Documento/Aliquota"), 30), Printers.IPrinterFiscale.TypeFont.NORMAL)
                    Else
                        ' On the non-fiscal path, no later statement assigns bRes, so this
                        ' PrintLine result becomes the method's result.
                        bRes = oPrinterNF.PrintLine(PadCenter(Translate("Incasso Tipo Documento/Aliquota"), 30))
                    End If

                    If IdPostazione > 0 Then
                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, "Cassa", Printers.IPrinterFiscale.TypeFont.BOLD)
                            oPrinter.DocNonFiscaleRIGA(0, 0, DescPostazione, Printers.IPrinterFiscale.TypeFont.BOLD)
                        Else
                            oPrinterNF.PrintLine(" ")
                            oPrinterNF.PrintLine("Cassa")
                            oPrinterNF.PrintLine(DescPostazione)
                        End If
                    Else
                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tutte le Casse"), Printers.IPrinterFiscale.TypeFont.BOLD)
                        Else
                            oPrinterNF.PrintLine(" ")
                            oPrinterNF.PrintLine(Translate("Tutte le Casse"))
                        End If
                    End If

                    If IdOperatore > 0 Then
                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Operatore"), Printers.IPrinterFiscale.TypeFont.BOLD)
                            oPrinter.DocNonFiscaleRIGA(0, 0, DescOperatore, Printers.IPrinterFiscale.TypeFont.BOLD)
                        Else
                            oPrinterNF.PrintLine(" ")
                            oPrinterNF.PrintLine(Translate("Operatore"))
                            oPrinterNF.PrintLine(DescOperatore)
                        End If
                    Else
                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                            oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tutti gli Operatori"), Printers.IPrinterFiscale.TypeFont.BOLD)
                        Else
                            oPrinterNF.PrintLine(" ")
                            oPrinterNF.PrintLine(Translate("Tutti gli Operatori"))
                        End If
                    End If


                    If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                        oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.NORMAL)
                        oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30), Printers.IPrinterFiscale.TypeFont.NORMAL)
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.NORMAL)
                    Else
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(PadCenter(Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30))
                        oPrinterNF.PrintLine(PadCenter(Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30))
                        oPrinterNF.PrintLine(" ")
                    End If

                    Dim TipoDoc As String = ""
                    Dim Iva As String = ""
                    Dim TOT As Decimal = 0
                    Dim TOTA As Decimal = 0

                    ' Take rows (A, x, 14.00), (A, y, 6.00) and (B, x, 3.00), where x and y are
                    ' VAT descriptions. The output is A, " x" 14.00, " y" 6.00, B, " x" 3.00, and
                    ' TOT ends at 23.00.
                    While Not oRecord.EOF
                        If oRecord.Fields("idstato").Value = 0 Then
                            TOT = TOT + oRecord.Fields("importo").Value
                        Else
                            TOTA = TOTA + oRecord.Fields("importo").Value
                        End If

                        ' A type heading is printed only when the description differs from the
                        ' previous row's, so rows of one type must arrive next to each other.
                        If TipoDoc <> oRecord.Fields("tipo_documento").Value.ToString Then
                            TipoDoc = oRecord.Fields("tipo_documento").Value.ToString

                            If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, oRecord.Fields("tipo_documento").Value.ToString, Printers.IPrinterFiscale.TypeFont.CONDENSED)
                            Else
                                oPrinterNF.PrintLine(oRecord.Fields("tipo_documento").Value.ToString)
                            End If
                        End If
                        ' Each VAT line is indented one space under its type heading and followed
                        ' by its amount, right-aligned in 30 columns.
                        Iva = oRecord.Fields("iva").Value.ToString

                        If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                            oPrinter.DocNonFiscaleRIGA(0, 0, " " & Iva, Printers.IPrinterFiscale.TypeFont.CONDENSED)
                            oPrinter.DocNonFiscaleRIGA(0, 0, Format(oRecord.Fields("importo").Value, "#,##0.00").PadLeft(30), Printers.IPrinterFiscale.TypeFont.CONDENSED)
                        Else
                            oPrinterNF.PrintLine(" " & Iva)
                            oPrinterNF.PrintLine(Format(oRecord.Fields("importo").Value, "#,##0.00").PadLeft(30))
                        End If

                        ' Moving on is what ends the loop at EOF; each row also waits 100 ms.
                        oRecord.MoveNext()

                        Thread.Sleep(100)
                    End While

                    If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.CONDENSED)
                        oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tot.    ") & Format(TOT, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.NORMAL)
                        oPrinter.DocNonFiscaleRIGA(0, 0, Translate("Tot.Ann.") & Format(TOTA, "#,##0.00").PadLeft(26), Printers.IPrinterFiscale.TypeFont.NORMAL)
                        oPrinter.DocNonFiscaleRIGA(0, 0, " ", Printers.IPrinterFiscale.TypeFont.CONDENSED)
                    Else
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(Translate("Tot.    ") & Format(TOT, "#,##0.00").PadLeft(26))
                        oPrinterNF.PrintLine(Translate("Tot.Ann.") & Format(TOTA, "#,##0.00").PadLeft(26))
                        oPrinterNF.PrintLine(" ")
                    End If
                End If

                ' The closing sequence is the same as in IncassoTipoDocumento: CLOSE, a
                ' four-second wait and CloseFiscalPrinter, or four blank lines, a partial cut and
                ' Close.
                If bAperto = True Then
                    If oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleSeriale OrElse oStdPrinter.Tipo = mdlPrintDef.TipoStampante.FiscaleRete Then
                        oPrinter.DocNonFiscaleCLOSE(0)
                        Thread.Sleep(4000)
                        CloseFiscalPrinter()
                    Else
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.PrintLine(" ")
                        oPrinterNF.TaglioParziale()
                        oPrinterNF.Close()
                    End If
                End If
            End If

            ' Also reached when the printer could not be prepared, because the query ran before
            ' the printer check.
            oRecord.Close()

        Catch ex As Exception
            bRes = False
        End Try

        Return bRes
    End Function


#End Region

End Class
End Namespace
