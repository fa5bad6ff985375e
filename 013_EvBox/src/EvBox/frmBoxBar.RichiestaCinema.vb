' Processes one cinema sale request file for the bar till and turns its sale lines into closed
' receipts, then shows the amount to pay. Control runs from a file read with retries, through a
' parse of keyword lines (ATM, MANUALE, NCR_BSE, ABBONAMENTO, MOD_PAG=) and semicolon-separated
' sale lines, to a connectivity probe on both database connections. It then takes one of two
' emission paths: one document per sale line, or one document for all lines. Receipt articles and
' ticket amounts are accumulated in a sorted list of detail items that feeds
' AddTransactionTickets, the customer display and the total form. Many form-level fields are
' shared with the rest of the class: the method resets them at the start, reads them throughout
' emission and clears several of them again at the end.
Imports System
Imports System.IO
Imports System.Threading
Imports System.Drawing
Imports System.Printing
Imports System.Data.OleDb
Imports System.Threading.Thread
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.Xml.Serialization
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports ClassiInterfaccia.BoxMsgBox

Imports Printers
Imports libPrintDocuments
Imports System.Drawing.Printing

Imports ClassiInterfaccia.ClassiPlugin
Imports ClassiInterfaccia.ClassiPlugin.Atm
Imports ClassiInterfaccia.ClassiInterfaccia
Imports ClassiInterfaccia.ClassiDocumenti
Imports ClassiInterfaccia.ClassiGestionePosti
Imports ClassiInterfaccia.ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia.ClassiAnagrafica.ClassiAnagrafiche
Imports ClassiInterfaccia.ClassiAnagrafica
Imports HardwareInterfaces
Imports System.Security.Principal

Imports EvBox

Imports CheckGiornaleDiFondo

Imports Priradex.Data

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' cFile is the path of the request file. Every exception is caught and written to
    ''' RichiestaCinema.log in the application directory and through LogRichiestaCinema, so the
    ''' caller never sees a failure. The flag resets at the bottom run after the outer Try, so they
    ''' run after an error as well.
    ''' </summary>
    Private Sub RichiestaCinema(ByVal cFile As String)

        Try

            LogRichiestaCinema("AVVIO RichiestaCinema")

            ' Stays True for the whole run, including message boxes and the automatic pause. It is
            ' set back to False after the outer Try, so it is cleared on both success and
            ' exception.
            lRichiestaCinemaInCorso = True

            lRichiestaCinemaPagaBorsellino = False

            ' This flag and nIdModPagRichiestaCinema are reset here and not at the end, so after
            ' the method returns they still hold this request's values until the next request
            ' arrives.
            lAllIdVendCalendZero = False

            nIdModPagRichiestaCinema = 0

            ' Becomes True only if the cinema schema has a TRANSACTION_PAGAMENTO table. It enables
            ' the lookup of the payment mode from the cinema sale just before each receipt is
            ' closed.
            Dim lExistTransactionPagamento As Boolean = False

            ' Collects detail items through UpdateListaDettagli: one per receipt article and one
            ' per distinct sale. At the end it drives AddTransactionTickets, the customer display
            ' and the total form, and only when it is non-empty.
            Dim oDictTotalePerArticolo As New SortedList

            Dim oItemDettaglioEmissioneCinema As clsItemDettaglioEmissioneCinema

            Dim nPrezzoPerArticolo As Decimal

            Dim nQtaPerArticolo As Decimal

            ' Keys are IdVend strings. A sale's BIGLIETTO or ABBONAMENTO item reaches the totals
            ' only the first time its IdVend is met, so two request lines for sale 4567 add a
            ' single ticket item.
            Dim oDictUniqueEvento As New SortedList

            ' Receives every IdVend read by either emission loop, including lines that the
            ' validity filter then skips. The whole list is passed to AddTransactionTickets.
            Dim oDictUniqueIdVend As New SortedList

            ' Filled during parsing with the positive sale ids for which the existence check on
            ' Connection returns True. Emission skips these ids. The list's size is compared with
            ' the number of sale lines to decide whether any sale is left to emit.
            Dim oListIdVendBorsellino As New SortedList

            Try

                ' An ESITO_SCONTRINO.TXT left by an earlier run is removed before this request is
                ' handled. A failed delete is ignored and does not stop the request.
                If File.Exists(My.Application.Info.DirectoryPath & "\ESITO_SCONTRINO.TXT") Then

                    File.Delete(My.Application.Info.DirectoryPath & "\ESITO_SCONTRINO.TXT")

                End If

            Catch ex As Exception
            End Try

            ' The parse below only ever sets these flags to True. They are cleared first so that a
            ' keyword missing from this file does not inherit the previous request's value.
            lRichiestaCinemaATM = False

            lRichiestaCinemaATM_MANUALE = False

            lErrorCinemaATM = False

            lRichiestaNcrBse = False

            lRichiestaAbbonamento = False

            cRichiestaCinemaModPagCodExtern = ""

            ' Holds the clsRichiestaCinema objects built for this request, keyed by IdRichiesta.
            ' It is cleared so that only this request's sales are in it.
            oListaRichiesteCinema.Clear()

            ' The total form of the previous request stays open until the next request arrives.
            ' The handler is detached before Close, so the form being closed no longer writes its
            ' position into LastLocationTotaleDaPagareGarmeRio.
            If Not (oFrmTotale Is Nothing) Then

                RemoveHandler oFrmTotale.LocationChanged, AddressOf CaptureFormTotaleDaPagareGarmeRio_LocationChanged

                Call oFrmTotale.Close()

                Call oFrmTotale.Dispose()

            Else
            End If

            ' Lets pending window messages, such as those raised by closing the total form, be
            ' handled before the request file is read.
            Application.DoEvents()


            If Not lPaused Then


                ' When the till is not already paused and the station property
                ' PAUSA_AUTOMATICA_EXTERN is ABILITATO, the till is paused before processing. The
                ' property defaults to DISABILITATO when it is not set.
                If oClientPc.GetProprieta("PAUSA_AUTOMATICA_EXTERN", "DISABILITATO") = "ABILITATO" Then

                    Call CallPausa()

                Else
                End If

            Else
            End If


            ' Stays Nothing if every read attempt throws, and is an empty array if the file never
            ' has lines. Both cases skip emission and are logged in the two Else branches near the
            ' end.
            Dim aLines() As String = Nothing

            Dim nCntTryRead As Long = 0

            ' Makes up to 20 attempts. Only an empty read or an exception advances the counter. A
            ' zero-length file sleeps once before the read and once after it, so each attempt
            ' waits two seconds and the retries can last about 40 seconds.
            While nCntTryRead < 20

                Try

                    Dim oFileInfo As New FileInfo(cFile)

                    ' A zero-length file is logged and waited on, but the read below still runs in
                    ' the same pass. The counter advances only when that read also returns no
                    ' lines.
                    If oFileInfo.Length = 0 Then

                        File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema: oFileInfo.Length = 0, nCntTryRead = " & nCntTryRead.ToString() & vbCrLf)

                        LogRichiestaCinema("RichiestaCinema FILE LUNGO 0")

                        System.Threading.Thread.Sleep(1000)

                    Else
                    End If

                    ' A successful read with at least one line leaves the loop at once. The file
                    ' is not deleted here.
                    aLines = File.ReadAllLines(cFile)

                    If aLines.Length = 0 Then

                        File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema: aLines.Len = 0, nCntTryRead = " & nCntTryRead.ToString() & vbCrLf)

                        LogRichiestaCinema("RichiestaCinema FILE SENZA RIGHE")

                        nCntTryRead = nCntTryRead + 1

                        System.Threading.Thread.Sleep(1000)

                    Else

                        Exit While

                    End If

                Catch exLocal As Exception

                    ' An exception, for example while the file is still held by its writer, counts
                    ' as one attempt. After the last attempt the loop ends with aLines still
                    ' Nothing.
                    LogRichiestaCinema("RichiestaCinema ECCEZIONE LETTURA FILE " + exLocal.ToString())

                    File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema: Eccezione lettura richiesta nCntTryRead = " & nCntTryRead.ToString() & exLocal.ToString() & vbCrLf)

                    nCntTryRead = nCntTryRead + 1

                    System.Threading.Thread.Sleep(1000)
                Finally
                End Try

            End While

            ' In the per-line path this flag takes the value of each sale in turn. In the
            ' single-document path it is ORed over all sales, so one borsellino sale marks the
            ' whole receipt.
            Dim lIsBorsellino As Boolean = False

            ' Sums the numeric third field of each sale line, which is the same value used as the
            ' sale id. For example, lines with ids 0 and 0 give 0, which marks the request as
            ' having only zero ids.
            Dim nTotaleDaPagare As Long = 0

            If Not (aLines Is Nothing) Then
                ' The array length is used as a Boolean, so any non-zero count enters.
                If aLines.Length Then

                    ' A line that contains a semicolon but has too few fields throws when the
                    ' field is indexed. The empty Catch then ends the whole parse at that line, so
                    ' keywords and sales on later lines are not seen here.
                    Try

                        For Each cLine As String In aLines

                            ' Keywords must match the whole line after Trim and ToUpper. For
                            ' example " atm " sets the ATM flag, but "ATM;1" is read as a sale
                            ' line instead.
                            If cLine.Trim().ToUpper() = "ATM" Then

                                lRichiestaCinemaATM = True

                            ElseIf cLine.Trim().ToUpper() = "MANUALE" Then

                                lRichiestaCinemaATM_MANUALE = True

                            ElseIf cLine.Trim().ToUpper() = "NCR_BSE" Then

                                lRichiestaNcrBse = True

                            ElseIf cLine.Trim().ToUpper() = "ABBONAMENTO" Then

                                lRichiestaAbbonamento = True

                            ElseIf cLine.Trim().ToUpper().StartsWith("MOD_PAG=") Then

                                ' Keeps the text after MOD_PAG= in upper case. Any later MOD_PAG
                                ' line overwrites an earlier one.
                                cRichiestaCinemaModPagCodExtern = cLine.Trim().ToUpper().Replace("MOD_PAG=", "")

                            Else

                                ' The layout is chosen line by line as the file is read. Only
                                ' lines after the ABBONAMENTO keyword are read here in the
                                ' three-field layout. The emission loops read the flag after the
                                ' whole parse, so they apply it to every line.
                                If Not lRichiestaAbbonamento Then

                                    ' Sale layout NumVend;IdCinema;IdVend;IdArticolo. For example,
                                    ' "12;3;4567;89" adds 4567 to the running sum and checks sale
                                    ' 4567.
                                    If cLine.Contains(";") AndAlso IsNumeric(cLine.Split(";")(2)) Then

                                        nTotaleDaPagare = nTotaleDaPagare + CLng(cLine.Split(";")(2))

                                        Dim nIdVend As Long = cLine.Split(";")(2)

                                        ' Id 0 is never checked and never listed. A duplicate id
                                        ' is listed only once, so the list size counts distinct
                                        ' sales, not lines.
                                        If nIdVend > 0 AndAlso frmBoxBar.clsRichiestaCinema.CheckExistRichiestaCinemaIdVend(nIdVend, Connection) Then

                                            If Not oListIdVendBorsellino.ContainsKey(nIdVend) Then

                                                oListIdVendBorsellino.Add(nIdVend, nIdVend)

                                            Else
                                            End If


                                        Else
                                        End If
                                    Else
                                    End If

                                Else

                                    ' Subscription layout NumVend;IdVend;IdArticolo, so the sale
                                    ' id is the second field. It is checked with the subscription
                                    ' variant of the existence test.
                                    If cLine.Contains(";") AndAlso IsNumeric(cLine.Split(";")(1)) Then

                                        nTotaleDaPagare = nTotaleDaPagare + CLng(cLine.Split(";")(1))

                                        Dim nIdVend As Long = cLine.Split(";")(1)

                                        If nIdVend > 0 AndAlso frmBoxBar.clsRichiestaCinema.CheckExistRichiestaCinemaIdVendAbbonamento(nIdVend, Connection) Then

                                            If Not oListIdVendBorsellino.ContainsKey(nIdVend) Then

                                                oListIdVendBorsellino.Add(nIdVend, nIdVend)

                                            Else
                                            End If


                                        Else
                                        End If
                                    Else
                                    End If

                                End If

                            End If

                        Next

                    Catch ex As Exception

                    Finally
                    End Try

                    ' True when the summed ids are zero, that is, when every sale line carries id
                    ' 0 (or the parse stopped before any sale line). It disables the per-line path
                    ' and the final totals.
                    lAllIdVendCalendZero = (nTotaleDaPagare = 0)

                    Dim lCheckIdVendCalendar As Boolean = True

                    ' Counts sale lines as all lines, minus one if any of ATM, MANUALE, NCR_BSE or
                    ' ABBONAMENTO is present, minus one if MOD_PAG is set. Emission is skipped
                    ' only when ids are not all zero, the list is not empty, and the list covers
                    ' every sale line. For example, ATM plus two sales whose ids are both listed
                    ' gives 3-1=2, which is not greater than 2, so the request is skipped. With
                    ' only one id listed it proceeds.
                    If Not (lAllIdVendCalendZero OrElse oListIdVendBorsellino.Count = 0 OrElse (aLines.Length - IIf(lRichiestaCinemaATM OrElse lRichiestaCinemaATM_MANUALE OrElse lRichiestaNcrBse OrElse lRichiestaAbbonamento, 1, 0) - IIf(cRichiestaCinemaModPagCodExtern.Trim() <> "", 1, 0)) > (oListIdVendBorsellino.Count)) Then

                        lCheckIdVendCalendar = False

                    Else
                    End If

                    ' The primary screen bounds are used to clamp the progress bar and, later, the
                    ' total form.
                    Dim linfoFormLocationRichiestaCinema As Rectangle = My.Computer.Screen.Bounds

                    Dim xLoc As Integer = 0

                    Dim yLoc As Integer = 0


                    ' Everything from the connection probe to the closing of the progress bar runs
                    ' only when the check above left this flag True.
                    If lCheckIdVendCalendar Then

                        Dim oFrmProgressBar As New ClassiInterfaccia.frmProgressBar

                        oFrmProgressBar.ApplyHourglassImage()

                        oFrmProgressBar.InfoText = "Emissione Scontrini..."


                        ' For ATM requests the progress bar is still shown and updated, but it is
                        ' fully transparent.
                        If lRichiestaCinemaATM Then oFrmProgressBar.Opacity = 0

                        oFrmProgressBar.Show()

                        ' The saved location is compared with Nothing, meaning its default value.
                        ' A form last left exactly at that default position is treated as never
                        ' placed.
                        If Not LastLocationTotaleDaPagareGarmeRio = Nothing Then

                            xLoc = LastLocationTotaleDaPagareGarmeRio.X

                            yLoc = LastLocationTotaleDaPagareGarmeRio.Y

                            ' Keeps the bar inside the screen horizontally. For example, on a
                            ' 1920-wide screen whose bounds start at 0, a 400-wide bar saved at x
                            ' 1700 would end at 2100, so it moves to x 1520.
                            If xLoc < 0 Then

                                xLoc = 0

                            ElseIf (xLoc + oFrmProgressBar.Width > linfoFormLocationRichiestaCinema.Width) Then

                                xLoc = linfoFormLocationRichiestaCinema.Right - oFrmProgressBar.Width

                            Else
                            End If

                            ' A negative y is clamped to the top. The lower test uses yLoc plus
                            ' the HeaderVisible term rather than the bar height, so the bar is
                            ' pulled back only when its top is beyond the screen height.
                            If yLoc < 0 Then

                                yLoc = 0

                            ElseIf (yLoc + oFrmProgressBar.HeaderVisible * -1) > linfoFormLocationRichiestaCinema.Height Then

                                yLoc = linfoFormLocationRichiestaCinema.Bottom - oFrmProgressBar.Height

                            Else
                            End If

                            oFrmProgressBar.SetDesktopLocation(xLoc, yLoc)


                        Else

                            ' With no saved location, the bar is placed against the right edge of
                            ' the screen, one pixel from the top.
                            oFrmProgressBar.SetDesktopLocation(linfoFormLocationRichiestaCinema.Right - oFrmProgressBar.Width, 1)

                        End If

                        Application.DoEvents()

                        Try

                            ' A trivial query run first on Connection and then on the cinema
                            ' connection. A failure on Connection lands in the outer Catch
                            ' (EVOLUTION message), and a failure on the cinema side lands in the
                            ' inner one (CINEMA message).
                            Dim cCQ As String = "select sysdate from dual"

                            Dim oRS As IRecordSet

                            oRS = Connection.ExecuteQuery(cCQ)

                            oRS.Close()


                            Try

                                Dim cDbName As String = ""

                                ' GetConnessioneCinema receives cDbName and cConnectionName.
                                ' cDbName starts empty and is checked right after the query.
                                oRS = GetConnessioneCinema(cDbName, cConnectionName).ExecuteQuery(cCQ)

                                oRS.Close()

                                ' A non-empty cDbName after the query is treated as a failed
                                ' cinema connection, even though the query itself did not throw.
                                If cDbName.Trim() <> "" Then

                                    lCheckIdVendCalendar = False

                                    MessageBoxRichiestaCinema("Richiesta NON ESEGUITA per MANCATA CONNESSIONE CINEMA", vbExclamation)

                                Else

                                    Try

                                        ' Looks up the table by name in the cinema user's own
                                        ' tables. An error here is ignored and leaves
                                        ' lExistTransactionPagamento False, so it never blocks the
                                        ' request.
                                        Dim cQ As String = "select table_name from user_tables where table_name = 'TRANSACTION_PAGAMENTO'"

                                        Dim oRSb As IRecordSet = GetConnessioneCinema(cDbName, cConnectionName).ExecuteQuery(cQ)

                                        lExistTransactionPagamento = Not oRSb.EOF

                                        oRSb.Close()

                                    Catch ex As Exception
                                    Finally
                                    End Try

                                End If

                            Catch ex As Exception

                                lCheckIdVendCalendar = False

                                MessageBoxRichiestaCinema("Richiesta NON ESEGUITA per MANCATA CONNESSIONE CINEMA", vbExclamation)

                                File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema NON ESEGUITA per MANCATA CONNESSIONE CINEMA" & vbCrLf)

                            Finally
                            End Try

                        Catch

                            ' A failed probe on Connection stops emission for this request. The
                            ' file is still deleted below and the progress bar is closed.
                            lCheckIdVendCalendar = False

                            MessageBoxRichiestaCinema("Richiesta NON ESEGUITA per MANCATA CONNESSIONE EVOLUTION", vbExclamation)

                            File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema NON ESEGUITA per MANCATA CONNESSIONE EVOLUTION" & vbCrLf)

                        Finally
                        End Try


                        ' Keeps the probe result and then resets the flag to False, so from here
                        ' on the flag tracks emission. If nothing is emitted it stays False, which
                        ' selects the cleanup branch after this block.
                        Dim lConnessioneOk As Boolean = lCheckIdVendCalendar

                        lCheckIdVendCalendar = False

                        Try

                            ' The maximum includes keyword lines, so the bar's count also runs
                            ' through them as the loops visit each line.
                            oFrmProgressBar.MaxValue = aLines.Length

                            oFrmProgressBar.Value = 0

                            ' The request file is removed before any receipt is produced. The
                            ' delete at the end of the method covers the paths that never reach
                            ' this point.
                            File.Delete(cFile)

                            Dim cNumVend As String = ""

                            Dim cIdVend As String = ""

                            Dim cIdArticolo As String = ""

                            Dim cIdCinema As String = ""

                            ' Holds the split fields of the current line. Which index means what
                            ' depends on lRichiestaAbbonamento.
                            Dim cIdOperatore As String()

                            Dim nIdOperatore As Long = 0

                            Dim nIdPostazione As Long = 0

                            Dim nIdDocumento As Long = 0

                            ' Both ids stay 0 when ClientPC or Documento is missing.
                            If Not ClientPC Is Nothing Then

                                nIdPostazione = ClientPC.ClientID

                            Else
                            End If

                            If Not Documento Is Nothing Then

                                ' The document id is read once, before any line is processed.
                                ' Every clsRichiestaCinema built below gets this value, even when
                                ' a document is created later inside the loops.
                                nIdDocumento = Documento.IdDoc

                            Else
                            End If

                            Dim oArt As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing

                            Dim nIdCinema As Long = 0

                            Dim nIdVend As Long = 0

                            Dim nValoreVariabile As Decimal = 0

                            Dim oItemDettaglioScontrino As clsItemDettaglioEmissioneCinema = Nothing

                            ' For ATM requests, a connection that is fine still counts as failed
                            ' if lErrorCinemaATM is already set. The flag is read again after each
                            ' later step.
                            If lConnessioneOk AndAlso lRichiestaCinemaATM Then

                                lCheckIdVendCalendar = Not lErrorCinemaATM

                            Else
                            End If

                            'Gestione errori ATM
                            If lConnessioneOk AndAlso (Not lRichiestaCinemaATM Or Not lErrorCinemaATM) Then

                                ' One receipt per sale line is used only when the form-level
                                ' setting asks for it and the ids are not all zero. Otherwise all
                                ' lines go into a single document in the Else branch.
                                If lRichiestaCinemaUnaVenditaUnoScontrino AndAlso Not lAllIdVendCalendZero Then

                                    Dim nCnt As Long = 0

                                    ' Counts all lines, including keyword lines. The "more lines
                                    ' remain" test after a failed close compares the running line
                                    ' count with this total.
                                    Dim nTotaleNum = aLines.Length

                                    For Each cLine As String In aLines

                                        nCnt += 1

                                        oItemDettaglioScontrino = Nothing

                                        oFrmProgressBar.Value = oFrmProgressBar.Value + 1

                                        oFrmProgressBar.InfoText = "Emissione Scontrini... (" & oFrmProgressBar.Value.ToString().Trim() & " di " & oFrmProgressBar.MaxValue.ToString().Trim() & ")"

                                        Application.DoEvents()

                                        If cLine.Contains(";") Then

                                            ' Keyword lines have no semicolon and are skipped by
                                            ' this test, but they still advance the progress bar
                                            ' and nCnt.
                                            cIdOperatore = cLine.Split(";")

                                            If Not lRichiestaAbbonamento Then

                                                cNumVend = cIdOperatore(0)

                                                cIdCinema = cIdOperatore(1)

                                                cIdVend = cIdOperatore(2)

                                                cIdArticolo = cIdOperatore(3)

                                            Else

                                                cNumVend = cIdOperatore(0)

                                                cIdCinema = ""

                                                cIdVend = cIdOperatore(1)

                                                cIdArticolo = cIdOperatore(2)

                                            End If


                                            ' Recorded before the validity checks, so even skipped
                                            ' lines reach AddTransactionTickets.
                                            If Not oDictUniqueIdVend.ContainsKey(cIdVend) Then

                                                oDictUniqueIdVend.Add(cIdVend, cIdVend)

                                            Else
                                            End If

                                            ' A line with a non-numeric operator or sale id, an
                                            ' empty article code, a non-numeric cinema id (outside
                                            ' subscriptions), or a sale id already in the parse
                                            ' list is skipped silently.
                                            If IsNumeric(cNumVend) AndAlso IsNumeric(cIdVend) AndAlso cIdArticolo.Trim() <> "" Then

                                                If lRichiestaAbbonamento OrElse IsNumeric(cIdCinema) Then

                                                    If Not oListIdVendBorsellino.ContainsKey(CLng(cIdVend)) Then

                                                        ' The first field is the operator who made the sale.
                                                        ' CheckIdOperatore decides whether that operator may
                                                        ' issue the receipt.
                                                        nIdOperatore = cNumVend

                                                        lCheckIdVendCalendar = clsOperatoreBox.CheckIdOperatore(Connection, nIdOperatore)

                                                        If lCheckIdVendCalendar AndAlso lRichiestaCinemaATM Then

                                                            lCheckIdVendCalendar = Not lErrorCinemaATM

                                                        Else
                                                        End If


                                                        If lCheckIdVendCalendar Then

                                                            nIdVend = cIdVend

                                                            If Not lRichiestaAbbonamento Then

                                                                nIdCinema = cIdCinema

                                                            Else

                                                                nIdCinema = 0

                                                            End If

                                                            oArt = Nothing

                                                            ' A document is created only when none exists.
                                                            ' Otherwise the current one is reused, and its rows
                                                            ' are cleared below before this sale is added.
                                                            If Documento Is Nothing Then Call CreaDocumento(0)
                                                            lCheckIdVendCalendar = Not Documento Is Nothing

                                                            If lCheckIdVendCalendar Then

                                                                If lRichiestaCinemaATM Then

                                                                    lCheckIdVendCalendar = Not lErrorCinemaATM

                                                                Else
                                                                End If

                                                            Else

                                                                ' Stored in the shared error text so that the
                                                                ' message branch further down shows it instead of
                                                                ' the generic text.
                                                                cExecuteArticoloPressedError = "Errore nella creazione del documento Scontrino."

                                                            End If

                                                            If lCheckIdVendCalendar Then

                                                                ' The header and rows are reset for each sale line,
                                                                ' which gives every sale its own receipt with that
                                                                ' line's operator.
                                                                Documento.IdOperatore = nIdOperatore

                                                                Documento.IdPostazione = nIdPostazione

                                                                Documento.Righe.Clear()

                                                                Documento.RighePagamento.Clear()

                                                                ' Manual ATM mode presses the article directly from
                                                                ' the root keyboard nodes whose article id matches
                                                                ' the code. The search does not stop at the first
                                                                ' match, so every matching node is pressed.
                                                                If lRichiestaCinemaATM AndAlso lRichiestaCinemaATM_MANUALE Then
                                                                    ' ******** INIZIO controllo manuale dei tasti
                                                                    For Each oNodeScont As ClassiArticolo.clsNodeTastiera In Me.usrTastieraBox.Tastiera.Root.NodeChilds

                                                                        If Not oNodeScont.Articolo Is Nothing Then

                                                                            If oNodeScont.Articolo.IdArticolo.ToString() = cIdArticolo Then

                                                                                oArt = oNodeScont.Articolo

                                                                                lCheckIdVendCalendar = ExecuteArticoloPressed(oArt, 1, 0, 0, 0, 0, 0, Nothing)

                                                                                ' This Exit For leaves only the node search. The
                                                                                ' failure is then reported by the message branch
                                                                                ' after the article lookup.
                                                                                If Not lCheckIdVendCalendar Then Exit For

                                                                                ' Zeroed before each lookup so that values from the
                                                                                ' previous article are not reported when the lookup
                                                                                ' finds nothing.
                                                                                nPrezzoPerArticolo = 0

                                                                                nQtaPerArticolo = 0

                                                                                If GetTotalePerArticoloInDocumento(oArt.IdArticolo, nPrezzoPerArticolo, nQtaPerArticolo) Then

                                                                                    oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                                    ' Keeps a second copy of the last article's detail,
                                                                                    ' so that it can be removed from the totals with
                                                                                    ' AnnulloListaDettagli if closing the receipt fails.
                                                                                    oItemDettaglioScontrino = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                                    Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                                Else
                                                                                End If

                                                                            Else

                                                                            End If

                                                                        Else

                                                                        End If

                                                                    Next

                                                                    ' ******** FINE controllo manuale dei tasti
                                                                Else

                                                                    ' For NCR_BSE, the article comes from
                                                                    ' oNcrBseArticoliCinema and its price from the
                                                                    ' cinema database, not from the article itself.
                                                                    If lRichiestaNcrBse Then

                                                                        oArt = Nothing

                                                                        Dim oDE As DictionaryEntry

                                                                        ' Every entry whose key equals the code is visited,
                                                                        ' and each article in its list overwrites oArt, so
                                                                        ' the last article of the last matching list is
                                                                        ' used. A value that is not a SortedList throws, and
                                                                        ' the Catch leaves oArt Nothing.
                                                                        For Each oDE In oNcrBseArticoliCinema

                                                                            If oDE.Key = cIdArticolo Then

                                                                                Try

                                                                                    For Each oDictDE As DictionaryEntry In CType(oDE.Value, SortedList)

                                                                                        oArt = CType(oDictDE.Value, ClassiArticolo.ClassiArticoli.clsArticolo)

                                                                                    Next

                                                                                Catch ex As Exception

                                                                                    oArt = Nothing

                                                                                End Try

                                                                            Else
                                                                            End If

                                                                        Next

                                                                        ' With no article for the code, the price query is
                                                                        ' skipped and the failure surfaces through the
                                                                        ' message branch below.
                                                                        lCheckIdVendCalendar = Not oArt Is Nothing

                                                                        If lCheckIdVendCalendar Then

                                                                            nValoreVariabile = 0

                                                                            Dim cErrStrNcrBse As String = ""

                                                                            Try

                                                                                Dim cQNcrBse As String = ""

                                                                                ' Sums the supplements of the sale's cards. NVL
                                                                                ' turns a missing value or an empty set into 0. For
                                                                                ' example, supplements of 2.50 and 1.00 give 3.50,
                                                                                ' which is then passed as the variable price.
                                                                                cQNcrBse = "select"

                                                                                cQNcrBse = cQNcrBse & " nvl(sum(nvl(supplemento,0)),0) as valore_variabile"

                                                                                cQNcrBse = cQNcrBse & " from"

                                                                                cQNcrBse = cQNcrBse & " ncr_bse_tessere"

                                                                                cQNcrBse = cQNcrBse & " where"

                                                                                cQNcrBse = cQNcrBse & " idvend = " & nIdVend.ToString()

                                                                                Dim oRsNcrBse As IRecordSet = GetConnessioneCinema(cErrStrNcrBse, cConnectionName).ExecuteQuery(cQNcrBse)

                                                                                ' An empty recordset or a null value fails the
                                                                                ' lookup. The message branch below then reports it,
                                                                                ' because no message is shown on this path.
                                                                                lCheckIdVendCalendar = Not oRsNcrBse.EOF AndAlso Not oRsNcrBse.Fields("valore_variabile").IsNull

                                                                                If lCheckIdVendCalendar Then

                                                                                    nValoreVariabile = oRsNcrBse.Fields("valore_variabile").Value

                                                                                Else
                                                                                End If

                                                                                oRsNcrBse.Close()

                                                                            Catch ex As Exception

                                                                                ' Errors from the cinema connection or the query end
                                                                                ' here. The text written into cErrStrNcrBse by
                                                                                ' GetConnessioneCinema is shown if there is one;
                                                                                ' otherwise a price message naming the article code
                                                                                ' is shown.
                                                                                lCheckIdVendCalendar = False

                                                                                If cErrStrNcrBse.Trim() = "" Then

                                                                                    cErrStrNcrBse = "Impossibile determinare il prezzo per l'articolo dello scontrino con codice " & cIdArticolo

                                                                                Else
                                                                                End If

                                                                                oFrmProgressBar.InfoText = cErrStrNcrBse

                                                                                Application.DoEvents()

                                                                                MessageBoxRichiestaCinema(cErrStrNcrBse, MsgBoxStyle.Exclamation)

                                                                            End Try

                                                                            If lCheckIdVendCalendar Then

                                                                                ' A sum of 0 fails the line with a message. Only a
                                                                                ' positive supplement total is accepted as the
                                                                                ' price.
                                                                                lCheckIdVendCalendar = nValoreVariabile > 0

                                                                                If Not lCheckIdVendCalendar Then

                                                                                    oFrmProgressBar.InfoText = "Impossibile determinare il prezzo per l'articolo dello scontrino con codice " & cIdArticolo

                                                                                    Application.DoEvents()

                                                                                    MessageBoxRichiestaCinema("Impossibile determinare l'articolo dello scontrino con codice " & cIdArticolo, MsgBoxStyle.Exclamation)

                                                                                Else
                                                                                End If

                                                                            Else
                                                                            End If

                                                                        Else
                                                                        End If

                                                                        If lCheckIdVendCalendar Then

                                                                            ' The supplement total goes to
                                                                            ' ExecuteArticoloPressed in the position where the
                                                                            ' other paths pass 0.
                                                                            lCheckIdVendCalendar = ExecuteArticoloPressed(oArt, 1, 0, 0, 0, 0, nValoreVariabile, Nothing)

                                                                            ' This Exit For is outside any inner loop, so it
                                                                            ' leaves the per-line loop itself: the remaining
                                                                            ' lines are not processed and the messages below are
                                                                            ' not shown.
                                                                            If Not lCheckIdVendCalendar Then Exit For

                                                                            nPrezzoPerArticolo = 0

                                                                            nQtaPerArticolo = 0

                                                                            If GetTotalePerArticoloInDocumento(oArt.IdArticolo, nPrezzoPerArticolo, nQtaPerArticolo) Then

                                                                                oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                                oItemDettaglioScontrino = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                                Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                            Else
                                                                            End If

                                                                        Else
                                                                        End If

                                                                    Else

                                                                        ' The default path maps the article code to a
                                                                        ' SortedList of articles in aIdArticoloCinema. A
                                                                        ' count of 0 is read as False, and then nothing is
                                                                        ' pressed.
                                                                        If aIdArticoloCinema.Count() Then

                                                                            Dim oDE As DictionaryEntry

                                                                            For Each oDE In aIdArticoloCinema

                                                                                If oDE.Key = cIdArticolo Then

                                                                                    ' Every article in the list is pressed once, in key
                                                                                    ' order. The first press that fails stops the list;
                                                                                    ' articles pressed before it stay in the document.
                                                                                    For Each oDictDE As DictionaryEntry In CType(oDE.Value, SortedList)

                                                                                        oArt = CType(oDictDE.Value, ClassiArticolo.ClassiArticoli.clsArticolo)

                                                                                        lCheckIdVendCalendar = ExecuteArticoloPressed(oArt, 1, 0, 0, 0, 0, 0, Nothing)

                                                                                        If Not lCheckIdVendCalendar Then Exit For

                                                                                        nPrezzoPerArticolo = 0

                                                                                        nQtaPerArticolo = 0

                                                                                        If GetTotalePerArticoloInDocumento(oArt.IdArticolo, nPrezzoPerArticolo, nQtaPerArticolo) Then

                                                                                            oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                                            oItemDettaglioScontrino = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                                            Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                                        Else
                                                                                        End If

                                                                                    Next

                                                                                    ' Only the first key equal to the code is used.
                                                                                    Exit For

                                                                                Else
                                                                                End If

                                                                            Next

                                                                        Else
                                                                        End If

                                                                    End If

                                                                End If

                                                            Else
                                                            End If

                                                            If lCheckIdVendCalendar AndAlso lRichiestaCinemaATM Then

                                                                lCheckIdVendCalendar = Not lErrorCinemaATM

                                                            Else
                                                            End If

                                                            If lCheckIdVendCalendar Then

                                                                ' A receipt with no rows to save is refused even
                                                                ' when every press succeeded, for example when the
                                                                ' code matched no article.
                                                                lCheckIdVendCalendar = Documento.RigheToSave.Count > 0

                                                                If Not lCheckIdVendCalendar Then

                                                                    oFrmProgressBar.InfoText = "Impossibile procedere con scontrino Vuoto."

                                                                    Application.DoEvents()

                                                                    MessageBoxRichiestaCinema("Impossibile procedere con scontrino Vuoto.", MsgBoxStyle.Exclamation)

                                                                Else
                                                                End If

                                                            ElseIf cExecuteArticoloPressedError.Trim() = "" Then

                                                                ' The generic message is used when no error text has
                                                                ' been stored. The text is not cleared in this
                                                                ' method, so a value from an earlier call can be
                                                                ' shown instead.
                                                                oFrmProgressBar.InfoText = "Impossibile determinare l'articolo dello scontrino con codice " & cIdArticolo

                                                                Application.DoEvents()

                                                                MessageBoxRichiestaCinema("Impossibile determinare l'articolo dello scontrino con codice " & cIdArticolo, MsgBoxStyle.Exclamation)

                                                            Else

                                                                oFrmProgressBar.InfoText = cExecuteArticoloPressedError

                                                                Application.DoEvents()

                                                                MessageBoxRichiestaCinema(cExecuteArticoloPressedError, MsgBoxStyle.Exclamation)

                                                            End If

                                                            If lCheckIdVendCalendar AndAlso lRichiestaCinemaATM Then

                                                                lCheckIdVendCalendar = Not lErrorCinemaATM

                                                            Else
                                                            End If

                                                            ' Any failure up to here stops all remaining lines
                                                            ' at once, without asking the operator. A failed
                                                            ' close, by contrast, asks whether to go on.
                                                            If Not lCheckIdVendCalendar Then

                                                                Exit For

                                                            Else

                                                                If Not lRichiestaAbbonamento Then

                                                                    ' Subscriptions are built with the True overload and
                                                                    ' no cinema id. Both overloads receive the document
                                                                    ' id read before the loop.
                                                                    oRichiestaCinema = New frmBoxBar.clsRichiestaCinema(Connection, CLng(cIdVend), nIdPostazione, nIdOperatore, nIdDocumento, nIdCinema)

                                                                Else

                                                                    oRichiestaCinema = New frmBoxBar.clsRichiestaCinema(Connection, CLng(cIdVend), nIdPostazione, nIdOperatore, nIdDocumento, True)

                                                                End If

                                                                ' NCR_BSE sales load their description with
                                                                ' InitDescriptionBse, all other sales with
                                                                ' InitDescriptionIdVend. The result decides whether
                                                                ' the receipt is closed.
                                                                If lRichiestaNcrBse Then

                                                                    lCheckIdVendCalendar = oRichiestaCinema.InitDescriptionBse()

                                                                Else

                                                                    lCheckIdVendCalendar = oRichiestaCinema.InitDescriptionIdVend()

                                                                End If

                                                                ' Each sale sets the flag from its own request, so
                                                                ' it closes with its own payment mode.
                                                                lIsBorsellino = oRichiestaCinema.IsBorsellino

                                                                ' The request is stored even if loading its
                                                                ' description failed. A repeated IdRichiesta keeps
                                                                ' the first object.
                                                                If Not oListaRichiesteCinema.ContainsKey((oRichiestaCinema.IdRichiesta)) Then

                                                                    oListaRichiesteCinema.Add((oRichiestaCinema.IdRichiesta), oRichiestaCinema)

                                                                Else
                                                                End If

                                                                If lCheckIdVendCalendar Then

                                                                    If lRichiestaNcrBse Then

                                                                        If Not lRichiestaAbbonamento Then

                                                                            ' The ticket item is built from the sale's BSE
                                                                            ' description and total, and is labelled ABBONAMENTO
                                                                            ' for subscriptions.
                                                                            oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("BIGLIETTO", oRichiestaCinema.GetDescriptionBse(), 1, oRichiestaCinema.Totalevendita)

                                                                        Else

                                                                            oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("ABBONAMENTO", oRichiestaCinema.GetDescriptionBse(), 1, oRichiestaCinema.Totalevendita)

                                                                        End If

                                                                        If Not oDictUniqueEvento.ContainsKey(cIdVend) Then

                                                                            oDictUniqueEvento.Add(cIdVend, cIdVend)

                                                                            Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                        Else
                                                                        End If

                                                                    Else

                                                                        If Not lRichiestaAbbonamento Then

                                                                            oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("BIGLIETTO", oRichiestaCinema.GetDescTipoBiglietto, 1, oRichiestaCinema.Totalevendita)

                                                                        Else

                                                                            oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("ABBONAMENTO", oRichiestaCinema.GetDescTipoBiglietto, 1, oRichiestaCinema.Totalevendita)

                                                                        End If

                                                                        If Not oDictUniqueEvento.ContainsKey(cIdVend) Then

                                                                            oDictUniqueEvento.Add(cIdVend, cIdVend)

                                                                            Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                        Else
                                                                        End If

                                                                    End If

                                                                Else
                                                                End If

                                                                If lCheckIdVendCalendar Then

                                                                    ' Copies the sale's borsellino state into the
                                                                    ' form-level flag before the close. The flag also
                                                                    ' decides whether the total form is shown at the
                                                                    ' end.
                                                                    If lIsBorsellino Then

                                                                        lRichiestaCinemaPagaBorsellino = True

                                                                    Else
                                                                        lRichiestaCinemaPagaBorsellino = False

                                                                    End If

                                                                    ' True only around ChiudiDocumento. An exception
                                                                    ' inside the close leaves it True, because the reset
                                                                    ' below is then skipped.
                                                                    lEmissioneCinema = True

                                                                    ' Cleared for each sale, so a receipt whose lookups
                                                                    ' find nothing closes with 0 rather than the
                                                                    ' previous sale's payment mode.
                                                                    nIdModPagRichiestaCinema = 0

                                                                    ' The payment mode is taken from the cinema sale
                                                                    ' only when the sale is not borsellino, the cinema
                                                                    ' table exists and the request gave no MOD_PAG.
                                                                    ' Errors in the lookup are ignored and leave 0.
                                                                    If Not lRichiestaCinemaPagaBorsellino AndAlso lExistTransactionPagamento AndAlso cRichiestaCinemaModPagCodExtern.Trim() = "" Then

                                                                        Try

                                                                            Dim cQModPag As String = "SELECT MODALITA_PAGAMENTO.TIPO FROM CINEMA.TRANSACTION_PAGAMENTO, CINEMA.MODALITA_PAGAMENTO WHERE TRANSACTION_PAGAMENTO.IDVEND = :pIDVEND AND TRANSACTION_PAGAMENTO.IDMODPAG = MODALITA_PAGAMENTO.IDMODPAG"

                                                                            Dim cTipoModPag As String = ""

                                                                            ' Runs on Connection with the schema names written
                                                                            ' in the query. It reads the TIPO of the sale's
                                                                            ' payment, which is then matched against
                                                                            ' CODICE_ESTERNO.
                                                                            Dim oRsModPag As IRecordSet = Connection.ExecuteQuery(cQModPag, New clsParameters(":pIDVEND", nIdVend))

                                                                            If Not oRsModPag.EOF AndAlso Not oRsModPag.Fields("tipo").IsNull Then

                                                                                cTipoModPag = oRsModPag.Fields("tipo").Value.ToString()

                                                                            Else
                                                                            End If

                                                                            oRsModPag.Close()

                                                                            If cTipoModPag.Trim() <> "" Then

                                                                                ' MIN picks the lowest id when several payment modes
                                                                                ' share the code, and NVL turns no match into 0.
                                                                                cQModPag = "SELECT NVL(MIN(IDMOD_PAG),0) AS IDMOD_PAG FROM EVOLUTION.MOD_PAG WHERE CODICE_ESTERNO = :pCODICE_ESTERNO"

                                                                                oRsModPag = Connection.ExecuteQuery(cQModPag, New clsParameters(":pCODICE_ESTERNO", cTipoModPag))

                                                                                If Not oRsModPag.EOF AndAlso Not oRsModPag.Fields("idmod_pag").IsNull Then

                                                                                    nIdModPagRichiestaCinema = oRsModPag.Fields("idmod_pag").Value

                                                                                Else
                                                                                End If

                                                                            Else
                                                                            End If

                                                                        Catch ex As Exception
                                                                        End Try

                                                                    ElseIf cRichiestaCinemaModPagCodExtern.Trim() <> "" Then

                                                                        Try

                                                                            ' An explicit MOD_PAG in the request is matched
                                                                            ' directly against MOD_PAG.CODICE_ESTERNO and
                                                                            ' overrides the cinema lookup. It is used for
                                                                            ' borsellino sales as well.
                                                                            Dim oRsModPagExtern As IRecordSet = Connection.ExecuteQuery("SELECT IDMOD_PAG FROM MOD_PAG WHERE CODICE_ESTERNO = :pCODICE", New clsParameters(":pCODICE", cRichiestaCinemaModPagCodExtern))

                                                                            If Not oRsModPagExtern.EOF AndAlso Not oRsModPagExtern.Fields("idmod_pag").IsNull Then

                                                                                nIdModPagRichiestaCinema = oRsModPagExtern.Fields("idmod_pag").Value

                                                                            Else
                                                                            End If

                                                                            oRsModPagExtern.Close()

                                                                        Catch ex As Exception
                                                                        End Try

                                                                    Else
                                                                    End If

                                                                    ' The result of the close becomes the line result. A
                                                                    ' failure here is reported by asking whether to go
                                                                    ' on, not by a message box.
                                                                    lCheckIdVendCalendar = ChiudiDocumento()

                                                                    lEmissioneCinema = False

                                                                    If Not lCheckIdVendCalendar Then

                                                                        ' Only the last article pressed for this sale is
                                                                        ' removed from the totals. Ticket items added for
                                                                        ' the sale stay in the list.
                                                                        If Not oItemDettaglioScontrino Is Nothing Then

                                                                            Call AnnulloListaDettagli(oDictTotalePerArticolo, oItemDettaglioScontrino)

                                                                        Else
                                                                        End If

                                                                        If Not lRichiestaCinemaATM AndAlso nCnt < nTotaleNum AndAlso ClassiInterfaccia.BoxMsgBox.TopMostMessage("Proseguire con l'emissione degli altri scontrini ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.No Then

                                                                            Exit For

                                                                        Else
                                                                        End If

                                                                    Else
                                                                    End If

                                                                Else

                                                                    ' The receipt is not closed and the loop goes on to
                                                                    ' the next line, whose row clearing removes this
                                                                    ' sale's rows from the reused document.
                                                                    oFrmProgressBar.InfoText = "Impossibile determinare l'evento a cui è abbinata l'emissione."

                                                                    Application.DoEvents()

                                                                    MessageBoxRichiestaCinema("Impossibile determinare l'evento a cui è abbinata l'emissione.", MsgBoxStyle.Exclamation)

                                                                End If

                                                            End If

                                                        Else

                                                            ' An invalid operator skips only this line. The loop
                                                            ' continues because this branch has no Exit For.
                                                            oFrmProgressBar.InfoText = "Operatore non valido per l'emissione di scontrini."

                                                            Application.DoEvents()

                                                            MessageBoxRichiestaCinema("Operatore non valido per l'emissione di scontrini.", MsgBoxStyle.Exclamation)

                                                        End If

                                                    Else
                                                    End If

                                                Else
                                                End If

                                            Else
                                            End If

                                        Else
                                        End If

                                    Next

                                Else

                                    ' Single-document path: every sale line goes into one receipt,
                                    ' read in the four-field layout, or in the three-field one for
                                    ' ABBONAMENTO requests.
                                    If Documento Is Nothing Then Call CreaDocumento(0)
                                    ' One document for the whole request, reused if it already
                                    ' exists.
                                    lCheckIdVendCalendar = Not Documento Is Nothing

                                    If lCheckIdVendCalendar Then

                                        ' Marks the first line that contains a semicolon. Only
                                        ' that line's operator is checked and written into the
                                        ' document header.
                                        Dim lIsFirst As Boolean = True

                                        For Each cLine As String In aLines

                                            oFrmProgressBar.Value = oFrmProgressBar.Value + 1

                                            oFrmProgressBar.InfoText = "Emissione Scontrino... (Prodotto " & oFrmProgressBar.Value.ToString().Trim() & " di " & oFrmProgressBar.MaxValue.ToString().Trim() & ")"

                                            Application.DoEvents()

                                            If cLine.Contains(";") Then

                                                cIdOperatore = cLine.Split(";")

                                                cNumVend = cIdOperatore(0)

                                                If Not lRichiestaAbbonamento Then

                                                    cIdCinema = cIdOperatore(1)

                                                    cIdVend = cIdOperatore(2)

                                                    cIdArticolo = cIdOperatore(3)

                                                Else

                                                    cIdCinema = ""

                                                    cIdVend = cIdOperatore(1)

                                                    cIdArticolo = cIdOperatore(2)

                                                End If

                                                If Not oDictUniqueIdVend.ContainsKey(cIdVend) Then

                                                    oDictUniqueIdVend.Add(cIdVend, cIdVend)

                                                Else
                                                End If

                                                ' The same validity rules as the per-line path, in
                                                ' one test. A skipped line leaves the flag
                                                ' unchanged.
                                                If IsNumeric(cNumVend) AndAlso IsNumeric(cIdVend) AndAlso cIdArticolo.Trim() <> "" AndAlso (lRichiestaAbbonamento OrElse IsNumeric(cIdCinema)) AndAlso Not oListIdVendBorsellino.ContainsKey(CLng(cIdVend)) Then

                                                    ' Later lines are accepted without an operator check
                                                    ' and go on the first operator's receipt.
                                                    If lIsFirst Then

                                                        nIdOperatore = cNumVend

                                                        lCheckIdVendCalendar = clsOperatoreBox.CheckIdOperatore(Connection, nIdOperatore)

                                                    Else

                                                        lCheckIdVendCalendar = True

                                                    End If

                                                    If lCheckIdVendCalendar AndAlso lRichiestaCinemaATM Then

                                                        lCheckIdVendCalendar = Not lErrorCinemaATM

                                                    Else
                                                    End If

                                                    If lCheckIdVendCalendar Then

                                                        nIdVend = cIdVend

                                                        ' Subscriptions carry no cinema id, so 0 is used.
                                                        If Not lRichiestaAbbonamento Then nIdCinema = cIdCinema Else nIdCinema = 0

                                                        oArt = Nothing

                                                        ' The rows are cleared once, on the first line, so
                                                        ' every later sale adds to the same receipt.
                                                        If lIsFirst Then

                                                            Documento.IdOperatore = nIdOperatore

                                                            Documento.IdPostazione = nIdPostazione

                                                            Documento.Righe.Clear()

                                                            Documento.RighePagamento.Clear()

                                                        Else
                                                        End If

                                                        ' Set when the article code is found in
                                                        ' aIdArticoloCinema. A press failure for a known
                                                        ' code has already shown its message, so the exit
                                                        ' below stays silent.
                                                        Dim lCheckCodice As Boolean = False

                                                        If lRichiestaCinemaATM AndAlso lRichiestaCinemaATM_MANUALE Then
                                                            ' ******** INIZIO controllo manuale dei tasti
                                                            For Each oNodeScont As ClassiArticolo.clsNodeTastiera In Me.usrTastieraBox.Tastiera.Root.NodeChilds

                                                                If Not oNodeScont.Articolo Is Nothing Then

                                                                    If oNodeScont.Articolo.IdArticolo.ToString() = cIdArticolo Then

                                                                        oArt = oNodeScont.Articolo

                                                                        lCheckIdVendCalendar = ExecuteArticoloPressed(oArt, 1, 0, 0, 0, 0, 0, Nothing)

                                                                        If Not lCheckIdVendCalendar Then Exit For

                                                                        nPrezzoPerArticolo = 0

                                                                        nQtaPerArticolo = 0

                                                                        If GetTotalePerArticoloInDocumento(oArt.IdArticolo, nPrezzoPerArticolo, nQtaPerArticolo) Then

                                                                            oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                            Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                        Else
                                                                        End If

                                                                    Else

                                                                    End If

                                                                Else

                                                                End If

                                                            Next

                                                            ' ******** FINE controllo manuale dei tasti
                                                        Else

                                                            ' Here NCR_BSE requests also use aIdArticoloCinema
                                                            ' and pass no variable price.
                                                            If aIdArticoloCinema.Count() Then

                                                                Dim oDE As DictionaryEntry

                                                                For Each oDE In aIdArticoloCinema

                                                                    If oDE.Key = cIdArticolo Then

                                                                        lCheckCodice = True

                                                                        For Each oDictDE As DictionaryEntry In CType(oDE.Value, SortedList)

                                                                            oArt = CType(oDictDE.Value, ClassiArticolo.ClassiArticoli.clsArticolo)

                                                                            ' The pressed rows accumulate on the shared
                                                                            ' document. A failure shows the article description,
                                                                            ' plus the stored error text if there is one.
                                                                            lCheckIdVendCalendar = ExecuteArticoloPressed(oArt, 1, 0, 0, 0, 0, 0, Nothing)

                                                                            If Not lCheckIdVendCalendar Then

                                                                                If cExecuteArticoloPressedError.Trim() <> "" Then

                                                                                    MessageBoxRichiestaCinema("Impossibile effettuare l'emissione per " & oArt.Descr & vbCrLf & cExecuteArticoloPressedError, MsgBoxStyle.Exclamation)

                                                                                    ' Leaves the list of articles. The Exit For after
                                                                                    ' the list then leaves the key search, and the
                                                                                    ' failed flag stops the line loop further down.
                                                                                    Exit For

                                                                                Else

                                                                                    MessageBoxRichiestaCinema("Impossibile effettuare l'emissione per " & oArt.Descr, MsgBoxStyle.Exclamation)

                                                                                    Exit For

                                                                                End If

                                                                            Else
                                                                            End If

                                                                            nPrezzoPerArticolo = 0

                                                                            nQtaPerArticolo = 0

                                                                            If GetTotalePerArticoloInDocumento(oArt.IdArticolo, nPrezzoPerArticolo, nQtaPerArticolo) Then

                                                                                oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("SCONTRINO", oArt.Descr, nPrezzoPerArticolo, nQtaPerArticolo)

                                                                                Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                            Else
                                                                            End If

                                                                        Next

                                                                        Exit For

                                                                    Else

                                                                    End If

                                                                Next

                                                            Else
                                                            End If

                                                        End If

                                                        If lCheckIdVendCalendar AndAlso lRichiestaCinemaATM Then

                                                            lCheckIdVendCalendar = Not lErrorCinemaATM

                                                        Else
                                                        End If

                                                        If lCheckIdVendCalendar Then

                                                            ' Counts rows for the whole document so far. From
                                                            ' the second line on, this test passes even if the
                                                            ' current line added nothing.
                                                            lCheckIdVendCalendar = Documento.RigheToSave.Count > 0

                                                            If Not lCheckIdVendCalendar Then

                                                                MessageBoxRichiestaCinema("Impossibile determinare l'articolo dello scontrino con codice " & cIdArticolo, MsgBoxStyle.Exclamation)
                                                            Else
                                                            End If

                                                        Else
                                                        End If

                                                        If lCheckIdVendCalendar AndAlso lRichiestaCinemaATM Then

                                                            lCheckIdVendCalendar = Not lErrorCinemaATM

                                                        Else
                                                        End If

                                                        If lCheckIdVendCalendar Then

                                                            If Not lRichiestaAbbonamento Then

                                                                oRichiestaCinema = New frmBoxBar.clsRichiestaCinema(Connection, CLng(cIdVend), nIdPostazione, nIdOperatore, nIdDocumento, nIdCinema)

                                                            Else

                                                                oRichiestaCinema = New frmBoxBar.clsRichiestaCinema(Connection, CLng(cIdVend), nIdPostazione, nIdOperatore, nIdDocumento, True)

                                                            End If

                                                            ' With all ids zero no description is loaded and the
                                                            ' borsellino state is not read, so the receipt
                                                            ' closes as not borsellino.
                                                            If Not lAllIdVendCalendZero Then

                                                                lCheckIdVendCalendar = oRichiestaCinema.InitDescriptionIdVend()

                                                                ' One borsellino sale makes the whole single receipt
                                                                ' borsellino.
                                                                lIsBorsellino = lIsBorsellino Or oRichiestaCinema.IsBorsellino

                                                            Else
                                                            End If

                                                            If Not oListaRichiesteCinema.ContainsKey((oRichiestaCinema.IdRichiesta)) Then

                                                                oListaRichiesteCinema.Add((oRichiestaCinema.IdRichiesta), oRichiestaCinema)

                                                            Else
                                                            End If

                                                            ' With all ids zero no ticket item is added, so the
                                                            ' totals at the end stay empty and no total form is
                                                            ' shown.
                                                            If lAllIdVendCalendZero Then

                                                            ElseIf Not lCheckIdVendCalendar Then

                                                                MessageBoxRichiestaCinema("Impossibile determinare l'evento a cui è abbinata l'emissione.", MsgBoxStyle.Exclamation)
                                                            Else

                                                                If Not lRichiestaAbbonamento Then

                                                                    oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("BIGLIETTO", oRichiestaCinema.GetDescTipoBiglietto, 1, oRichiestaCinema.Totalevendita)

                                                                Else

                                                                    oItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("ABBONAMENTO", oRichiestaCinema.GetDescTipoBiglietto, 1, oRichiestaCinema.Totalevendita)

                                                                End If

                                                                If Not oDictUniqueEvento.ContainsKey(cIdVend) Then

                                                                    oDictUniqueEvento.Add(cIdVend, cIdVend)

                                                                    Call UpdateListaDettagli(oDictTotalePerArticolo, oItemDettaglioEmissioneCinema)

                                                                Else
                                                                End If

                                                            End If

                                                        Else

                                                            ' A known code whose press failed exits silently
                                                            ' because its message was already shown. An unknown
                                                            ' code shows its message through BoxMsgBox.Message
                                                            ' here.
                                                            If lCheckCodice Then

                                                                Exit For

                                                            Else

                                                                ClassiInterfaccia.BoxMsgBox.Message("Impossibile determinare l'articolo dello scontrino con codice " + cIdArticolo, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

                                                                Exit For

                                                            End If

                                                        End If

                                                    Else

                                                        MessageBoxRichiestaCinema("Operatore non valido per l'emissione di scontrini.", MsgBoxStyle.Exclamation)

                                                    End If

                                                Else
                                                End If

                                                ' Turns False after any line with a semicolon,
                                                ' including lines rejected by the filter. So the
                                                ' operator check and header setup run only if the
                                                ' very first such line passes the filter.
                                                lIsFirst = False

                                            Else
                                            End If

                                            ' A line that failed stops the loop. The receipt is
                                            ' then not closed and a new document is created
                                            ' instead.
                                            If Not lCheckIdVendCalendar Then

                                                Exit For
                                            Else
                                            End If

                                        Next

                                        ' The single receipt is closed once, after all lines. Its
                                        ' payment mode uses nIdModPagRichiestaCinema, which stays
                                        ' 0 on this path.
                                        If lCheckIdVendCalendar Then

                                            If lIsBorsellino Then

                                                lRichiestaCinemaPagaBorsellino = True

                                            Else
                                                lRichiestaCinemaPagaBorsellino = False

                                            End If

                                            lEmissioneCinema = True

                                            lCheckIdVendCalendar = ChiudiDocumento()

                                            lEmissioneCinema = False

                                        Else

                                            ' On failure CreaDocumento(0) is called instead of
                                            ' closing the document.
                                            Call CreaDocumento(0)

                                        End If

                                    Else

                                        MessageBoxRichiestaCinema("Errore nella creazione del documento.", MsgBoxStyle.Exclamation)

                                    End If

                                End If

                                ' For ATM requests a final OK message follows a successful last
                                ' step. A failure shows no extra message here.
                                If lRichiestaCinemaATM Then

                                    If lCheckIdVendCalendar Then

                                        MessageBoxRichiestaCinema("OK", MsgBoxStyle.Information)

                                    Else
                                    End If

                                Else
                                End If

                            Else
                            End If

                        Catch ex As Exception

                            Try

                                ' Any unexpected error during emission is logged with the file
                                ' name and time, and the operator is told. Errors while logging
                                ' are ignored.
                                File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "ERRORE RichiestaCinema " & cFile & " " & ex.ToString() & " " & Now.ToShortDateString() & " " & Now.ToShortTimeString() & vbCrLf)

                                MessageBoxRichiestaCinema("Errore durante l'emissione dello scontrino.", MsgBoxStyle.Exclamation)

                            Catch exLoc As Exception
                            Finally
                            End Try

                        Finally
                        End Try

                        ' The progress bar is closed and disposed whether emission succeeded or
                        ' not.
                        Call oFrmProgressBar.Close()

                        Call oFrmProgressBar.Dispose()

                    Else
                    End If

                    ' After a successful emission a new document is prepared and, if configured,
                    ' the till is paused again.
                    If lCheckIdVendCalendar Then

                        CreaDocumento(0)

                        If Not lPaused Then


                            If oClientPc.GetProprieta("PAUSA_AUTOMATICA_EXTERN", "DISABILITATO") = "ABILITATO" Then

                                Call CallPausa()

                            Else
                            End If

                        Else
                        End If

                    ElseIf lAllIdVendCalendZero OrElse oListIdVendBorsellino.Count = 0 OrElse (aLines.Length - IIf(lRichiestaCinemaATM OrElse lRichiestaCinemaATM_MANUALE OrElse lRichiestaNcrBse, 1, 0)) > (oListIdVendBorsellino.Count) Then

                        CreaDocumento(0)

                        If Not lPaused Then


                            If oClientPc.GetProprieta("PAUSA_AUTOMATICA_EXTERN", "DISABILITATO") = "ABILITATO" Then

                                Call CallPausa()

                            Else
                            End If

                        Else
                        End If

                    Else
                    End If

                    If lCheckIdVendCalendar Then

                        ' Totals are used only if some detail was collected and the ids are not
                        ' all zero.
                        If oDictTotalePerArticolo.Count > 0 AndAlso Not lAllIdVendCalendZero Then

                            If Not lRichiestaNcrBse Then

                                ' NCR_BSE requests do not record transaction tickets.
                                Call AddTransactionTickets(oDictUniqueIdVend, oDictTotalePerArticolo)

                            Else
                            End If

                            ' Borsellino and ATM requests stop here: no customer display and no
                            ' total form.
                            If Not lRichiestaCinemaPagaBorsellino AndAlso Not lRichiestaCinemaATM Then

                                If Not ClientPC Is Nothing Then

                                    'Invio il parziale al VISORE NON FISCALE del cliente
                                    If ClientPC.ClientIdCinema > 0 Then

                                        ' The detail list is sent to the customer display only for
                                        ' stations with a positive cinema client id.
                                        SendTotaleSuVisoreNonFiscaleCINEMA(oDictTotalePerArticolo)

                                    Else
                                    End If

                                Else
                                End If

                                ' The new total form stays open until the next request closes it
                                ' at the start of this method. Its LocationChanged handler stores
                                ' the position that is reused next time.
                                oFrmTotale = New frmTotaleDaPagareGarmeRio(oDictTotalePerArticolo)

                                AddHandler oFrmTotale.LocationChanged, AddressOf CaptureFormTotaleDaPagareGarmeRio_LocationChanged

                                oFrmTotale.Opacity = 1.0

                                ' With no saved position the form goes to the right edge of the
                                ' screen, 25 pixels from the top.
                                If LastLocationTotaleDaPagareGarmeRio = Nothing Then

                                    oFrmTotale.SetDesktopLocation(My.Computer.Screen.Bounds.Right - oFrmTotale.Width, 25)

                                Else

                                    xLoc = LastLocationTotaleDaPagareGarmeRio.X

                                    yLoc = LastLocationTotaleDaPagareGarmeRio.Y

                                    ' Applies the same clamping as for the progress bar, so a form
                                    ' dragged partly off screen reopens inside the screen bounds.
                                    If xLoc < 0 Then

                                        xLoc = 0

                                    ElseIf (xLoc + oFrmTotale.Width > My.Computer.Screen.Bounds.Width) Then

                                        xLoc = My.Computer.Screen.Bounds.Right - oFrmTotale.Width

                                    Else
                                    End If

                                    If yLoc < 0 Then

                                        yLoc = 0

                                    ElseIf (yLoc + oFrmTotale.HeaderVisible * -1) > My.Computer.Screen.Bounds.Height Then

                                        yLoc = My.Computer.Screen.Bounds.Bottom - oFrmTotale.Height

                                    Else
                                    End If

                                    oFrmTotale.SetDesktopLocation(xLoc, yLoc)

                                End If

                                oFrmTotale.Show()

                                Application.DoEvents()

                            Else
                            End If

                        Else
                        End If

                    Else
                    End If

                    Application.DoEvents()

                Else

                    ' An empty file after all retries is only logged, and the file is still
                    ' deleted below.
                    File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema NON ESEGUITA PERCHE' aLines HA 0 RIGHE" & vbCrLf)

                End If
            Else

                ' Reached when every read attempt threw, so aLines was never assigned.
                File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema NON ESEGUITA PERCHE' aLines = NULL" & vbCrLf)

            End If

            Try

                ' Removes the request file on every path, even if it was already deleted before
                ' emission. Errors are ignored.
                File.Delete(cFile)

            Catch exLoc As Exception
            Finally
            End Try

        Catch ex As Exception

            ' Errors from any step outside the inner handlers end the request here. The flag
            ' resets below still run.
            LogRichiestaCinema("ECCEZIONE in RichiestaCinema " + ex.ToString())


            File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema ECCEZIONE" & vbCrLf & ex.ToString())

        Finally
        End Try

        ' Only these flags and the MOD_PAG text are cleared at the end. lRichiestaNcrBse,
        ' lErrorCinemaATM, lAllIdVendCalendZero and nIdModPagRichiestaCinema keep this request's
        ' values until the next call resets them at its start.
        lRichiestaCinemaInCorso = False

        lRichiestaCinemaATM = False

        lRichiestaCinemaATM_MANUALE = False

        lRichiestaCinemaPagaBorsellino = False

        lRichiestaAbbonamento = False

        cRichiestaCinemaModPagCodExtern = ""

        LogRichiestaCinema("FINE RichiestaCinema")

        ' Marks the end of every run in the log, whatever the outcome.
        File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaCinema.log", "RichiestaCinema TERMINATA" & vbCrLf)

    End Sub

End Class
End Namespace
