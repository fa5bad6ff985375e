' Issues a sales document as a fiscal receipt on an IPrinterFiscale, one step per method.
' InitEmissione stores the connection, client PC, operator, printer and document in public fields
' that the later steps read, so it must run before the printing steps. Most steps report failure
' by returning False and putting a wrapped exception in LastException instead of throwing; the
' caller chooses the order and whether to continue. Rows reach the printer as descriptive lines
' (RigaVenditaAggiuntiva) or department lines (RigaVenditaRepartoFiscale), all keyed by the
' document's IdDoc.
Imports System.Collections

Public Class clsEmettitoreScontrinoFiscale
    Implements IEmettitoreScontrinoFiscale

    ''' <summary>
    ''' These fields hold the state shared by all steps and are filled by InitEmissione; because
    ''' they are public, callers can also replace them between steps.
    ''' </summary>
    Public Connection As Priradex.Data.IConnection = Nothing
    Public ClientPC As ClassiInterfaccia.ClientPC = Nothing
    Public Operatore As ClasseOperatore.clsOperatore = Nothing
    Public Documento As ClassiArticolo.ClassiArticoli.clsDocumento = Nothing
    Public Printer As Printers.IPrinterFiscale = Nothing
    ''' <summary>
    ''' Backing field for LastException. Failing steps overwrite it and no method here sets it back
    ''' to Nothing, so read it only after a step has returned False.
    ''' </summary>
    Private oLastException As Exception = Nothing

    ''' <summary>
    ''' Builds the document from IdDoc through the connection and loads its payment deadlines, which
    ''' the document overload does not do. The function is declared without a return type, so its
    ''' Boolean comes back as Object. It is True only when the document has at least one row and at
    ''' least one payment row; for example, 4 rows and 0 RighePagamento gives False. Any exception
    ''' also yields False, without setting LastException.
    ''' </summary>
    Public Function InitEmissione(ByVal Connection As Priradex.Data.IConnection, ByVal IdDoc As Long, ByVal Printer As Printers.IPrinterFiscale, ByVal oClientPC As ClassiInterfaccia.ClientPC, ByVal Operatore As ClasseOperatore.clsOperatore) Implements IEmettitoreScontrinoFiscale.InitEmissione

        Try
            Me.Connection = Connection
            Me.ClientPC = oClientPC
            Me.Operatore = Operatore
            Me.Printer = Printer
            Me.Documento = New ClassiArticolo.ClassiArticoli.clsDocumento(IdDoc, Me.Connection)
            Me.Documento.LoadScadenzePagamenti()
            Return (Me.Documento.Righe.Count > 0 AndAlso Me.Documento.RighePagamento.Count > 0)
        Catch e As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uses the caller's document as it is, without reloading it. A Nothing document makes the
    ''' Righe access throw; that exception is caught, wrapped in LastException and returned as
    ''' False.
    ''' </summary>
    Public Function InitEmissione(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal Printer As Printers.IPrinterFiscale, ByVal oClientPC As ClassiInterfaccia.ClientPC, ByVal Operatore As ClasseOperatore.clsOperatore) Implements IEmettitoreScontrinoFiscale.InitEmissione

        Try
            Me.Connection = Connection
            Me.ClientPC = oClientPC
            Me.Operatore = Operatore
            Me.Documento = Documento
            Me.Printer = Printer
            If Me.Documento.Righe.Count > 0 AndAlso Me.Documento.RighePagamento.Count > 0 Then
                Return (True)
            Else
                Return False
            End If
        Catch e As Exception
            Me.LastException = New Exception("Errore nell'inizializzazione dell'emissione dello scontrino.", e)
            Return False
        End Try

    End Function
    Public Property LastException() As Exception Implements IEmettitoreScontrinoFiscale.LastException
        Get
            Return oLastException
        End Get
        Set(ByVal Value As Exception)
            oLastException = Value
        End Set
    End Property
    ''' <summary>
    ''' Makes sure the printer link answers. A closed port is opened and then queried with
    ''' CheckStatus(True), while an open port is only queried. If that check fails, the port is
    ''' closed and reopened once and queried again. For example, an open port whose first check is
    ''' False, and whose check after the reopen is True, returns True.
    ''' </summary>
    Public Function OpenComunication() As Boolean Implements IEmettitoreScontrinoFiscale.OpenComunication

        Dim oRet As Boolean = True
        Try

            If Not (Me.Printer.IsOpen()) Then
                Try
                    Me.Printer.Open()
                    oRet = Me.Printer.CheckStatus(True)
                Catch e As Exception
                End Try
            Else
                oRet = Me.Printer.CheckStatus(True)
            End If
            ' Errors thrown while closing and reopening are swallowed so that the CheckStatus call
            ' after them decides the result.
            If Not (oRet) Then
                Try
                    Me.Printer.CloseComPort()
                    Me.Printer.Open()
                Catch e As Exception
                End Try
                oRet = Me.Printer.CheckStatus(True)
            End If
            ' The error is recorded only when the status check still fails after the reopen
            ' attempt.
            If Not (oRet) Then
                Me.LastException = New Exception("Errore nell'apertura della comunicazione con la stampante.")
            End If
        Catch e As Exception
            oRet = False
            Me.LastException = e
            Me.LastException = New Exception("Errore nell'apertura della comunicazione con la stampante.", e)
        End Try

        Return oRet

    End Function
    ''' <summary>
    ''' Closes the port only when it is open, so calling this on a closed port returns True; only an
    ''' exception from the printer gives False.
    ''' </summary>
    Public Function CloseComunication() As Boolean Implements IEmettitoreScontrinoFiscale.CloseComunication

        Dim oRet As Boolean = True
        Try
            If Me.Printer.IsOpen() Then
                Me.Printer.CloseComPort()
            End If
        Catch e As Exception
            oRet = False
            Me.LastException = New Exception("Errore nella chiusura della comunicazione con la stampante.", e)
        End Try
        Return oRet

    End Function
    ''' <summary>
    ''' Asks the printer to open a receipt for IdDoc and passes the printer's answer straight
    ''' through as the result.
    ''' </summary>
    Public Function OpenFiscalDocument() As Boolean Implements IEmettitoreScontrinoFiscale.OpenFiscalDocument

        Dim oRet As Boolean = False
        Try
            oRet = Me.Printer.ApriScontrino(Me.Documento.IdDoc)
            Me.LastException = New Exception("Errore nell'apertura dello scontrino fiscale.")
        Catch e As Exception
            oRet = False
            Me.LastException = New Exception("Errore nell'apertura dello scontrino fiscale.", e)
        End Try
        Return oRet

    End Function
    ''' <summary>
    ''' Prints the optional header lines as descriptive lines with IdVend 0. The register line
    ''' ("Cassa" plus the client PC description) prints when PRINT_CASSA_SCONTRINO is ABILITATO, and
    ''' the operator line when PRINT_OPERATORE_SCONTRINO is; both default to DISABILITATO. If either
    ''' line was printed, a rule of underscores and a blank line follow. With both disabled nothing
    ''' is printed and True is returned.
    ''' </summary>
    Public Function PrintHeaders() As Boolean Implements IEmettitoreScontrinoFiscale.PrintHeaders

        Dim bRet As Boolean = True
        Try

            Dim StampataLaRiga As Boolean = False
            If Me.ClientPC.GetProprieta("PRINT_CASSA_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                StampataLaRiga = True
                bRet = Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, 0, "Cassa " & Me.ClientPC.Descr)
            End If

            ' The operator line is tried only if the register line did not fail and an operator
            ' was supplied to InitEmissione.
            If bRet = True AndAlso Not (Me.Operatore Is Nothing) AndAlso Me.ClientPC.GetProprieta("PRINT_OPERATORE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                Dim NomeOperatore As String = ""
                ' When the current operator is the document's operator, the loaded object is
                ' reused; otherwise the document's operator is loaded through the connection. The
                ' name prints as the first name, the surname's initial and a dot, and falls back
                ' to the id text when either part is blank.
                If Operatore.IdOperatore = Me.Documento.IdOperatore Then
                    If Operatore.Nome.Trim() <> "" AndAlso Operatore.Cognome.Trim() <> "" Then
                        NomeOperatore = Operatore.Nome & " " & Operatore.Cognome.Substring(0, 1) & "."
                    ElseIf Operatore.IdOperatore.ToString().Trim() <> "" Then
                        NomeOperatore = Operatore.IdOperatore.ToString()
                    End If
                Else
                    Dim oOper As ClasseOperatore.clsOperatore = New ClasseOperatore.clsOperatore(Connection, Me.Documento.IdOperatore)
                    If oOper.Nome.Trim() <> "" AndAlso oOper.Cognome.Trim() <> "" Then
                        NomeOperatore = oOper.Nome & " " & oOper.Cognome.Substring(0, 1) & "."
                    ElseIf oOper.IdOperatore.ToString().Trim() <> "" Then
                        NomeOperatore = oOper.IdOperatore.ToString()
                    End If
                End If
                ' An empty name prints nothing, so in that case the separator depends only on
                ' whether the register line was printed.
                If NomeOperatore.Trim() <> "" Then
                    StampataLaRiga = True
                    bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, 0, "Oper. " & NomeOperatore)
                End If
            End If
            If bRet = True Then
                If StampataLaRiga = True Then
                    StampataLaRiga = False
                    ' PadRight on a one-character string gives a rule of 35 underscores in total.
                    bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, 0, "_".PadRight(35, "_"c))
                    If bRet = True Then
                        bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, 0, " ")
                    End If
                End If
            Else
                LastException = New Exception("Errore nella stampa dell'Intestazione.")
            End If

        Catch e As Exception
            bRet = False
            LastException = New Exception("Errore nella stampa dell'Intestazione.", e)
        End Try
        Return bRet

    End Function
    ''' <summary>
    ''' Prints each row whose Qta is above zero in two parts: an optional descriptive line with
    ''' quantity and unit price, then the fiscal department line that carries the amount and the VAT
    ''' Reparto. Rows with Qta zero or less print nothing. The loop stops at the first printer
    ''' failure, so later rows are not printed, and printers with ControlloCarta set get periodic
    ''' status checks.
    ''' </summary>
    Public Function PrintRows() As Boolean Implements IEmettitoreScontrinoFiscale.PrintRows

        Dim bRet As Boolean = True
        Try
            ' Counts every row, including skipped ones. Once the count passes 10 on a printed row,
            ' a status check runs and the count restarts at 1, so checks come every 10 rows after
            ' the first one at the 11th.
            Dim nRighe As Long = 0
            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Me.Documento.Righe
                nRighe = nRighe + 1
                If oRiga.Qta > 0 Then

                    ' Stampa delle righe dettaglio
                    If oRiga.Qta <> 1 Or oRiga.ScalaUdm.Sigla <> "NR" Then
                        If oRiga.ScalaUdm.Sigla = "NR" Then
                            ' Every detail line depends on STAMPASCONTRINO_QTA_PREZZO_UNITARIO in
                            ' the general properties, which is enabled by default; when it is
                            ' disabled, only department lines are printed.
                            If Me.ClientPC.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_QTA_PREZZO_UNITARIO", "ABILITATO") = "ABILITATO" Then

                                ' Sub rows (SubRiga not 0) are indented by one leading space;
                                ' those with ImportoScontato 0 show the quantity without a price.
                                If oRiga.SubRiga = 0 Then
                                    ' Stampa delle Righe di Riferimento o delle righe Standard
                                    bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, Format(oRiga.PrezzoLordo, "#,##0.00") & " " & Me.Documento.Valuta.Descr.Trim & " X " & oRiga.Qta.ToString())
                                ElseIf oRiga.ImportoScontato = 0 Then
                                    ' Stampa delle Righe Accessorie a Valore fisso
                                    bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, " " & oRiga.Qta.ToString() & " X")
                                Else
                                    ' Stampa delle Righe Accessorie a Prezzo Unitario
                                    bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, " " & Format(oRiga.PrezzoLordo, "#,##0.00") & " " & Me.Documento.Valuta.Descr.Trim & " X " & oRiga.Qta.ToString())
                                End If

                            End If
                        Else
                            ' For units other than NR, the printed price is PrezzoLordo divided by
                            ' the article's unit quantity for the row's price list; for example,
                            ' 6.00 over 0.5 gives 12.00. A unit quantity of 0 makes the Decimal
                            ' division throw, which ends the method with False.
                            Dim oQta As Decimal = oRiga.Articolo.QtaUnitariaListino(oRiga.Listino.IdPrezzo)
                            Dim oPrezzo As Decimal = 0

                            If oQta <> 1 Then
                                oPrezzo = oRiga.PrezzoLordo / oQta
                                If Me.ClientPC.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_QTA_PREZZO_UNITARIO", "ABILITATO") = "ABILITATO" Then
                                    If oRiga.SubRiga = 0 Then
                                        bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, Format(oPrezzo.ToString, "#,##0.00") & Me.Documento.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString() & " " & oRiga.ScalaUdm.Sigla)
                                    ElseIf oRiga.ImportoScontato = 0 Then
                                        bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, " " & oRiga.Qta.ToString() & " " & oRiga.ScalaUdm.Sigla & " X")
                                    Else
                                        bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, " " & Format(oPrezzo.ToString, "#,##0.00") & Me.Documento.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString() & " " & oRiga.ScalaUdm.Sigla)
                                    End If
                                End If
                            Else
                                ' With a unit quantity of 1, PrezzoLordo is printed unchanged next
                                ' to the unit Sigla.
                                If Me.ClientPC.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_QTA_PREZZO_UNITARIO", "ABILITATO") = "ABILITATO" Then
                                    If oRiga.SubRiga = 0 Then
                                        bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, Format(oRiga.PrezzoLordo, "#,##0.00") & " " & Me.Documento.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString() & " " & oRiga.ScalaUdm.Sigla)
                                    ElseIf oRiga.ImportoScontato = 0 Then
                                        bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, " " & oRiga.Qta.ToString() & " " & oRiga.ScalaUdm.Sigla & " X")
                                    Else
                                        bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, " " & Format(oRiga.PrezzoLordo, "#,##0.00") & " " & Me.Documento.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString() & " " & oRiga.ScalaUdm.Sigla)
                                    End If
                                End If
                            End If
                        End If

                    End If

                    ' A failed detail line skips the department line, so nothing fiscal is
                    ' registered for this row.
                    If bRet = False Then
                        Me.LastException = New Exception("Errore di comunicazione con la stampante per una riga DESCRITTIVA dello scontrino fiscale.")
                    End If
                    If bRet = True Then

                        ' Stampa delle Righe di Sconto (Abbuono)
                        If oRiga.ValSconto <> 0 Then
                            If oRiga.SubRiga = 0 Then
                                If Me.Printer.Modello = "CUSTOM KUBE F" OrElse _
                                   Me.Printer.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse _
                                   Me.Printer.Modello = "CUSTOM KUBE F ROMANIA" Then

                                    bRet = Me.Printer.RigaVenditaRepartoFiscale(Me.Documento.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.Qta)
                                    bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, "  (Sconto " & CType(oRiga.Importo, String) & " - " & Format(oRiga.ValSconto, "#,##0.00") & ")")

                                Else

                                    bRet = Me.Printer.RigaVenditaRepartoFiscale(Me.Documento.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, oRiga.Articolo.Descr, oRiga.Importo, oRiga.Qta)
                                    bRet = Me.Printer.RigaScontoRepartoFiscale(Me.Documento.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, "Sconto", oRiga.ValSconto)

                                End If
                            ElseIf oRiga.ImportoScontato = 0 Then
                                ' Stampa delle Righe Accessorie a Valore fisso
                                bRet = Me.Printer.RigaVenditaRepartoFiscale(Me.Documento.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, " " & oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.Qta)
                            Else
                                ' Stampa delle Righe Accessorie a Prezzo Unitario
                                bRet = Me.Printer.RigaVenditaRepartoFiscale(Me.Documento.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, " " & oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.Qta)
                                bRet = Me.Printer.RigaVenditaAggiuntiva(Me.Documento.IdDoc, oRiga.IdVend, "  (Sconto " & CType(oRiga.Importo, String) & " - " & Format(oRiga.ValSconto, "#,##0.00") & ")")
                            End If
                        Else
                            ' A row without a discount prints one department line at the full
                            ' Importo.
                            bRet = Me.Printer.RigaVenditaRepartoFiscale(Me.Documento.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, oRiga.Articolo.Descr, oRiga.Importo, oRiga.Qta)
                        End If

                        If bRet = False Then
                            Me.LastException = New Exception("Errore di comunicazione con la stampante per una riga di REPARTO dello scontrino fiscale.")
                        End If

                    End If

                    ' The periodic status check runs only for printers with ControlloCarta set,
                    ' and only after this row printed without failure.
                    If bRet = True AndAlso nRighe > 10 Then
                        nRighe = 1
                        If Me.Printer.ControlloCarta = True Then
                            bRet = Me.Printer.CheckStatusInStampa()
                            If bRet = False Then
                                Me.LastException = New Exception("Errore di comunicazione con la stampante durante l'emissione dello scontrino fiscale.")
                            End If
                        End If
                    End If

                    ' Leaves the loop at the first failure; LastException already holds the
                    ' message from the part that failed.
                    If bRet = False Then
                        Exit For
                    End If

                End If
            Next

            ' Final status check after the loop. nRighe is above zero whenever the document had
            ' any row, so a document with no Righe skips this check.
            If bRet = True And nRighe > 0 Then
                If Me.Printer.ControlloCarta = True Then
                    bRet = Me.Printer.CheckStatusInStampa()
                    If bRet = False Then
                        Me.LastException = New Exception("Errore di comunicazione con la stampante al termine dell'emissione dello scontrino fiscale.")
                    End If
                End If
            End If

        Catch e As Exception
            bRet = False
            Me.LastException = New Exception("Errore di comunicazione con la stampante durante l'emissione dello scontrino fiscale.", e)
        End Try
        Return bRet

    End Function
    ''' <summary>
    ''' Prints document-level discounts only when ValSconto or PercSconto is above zero; otherwise
    ''' it returns True with nothing printed. GetTotaliIVA groups the totals by VAT, and each group
    ''' gets one department discount line for its ValScontoImporto. For example, PercSconto 10 on a
    ''' group total of 50 is labelled "Sconto 10% su" followed by 50 formatted as #,##0.00.
    ''' </summary>
    Public Function PrintFooters() As Boolean Implements IEmettitoreScontrinoFiscale.PrintFooters

        Dim bRet As Boolean = True
        Try


            If Me.Documento.ValSconto > 0 Or Me.Documento.PercSconto > 0 Then

                Dim oTotali As SortedList = Me.Documento.GetTotaliIVA(Me.Connection)
                Dim oRiepilogo As ClassiArticolo.ClassiArticoli.clsRigaRiepilogoIvaDocumento = Nothing

                ' Each DictionaryEntry value is assigned to the summary-row variable through an
                ' implicit conversion, so a value of another type would throw inside the per-group
                ' Try.
                For Each Dd As DictionaryEntry In oTotali
                    ' A failing VAT group is recorded in LastException, and the loop goes on to
                    ' the remaining groups.
                    Try
                        oRiepilogo = Dd.Value
                        bRet = Me.Printer.RigaScontoRepartoFiscale(Me.Documento.IdDoc, 0, oRiepilogo.Iva.Reparto, "Sconto " & Me.Documento.PercSconto.ToString.Trim & "% su " & Format(oRiepilogo.TotaleImportoPerAliquota, "#,##0.00"), oRiepilogo.ValScontoImporto())

                    Catch e As Exception
                        bRet = False
                        Me.LastException = New Exception("Errore di comunicazione con la stampante per una riga di SCONTO dello scontrino fiscale.", e)
                    End Try
                Next
                ' With ControlloCarta on, one status check runs after all the discount lines.
                If Me.Printer.ControlloCarta = True Then
                    bRet = Me.Printer.CheckStatusInStampa()
                    If bRet = False Then
                        Me.LastException = New Exception("Errore di comunicazione con la stampante al termine della stampa degli SCONTI dello scontrino fiscale.")
                    End If
                End If

            End If

        Catch e As Exception
            bRet = False
            Me.LastException = New Exception("Errore di comunicazione con la stampante per una riga di SCONTO dello scontrino fiscale.", e)
        End Try
        Return bRet

    End Function
    ''' <summary>
    ''' Checks that the document is fully paid before printing anything. It needs at least one
    ''' deadline, at least one payment across the deadlines, and an ImportoPagato not below
    ''' ImportoScontato; for example, 15.00 paid on 20.00 due fails as not settled. After that, each
    ''' payment becomes a payment line whose type comes from its payment mode.
    ''' </summary>
    Public Function PrintPayments() As Boolean Implements IEmettitoreScontrinoFiscale.PrintPayments

        Dim bRet As Boolean = True
        Try

            bRet = (Me.Documento.Scadenze.Count > 0)
            If bRet = False Then
                Me.LastException = New Exception("Errore del documento: nessuna scadenza. Documento NON Saldato.")
            Else
                Dim nPagamenti As Long = 0
                Dim oTotale As Decimal = 0
                For Each oScad As ClassiArticolo.ClassiArticoli.clsScadenza In Me.Documento.Scadenze
                    For Each oPag As ClassiArticolo.ClassiArticoli.clsPagamento In oScad.Pagamenti
                        nPagamenti = nPagamenti + 1
                        oTotale += oPag.ImportoPagato
                    Next
                Next
                bRet = nPagamenti > 0
                If bRet = False Then
                    Me.LastException = New Exception("Errore del documento: nessun pagamento. Documento NON Saldato.")
                Else
                    bRet = (Me.Documento.ImportoPagato >= Me.Documento.ImportoScontato)
                    If bRet = False Then
                        Me.LastException = New Exception("Errore del documento: Documento NON Saldato.")
                    End If
                End If
            End If
            If bRet = True Then
                For Each oScad As ClassiArticolo.ClassiArticoli.clsScadenza In Me.Documento.Scadenze
                    For Each oPag As ClassiArticolo.ClassiArticoli.clsPagamento In oScad.Pagamenti
                        ' The payment type comes from the first flag that is set, in the order
                        ' cash, virtual, ticket, coupon, prepaid; a mode with none of these flags
                        ' prints nothing for that payment.
                        If oPag.ModPag.IsCash = True Then
                            bRet = Me.Printer.RigaPagamento(Me.Documento.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Cash)
                        ElseIf oPag.ModPag.IsVirtual = True Then
                            bRet = Me.Printer.RigaPagamento(Me.Documento.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Vitual)
                        ElseIf oPag.ModPag.IsTicketRestaurant = True Then
                            bRet = Me.Printer.RigaPagamento(Me.Documento.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Ticket)
                        ElseIf oPag.ModPag.IsCoupon = True Then
                            bRet = Me.Printer.RigaPagamento(Me.Documento.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Coupon)
                        ElseIf oPag.ModPag.IsPrepagato = True Then
                            bRet = Me.Printer.RigaPagamento(Me.Documento.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.PrePagato)
                        End If

                        ' Leaves both loops at the first payment line that fails.
                        If bRet = False Then
                            Exit For
                        End If
                    Next
                    If bRet = False Then
                        Exit For
                    End If
                Next
                If bRet = False Then
                    Me.LastException = New Exception("Errore di comunicazione con la stampante per una riga di PAGAMENTO dello scontrino fiscale.")
                End If

            End If

        Catch e As Exception
            bRet = False
            Me.LastException = New Exception("Errore di comunicazione con la stampante per una riga di PAGAMENTO dello scontrino fiscale.", e)
        End Try
        Return bRet

    End Function
    ''' <summary>
    ''' Closes the receipt for IdDoc; the printer's answer becomes the result.
    ''' </summary>
    Public Function CloseFiscalDocument() As Boolean Implements IEmettitoreScontrinoFiscale.CloseFiscalDocument

        Dim bRet As Boolean = True
        Try
            bRet = Me.Printer.ChiudiScontrino(Me.Documento.IdDoc)
            If bRet = False Then
                Me.LastException = New Exception("Errore di comunicazione con la stampante nella chiusura dello scontrino fiscale.")
            End If
        Catch e As Exception
            bRet = False
            Me.LastException = New Exception("Errore di comunicazione con la stampante nella chiusura dello scontrino fiscale.", e)
        End Try
        Return bRet

    End Function
    ''' <summary>
    ''' Sends nothing to the display and always reports success.
    ''' </summary>
    Public Function PrintOnDisplay() As Boolean Implements IEmettitoreScontrinoFiscale.PrintOnDisplay

        Return True

    End Function
    ''' <summary>
    ''' Partially cuts the paper, then opens the cash drawer even if the cut failed. It returns True
    ''' only when both succeed, and the error message names which of the two failed.
    ''' </summary>
    Public Function Cut() As Boolean Implements IEmettitoreScontrinoFiscale.Cut

        Dim bRet As Boolean = True
        Try
            If Me.Printer.TaglioParziale(Me.Documento.IdDoc) Then
                If Not (Me.Printer.ApriCassetto(Me.Documento.IdDoc)) Then
                    bRet = False
                    Me.LastException = New Exception("Errore di comunicazione con la stampante per Apertura cassetto.")
                End If
            Else
                bRet = False
                If Me.Printer.ApriCassetto(Me.Documento.IdDoc) Then
                    Me.LastException = New Exception("Errore di comunicazione con la stampante per Taglio carta.")
                Else
                    Me.LastException = New Exception("Errore di comunicazione con la stampante per Taglio carta e Apertura cassetto.")
                End If
            End If
        Catch e As Exception
            bRet = False
            Me.LastException = New Exception("Errore di comunicazione con la stampante per Taglio carta e/o Apertura cassetto.", e)
        End Try
        Return bRet

    End Function

End Class
