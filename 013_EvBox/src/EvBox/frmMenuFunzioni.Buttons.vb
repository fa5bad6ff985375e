' Handles the buttons of the functions menu. The BANCOMAT withdrawal reads the session's opening
' cash fund over the dblink_cinema database link and asks for an amount. It then records the
' withdrawal and lowers both the session fund and the linked drawer's cash value inside one
' transaction, prints a non-fiscal receipt, and commits or rolls back. The price-list button walks
' the keyboard node tree and prints every article with its VAT and gross price. The
' operator-takings button collects a date range and report types, then runs up to four report
' routines in a fixed order. The navigation buttons only store an action code in cSelection and
' close the menu; the printing paths share oPrinter, calling CheckFiscalPrinter before printing
' and CloseFiscalPrinter afterwards.
Namespace EvBox
Partial Public Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase

#Region " Pulsanti "

    ''' <summary>
    ''' Withdraws a card amount from the session's opening cash fund; lRet carries success from step
    ''' to step, and only a true value at the end commits the database changes.
    ''' </summary>
    Private Sub btnPrelievoBancomat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrelievoBancomat.Click

        Dim mCmd As String
        Dim lRet As Boolean = False

        ' With no open session, with lPrinterFiscale off or with no printer object, the click does
        ' nothing and shows no message.
        If Not (oClientPC.Sessione Is Nothing) AndAlso lPrinterFiscale AndAlso Not (oPrinter Is Nothing) Then

            Try

                ' The session id is a number concatenated into the SQL text; the session row is
                ' read only to learn the opening fund that caps the withdrawal.
                mCmd = "select * from mm_sessioni@dblink_cinema where idsessione = " & oClientPC.Sessione.IdSessione.ToString
                Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(mCmd)
                Dim mFondoCassaIniziale As Decimal = 0
                Dim mImportoPrelievo As Decimal = 0
                Dim mId_Cash As Long = 0

                ' lRet becomes true only when the session row exists and fondo_cassa_inizio is not
                ' null; a missing row or a null fund leaves lRet false and mFondoCassaIniziale at
                ' 0.
                If Not oRs.EOF Then
                    If Not oRs.Fields("fondo_cassa_inizio").IsNull Then
                        lRet = True
                        mFondoCassaIniziale = oRs.Fields("fondo_cassa_inizio").Value
                    Else
                        'CASSA NON APERTA 
                    End If
                Else
                    'CASSA NON TROVATA
                End If
                ' The same oRs variable is reused for the drawer query below, so it is closed here
                ' first.
                oRs.Close()

                ' A fund of zero or less, or a missing or closed session, skips the amount dialog
                ' entirely with no message to the operator.
                If mFondoCassaIniziale > 0 And lRet Then
                    Dim oFrm As New frmPrelievoBANCOMAT
                    oFrm.TopMost = True
                    ' Any result other than OK, such as cancelling the dialog, leaves lRet false,
                    ' and nothing is written.
                    lRet = (oFrm.ShowDialog = Windows.Forms.DialogResult.OK)
                    If lRet Then
                        mImportoPrelievo = oFrm.Numero
                        ' An amount of zero is rejected silently; the form is still closed and
                        ' disposed below.
                        lRet = (mImportoPrelievo > 0)
                        If lRet Then
                            ' The withdrawal may equal the whole fund but not exceed it: with a
                            ' fund of 200.00, a request of 250.00 goes to the warning branch,
                            ' which shows 200.00 as the maximum.
                            If mImportoPrelievo <= mFondoCassaIniziale Then
                                'Fine controlli, Inizo conteggi
                                Dim oMsgWait As New ClassiInterfaccia.frmWaitMessage
                                oMsgWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Aggiornamento Fondo Cassa...")
                                oMsgWait.Title = "Prelievo BANCOMAT"
                                oMsgWait.TopMost = True
                                oMsgWait.Show()
                                ' DoEvents lets the wait form paint before the blocking database
                                ' work starts on the UI thread.
                                My.Application.DoEvents()
                                Try
                                    ' Everything from here to the commit check is one transaction:
                                    ' the insert and both updates are committed together or rolled
                                    ' back together.
                                    oConnection.BeginTransaction()

                                    ' Finds the cash record of the drawer linked to this session's
                                    ' till: idcassa matches a BOX_OFFICE or CONCESSION_EVO
                                    ' storage, mm_storage_link leads to its CASH_DRAWER storage,
                                    ' and the cash link leads to a CASH record.
                                    mCmd = " select"
                                    mCmd = mCmd & " mm_cash.cash_id,"
                                    mCmd = mCmd & " mm_cash.valore,"
                                    mCmd = mCmd & " sessioni.idoperatore,"
                                    mCmd = mCmd & " sessioni.idcassa,"
                                    mCmd = mCmd & " sessioni.fondo_cassa_inizio"
                                    mCmd = mCmd & " from"
                                    mCmd = mCmd & " (select idsessione, idcassa, idoperatore, fondo_cassa_inizio from mm_sessioni@dblink_cinema) sessioni, "
                                    mCmd = mCmd & " (select * from mm_storage@dblink_cinema where storage_type = 'BOX_OFFICE' or storage_type = 'CONCESSION_EVO') casse_storage,"
                                    mCmd = mCmd & " (select * from mm_storage@dblink_cinema where storage_type = 'CASH_DRAWER') cassetto_storage,"
                                    mCmd = mCmd & " (select * from mm_storage_link@dblink_cinema) link_casse_cassetto,"
                                    mCmd = mCmd & " mm_storage_cash_link@dblink_cinema, "
                                    mCmd = mCmd & " (select * from mm_cash@dblink_cinema where cash_type = 'CASH') mm_cash"
                                    mCmd = mCmd & " where"
                                    mCmd = mCmd & " sessioni.idsessione = " & oClientPC.Sessione.IdSessione.ToString
                                    mCmd = mCmd & " and "
                                    mCmd = mCmd & " sessioni.idcassa = casse_storage.external_id"
                                    mCmd = mCmd & " and"
                                    mCmd = mCmd & " casse_storage.storage_id = link_casse_cassetto.storage_id"
                                    mCmd = mCmd & " and"
                                    mCmd = mCmd & " cassetto_storage.storage_id = link_casse_cassetto.storage_link_id"
                                    mCmd = mCmd & " and"
                                    mCmd = mCmd & " cassetto_storage.storage_id = mm_storage_cash_link.storage_id"
                                    mCmd = mCmd & " and"
                                    mCmd = mCmd & " mm_storage_cash_link.cash_id = mm_cash.cash_id"
                                    mCmd = mCmd & " and"
                                    ' Only a cash record whose valore equals the session's opening
                                    ' fund qualifies. If the two amounts differ, no row comes back
                                    ' and the withdrawal stops with the drawer-not-found message.
                                    mCmd = mCmd & " mm_cash.valore = sessioni.fondo_cassa_inizio"

                                    oRs = oConnection.ExecuteQuery(mCmd)
                                    ' Only the first row is used if the joins return several.
                                    If Not oRs.EOF Then
                                        If Not oRs.Fields("cash_id").IsNull Then
                                            mId_Cash = oRs.Fields("cash_id").Value
                                        Else
                                            'CASHID NON TROVATO
                                        End If
                                    Else
                                        'CHASHID NON TROVATO 
                                    End If
                                    oRs.Close()

                                    ' A cash_id of 0 means no row or a null id; it is treated as
                                    ' not found, and the transaction is rolled back further down
                                    ' because lRet is false.
                                    lRet = mId_Cash > 0

                                    If Not lRet Then
                                        oMsgWait.Close()
                                        My.Application.DoEvents()
                                        ClassiInterfaccia.BoxMsgBox.Message("Impossibile trovare il cassetto legato all'operatore.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                    Else

                                        If lRet Then
                                            ' Decimal.ToString follows the current culture, so a
                                            ' comma decimal separator is turned into a dot for the
                                            ' SQL literal: 50,5 becomes 50.5. No group separators
                                            ' appear because no format string is given.
                                            mCmd = "insert into MM_PRELIEVO_BANCOMAT@dblink_cinema (idsessione, importo) values (" & _
                                                        oClientPC.Sessione.IdSessione.ToString & "," & _
                                                        mImportoPrelievo.ToString.Replace(",", ".") & _
                                                    ")"
                                            ' A step succeeds only when at least one row is
                                            ' affected; a false result skips every later step and
                                            ' leads to rollback.
                                            lRet = (oConnection.ExecuteNonQuery(mCmd, False) > 0)
                                        End If

                                        If lRet Then
                                            ' The fund is decremented in SQL from its stored value
                                            ' rather than written from mFondoCassaIniziale, so the
                                            ' stored value is what gets reduced.
                                            mCmd = "update mm_sessioni@dblink_cinema set fondo_cassa_inizio = fondo_cassa_inizio - " & mImportoPrelievo.ToString.Replace(",", ".")
                                            mCmd = mCmd & " where idsessione = " & oClientPC.Sessione.IdSessione.ToString
                                            lRet = (oConnection.ExecuteNonQuery(mCmd, False) > 0)
                                        End If

                                        If lRet Then
                                            ' The drawer's cash value drops by the same amount, so
                                            ' it stays equal to the session fund, which is the
                                            ' equality the drawer lookup above depends on.
                                            mCmd = "update mm_cash@dblink_cinema set "
                                            mCmd = mCmd & " valore = valore - " & mImportoPrelievo.ToString.Replace(",", ".")
                                            mCmd = mCmd & " where"
                                            mCmd = mCmd & " cash_id = " & mId_Cash.ToString
                                            lRet = (oConnection.ExecuteNonQuery(mCmd, False) > 0)
                                        End If

                                        If lRet Then
                                            ' The printer is checked only after all three writes
                                            ' succeed; if the check fails, lRet turns false and
                                            ' the writes are rolled back.
                                            lRet = CheckFiscalPrinter()
                                        End If

                                        If lRet Then

                                            oMsgWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Emissione Scontrino Prelievo BANCOMAT NON FISCALE...")
                                            My.Application.DoEvents()

                                            Try

                                                ' A failed status check leads to the Yes/No question
                                                ' below instead of straight to rollback.
                                                lRet = oPrinter.CheckStatus(True)

                                                If lRet Then
                                                    ' Once the document opens, DocNonFiscaleCLOSE runs
                                                    ' after the inner Try, whether the lines printed or
                                                    ' threw.
                                                    If oPrinter.DocNonFiscaleOPEN(0) Then
                                                        Try

                                                            If oPrinter.DocNonFiscaleINTESTAZIONE(0) Then

                                                                ' 30 is the receipt line width used for centring,
                                                                ' dashes and underscores throughout this file.
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter("PRELIEVO BANCOMAT", 30), Printers.IPrinterFiscale.TypeFont.DOUBLE_WIDTH)
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter("Cassa " & oClientPC.Descr, 30), Printers.IPrinterFiscale.TypeFont.BIG)
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter("Operatore " & oOperatore.Descrizione, 30), Printers.IPrinterFiscale.TypeFont.BIG)

                                                                oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.BIG_STRETCHED)
                                                                ' Format uses the current culture's separators and
                                                                ' always two decimals, for example 1234.5 with group
                                                                ' and decimal marks, followed by EURO.
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Format(mImportoPrelievo, "#,##0.00").Trim & " EURO", 30), Printers.IPrinterFiscale.TypeFont.DOUBLE_WIDTH)
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.BIG_STRETCHED)

                                                                ' Prints the subtraction as columns: a 13-character
                                                                ' label, then the amount right-aligned to 13
                                                                ' characters, then the operator sign.
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, " Fondo cassa " & Format(mFondoCassaIniziale, "#,##0.00").PadLeft(13) & " - ", Printers.IPrinterFiscale.TypeFont.BIG)
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, " Prelievo    " & Format(mImportoPrelievo, "#,##0.00").PadLeft(13) & " = ", Printers.IPrinterFiscale.TypeFont.BIG)
                                                                ' "-".PadRight(13).Replace turns one dash and 12
                                                                ' spaces into 13 dashes, ruling a line under the
                                                                ' amount column.
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, "             " & "-".PadRight(13).Replace(" ", "-"), Printers.IPrinterFiscale.TypeFont.BIG)
                                                                ' The remaining fund is worked out locally from the
                                                                ' value read at the start: with a fund of 200.00 and
                                                                ' a withdrawal of 50.00, 150.00 is printed.
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, "             " & Format(mFondoCassaIniziale - mImportoPrelievo, "#,##0.00").PadLeft(13), Printers.IPrinterFiscale.TypeFont.DOUBLE_WIDTH)
                                                                ' Same padding trick as above, giving a full
                                                                ' 30-character rule of underscores.
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, "_".PadRight(30).Replace(" ", "_"), Printers.IPrinterFiscale.TypeFont.BIG)

                                                                oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.BIG_STRETCHED)
                                                                oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.BIG_STRETCHED)

                                                            Else
                                                                oMsgWait.Close()
                                                                My.Application.DoEvents()
                                                                ' When the header fails, the operator chooses: Yes
                                                                ' keeps lRet true so the database changes are
                                                                ' committed without a receipt, while No rolls them
                                                                ' back.
                                                                lRet = (ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di Prelievo BANCOMAT" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                                            End If
                                                        Catch ex As Exception
                                                            oMsgWait.Close()
                                                            My.Application.DoEvents()
                                                            ' An exception while printing lines asks the same
                                                            ' question, and the answer decides the commit in the
                                                            ' same way.
                                                            lRet = (ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di Prelievo BANCOMAT" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                                        End Try
                                                        oPrinter.DocNonFiscaleCLOSE(0)
                                                    Else
                                                        oMsgWait.Close()
                                                        My.Application.DoEvents()
                                                        ' Failing to open the non-fiscal document is handled
                                                        ' like the other print failures, with the operator's
                                                        ' answer deciding the outcome.
                                                        lRet = (ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di Prelievo BANCOMAT" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                                    End If
                                                Else
                                                    oMsgWait.Close()
                                                    My.Application.DoEvents()
                                                    lRet = (ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di Prelievo BANCOMAT" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                                End If

                                            Catch ex As Exception
                                                ' The false value is overwritten at once by the
                                                ' operator's answer, so only that answer decides the
                                                ' commit.
                                                lRet = False
                                                oMsgWait.Close()
                                                My.Application.DoEvents()
                                                lRet = (ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di Prelievo BANCOMAT" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                            End Try
                                        End If

                                        ' Runs on every path where a drawer was found, whether the
                                        ' printer check or printing succeeded or not.
                                        CloseFiscalPrinter()
                                    End If

                                    ' Commits only when every write and either the printing or the
                                    ' operator's Yes left lRet true.
                                    If lRet Then
                                        'fino a qui tutto bene, committo
                                        oConnection.EndTransaction()
                                    Else
                                        ' Any false step, including a No answer after a print
                                        ' error, undoes the insert and both updates.
                                        oConnection.RollBack()
                                    End If

                                Catch ex As Exception
                                    'ROLLBACK
                                    oConnection.RollBack()
                                    ' An exception during the database steps is rolled back and
                                    ' reported here, so it never reaches the outer handler.
                                    oMsgWait.Close()
                                    My.Application.DoEvents()
                                    ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'aggiornamento del Fondo Cassa.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                End Try
                                ' The wait form is closed and disposed on every path after the
                                ' transaction block, including the paths that already closed it.
                                oMsgWait.Close()
                                oMsgWait.Dispose()
                                My.Application.DoEvents()
                            Else
                                lRet = False
                                ' Shown when the requested amount exceeds the fund; nothing has
                                ' been written yet at this point.
                                ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Massimo prelievo da Fondo Cassa " & vbCrLf & Format(mFondoCassaIniziale, "#,##0.00") & " €", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                            End If
                        End If
                    Else
                        'LO UTENTE HA ANNULLATO
                    End If
                    ' The amount form is closed and disposed after every outcome of the dialog.
                    oFrm.Close()
                    oFrm.Dispose()
                End If

            Catch ex As Exception
                'ERRORE GENERICO
                ClassiInterfaccia.BoxMsgBox.Message("Errore durante il Prelievo BANCOMAT." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each navigation button stores its action code in cSelection before calling
    ''' CloseMenuFunzioni, so the code is already set when the menu closes.
    ''' </summary>
    Private Sub btnOrdiniDaFatturare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdiniDaFatturare.Click
        cSelection = "OPENFORM_ORDINI_DA_FATTURARE"
        CloseMenuFunzioni()
    End Sub

    Private Sub btnOrdiniConsegnati_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdiniConsegnati.Click
        cSelection = "OPENFORM_ORDINI_CONSEGNATI"
        CloseMenuFunzioni()
    End Sub

    Private Sub btnAssegnaOrdineAOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssegnaOrdineAOperatore.Click
        cSelection = "FUNZ_SERVIZIO_ARCHIVIA_ORDINE_OPERATORE"
        CloseMenuFunzioni()
    End Sub

    Private Sub btnPreferiti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreferiti.Click
        cSelection = "FUNZ_SERVIZIO_PREFERITI"
        CloseMenuFunzioni()
    End Sub

    Private Sub btnRitiro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRitiro.Click
        cSelection = "OPENFORM_RITIRO_ORDINI"
        CloseMenuFunzioni()
    End Sub

    ''' <summary>
    ''' Prints the price list of the current keyboard as a non-fiscal document, on a serial or
    ''' network fiscal printer only.
    ''' </summary>
    Private Sub btnPrezzi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrezzi.Click

        Dim mTxt As String = ""
        Dim mPrezzo As String = ""
        Dim mIVA As String = ""

        Dim oNode As ClassiArticolo.clsNodeTastiera
        Dim oColl As New Microsoft.VisualBasic.Collection
        Dim lLoop As Boolean = True
        Dim lValue As Long = 0
        ' A Nothing result from MenuGetIdPrinter makes the click do nothing at all.
        Dim oPrinterFiscal As Printers.mdlPrintDef.clsPrinter = MenuGetIdPrinter("FISCALE;ORDINI;RIEPILOGO")

        If Not oPrinterFiscal Is Nothing Then

            ' Any printer type other than the serial or network fiscal types leaves the click
            ' without effect.
            If oPrinterFiscal.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleSeriale OrElse _
                oPrinterFiscal.Tipo = Printers.mdlPrintDef.TipoStampante.FiscaleRete Then

                ' Printing needs both a passing printer check and a loaded keyboard; otherwise no
                ' wait form appears.
                If CheckFiscalPrinter() AndAlso Not (oTastiera Is Nothing) Then

                    Dim oMsgWait As New ClassiInterfaccia.frmWaitMessage
                    oMsgWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Elaborazione listino prezzi in corso. Attendere...")
                    oMsgWait.Title = "Listino Prezzi"
                    oMsgWait.Show()
                    My.Application.DoEvents()

                    Try

                        'Stampa Listino Prezzi non fiscale --------------------------------------------------------
                        If oPrinter.DocNonFiscaleOPEN(0) Then
                            Try

                                If oPrinter.DocNonFiscaleINTESTAZIONE(0) Then

                                    oPrinter.DocNonFiscaleRIGA(0, 0, "Listino prezzi", Printers.IPrinterFiscale.TypeFont.DOUBLE_WIDTH)
                                    oPrinter.DocNonFiscaleRIGA(0, 0, oTastiera.Descr, Printers.IPrinterFiscale.TypeFont.BIG)
                                    oPrinter.DocNonFiscaleRIGA(0, 0, "-".PadRight(30).Replace(" ", "-"), Printers.IPrinterFiscale.TypeFont.BIG)

                                    'Elaborazione e stampa Listino Prezzi da Tastiera        
                                    oNode = oTastiera.Root

                                    ' Walks the keyboard tree without recursion. oColl records the
                                    ' IdNodo values already printed, and lValue is the 1-based
                                    ' index of the current node among its parent's children.
                                    Do While lLoop

                                        ' A node whose IdNodo is already in oColl is not printed
                                        ' again; the walker only moves on from it, which also
                                        ' skips a node that shares an id with one already printed.
                                        If Not oColl.Contains(oNode.IdNodo.ToString) Then

                                            oColl.Add(oNode.IdNodo.ToString, oNode.IdNodo.ToString)

                                            If oNode.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu Then

                                                oPrinter.DocNonFiscaleRIGA(0, 0, oNode.Descr, Printers.IPrinterFiscale.TypeFont.DOUBLE_WIDTH)

                                            ElseIf oNode.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.CATEGORIA Then

                                                oPrinter.DocNonFiscaleRIGA(0, 0, oNode.Descr, Printers.IPrinterFiscale.TypeFont.DOUBLE_WIDTH)

                                            ElseIf oNode.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.ARTICOLO Then

                                                mTxt = oNode.Descr
                                                oPrinter.DocNonFiscaleRIGA(0, 0, mTxt, Printers.IPrinterFiscale.TypeFont.BIG_STRETCHED)

                                                ' The price comes from the article's current list
                                                ' for the keyboard's list type and currency.
                                                With oNode.Articolo.GetCurrentListino(oTastiera.IdTipoListino, oTastiera.IdValuta)

                                                    ' The VAT line pads the percentage to 6 characters
                                                    ' and right-aligns the gross price in 24, with
                                                    ' decimal separators from the current culture; 22
                                                    ' and 3.5 print as 22.00 %, spaces, then 3.50.
                                                    mIVA = Format(.Iva.Perc, "##0.00").PadRight(6) & "%"
                                                    mPrezzo = Format(.Lordo, "#,##0.00").PadLeft(24)

                                                    mTxt = mIVA & " " & mPrezzo
                                                    oPrinter.DocNonFiscaleRIGA(0, 0, mTxt, Printers.IPrinterFiscale.TypeFont.BIG_STRETCHED)

                                                End With

                                            End If

                                            ' Descending goes to the first child, at index 1 as
                                            ' Collection items are 1-based; a leaf moves on to its
                                            ' next sibling.
                                            If oNode.NodeChilds.Count > 0 Then
                                                'ESPLORO FIGLI
                                                lValue = 1
                                                oNode = oNode.NodeChilds.Item(lValue)
                                            ElseIf oNode.NodoPadre Is Nothing Then
                                                'FINITO STOP
                                                lLoop = False
                                            Else
                                                'ESPLORO FRATELLO
                                                lValue += 1
                                                ' Past the last sibling, the walk climbs to the
                                                ' parent with lValue reset to 0. Because of that
                                                ' reset, the next step rescans the parent's siblings
                                                ' from index 1, and oColl makes it skip the ones
                                                ' already printed.
                                                If lValue > oNode.NodoPadre.NodeChilds.Count Then
                                                    lValue = 0
                                                    oNode = oNode.NodoPadre
                                                Else
                                                    oNode = oNode.NodoPadre.NodeChilds.Item(lValue)
                                                End If
                                            End If

                                        Else

                                            ' Reaching an already visited node without a parent
                                            ' means the walk is back at the root, so it stops. For
                                            ' a root R with children A (holding A1) and B, the
                                            ' print order is R, A, A1, B.
                                            If oNode.NodoPadre Is Nothing Then
                                                lLoop = False
                                            Else
                                                lValue += 1
                                                If lValue > oNode.NodoPadre.NodeChilds.Count Then
                                                    lValue = 0
                                                    oNode = oNode.NodoPadre
                                                Else
                                                    oNode = oNode.NodoPadre.NodeChilds.Item(lValue)
                                                End If
                                            End If

                                        End If
                                    Loop

                                    ' Closing rule of 30 dashes under the list.
                                    oPrinter.DocNonFiscaleRIGA(0, 0, "-".PadRight(30).Replace(" ", "-"), Printers.IPrinterFiscale.TypeFont.BIG)

                                End If

                            Catch ex As Exception
                                ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa del Listino Prezzi." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                            End Try
                            ' The document is closed whether or not the list printed completely.
                            oPrinter.DocNonFiscaleCLOSE(0)
                        End If

                    Catch ex As Exception

                    End Try

                    ' The printer is closed even when opening the document failed, because the
                    ' outer catch ignores that failure.
                    CloseFiscalPrinter()

                    ' Blocks the UI thread for 4000 ms with the wait message still showing before
                    ' it closes.
                    System.Threading.Thread.Sleep(4000)
                    oMsgWait.Close()
                    oMsgWait.Dispose()
                    My.Application.DoEvents()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Prints the operator takings reports: a date form, a report-type form, then each chosen
    ''' report in sequence on the resolved printer.
    ''' </summary>
    Private Sub btnIncassoOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncassoOperatore.Click

        Dim oPrinterFiscal As Printers.mdlPrintDef.clsPrinter = MenuGetIdPrinter("FISCALE;ORDINI;RIEPILOGO")

        If Not oPrinterFiscal Is Nothing Then
            ' The menu is hidden for the whole procedure and shown again at the end on every path,
            ' including errors caught below.
            Me.Hide()

            Try

                'Apro la Form di scelta Date
                Dim LoginDate As Date = Nothing

                If Not (oClientPC Is Nothing) AndAlso Not (oClientPC.Sessione Is Nothing) Then
                    ' The session's login date is handed to the date form; with no client or no
                    ' session, the form gets an empty Date.
                    LoginDate = GetLoginSessione(oClientPC.Sessione.IdSessione)
                End If

                Dim oFrm As New frmIncassoOperatore(LoginDate)
                Dim lRet As Boolean = False
                Dim lIdCliPC As Long = 0
                Dim lIdOper As Long = 0
                Dim mDateFrom As Date = Nothing
                Dim mDateTo As Date = Nothing
                Dim StrNomePostazione As String = ""
                Dim StrDescrOperatore As String = ""

                Dim mTipDoc As Boolean = False
                Dim mTipDocIVA As Boolean = False
                Dim mTipDocModPag As Boolean = False
                Dim mModPag As Boolean = False

                lRet = (oFrm.ShowDialog = Windows.Forms.DialogResult.OK)
                If lRet Then
                    mDateFrom = oFrm.Inizio
                    mDateTo = oFrm.Termine
                    If Not (oClientPC Is Nothing) Then
                        ' Choosing all stations leaves the client id at 0 and the station name
                        ' empty, and these are the values passed to every report routine.
                        If Not oFrm.TutteLePostazioni Then
                            lIdCliPC = oClientPC.ClientID
                            StrNomePostazione = oClientPC.Descr.Trim
                        End If
                    End If
                    If Not (oOperatore Is Nothing) Then
                        If Not oFrm.TuttiGliOperatori Then
                            lIdOper = oOperatore.IdOperatore
                            ' A surname or first name equal to "." (after trimming) or "NONE" is
                            ' left out of the description. A surname X with first name "." gives
                            ' "X", and if both are left out the description is empty.
                            If Not oOperatore.Cognome.Trim = "." AndAlso Not oOperatore.Cognome = "NONE" Then
                                StrDescrOperatore = StrDescrOperatore & " " & oOperatore.Cognome
                            End If
                            If Not oOperatore.Nome.Trim = "." AndAlso Not oOperatore.Nome = "NONE" Then
                                StrDescrOperatore = StrDescrOperatore & " " & oOperatore.Nome
                            End If
                            StrDescrOperatore = StrDescrOperatore.Trim
                        End If
                    End If
                End If
                ' The date form is closed and disposed whether it was confirmed or cancelled.
                oFrm.Close()
                oFrm.Dispose()
                My.Application.DoEvents()

                'Apertura Form Scelta Tipismo
                If lRet Then
                    Dim oFrmTipRec As New frmTipoIncassoOperatoreDaStampare
                    ' Cancelling the report-type form ends the flow before any report runs, but
                    ' the printer is still closed below.
                    lRet = (oFrmTipRec.ShowDialog = Windows.Forms.DialogResult.OK)
                    If lRet Then
                        mTipDoc = oFrmTipRec.TipDoc
                        mTipDocIVA = oFrmTipRec.TipDocIVA
                        mTipDocModPag = oFrmTipRec.TipDocModPag
                        mModPag = oFrmTipRec.ModPag
                    End If
                End If

                If lRet Then
                    Dim frmW As New ClassiInterfaccia.frmWaitMessage
                    frmW.Title = "Incassi..."
                    frmW.Message = ClassiInterfaccia.clsCulturMessages.Translate("Elaborazione Incassi...")
                    frmW.Show()
                    My.Application.DoEvents()
                    Try
                        ' Reports run in a fixed order: by document type, by type and VAT rate, by
                        ' type and payment method, then by payment method. An unselected report
                        ' counts as success, while a false result stops all later reports without
                        ' a message.
                        If mTipDoc Then
                            frmW.Message = ClassiInterfaccia.clsCulturMessages.Translate("Incassi per Tipo Documento...")
                            My.Application.DoEvents()
                            lRet = IncassoTipoDocumento(mDateFrom, mDateTo, lIdCliPC, StrNomePostazione, lIdOper, StrDescrOperatore, oPrinterFiscal)
                        Else
                            lRet = True
                        End If
                        If lRet Then
                            If mTipDocIVA Then
                                frmW.Message = ClassiInterfaccia.clsCulturMessages.Translate("Incassi per Tipo Documento e Aliquota...")
                                My.Application.DoEvents()
                                lRet = IncassoTipoDocumentoIVA(mDateFrom, mDateTo, lIdCliPC, StrNomePostazione, lIdOper, StrDescrOperatore, oPrinterFiscal)
                            Else
                                lRet = True
                            End If
                            If lRet Then
                                If mTipDocModPag Then
                                    frmW.Message = ClassiInterfaccia.clsCulturMessages.Translate("Incassi per Tipo Documento e Modalità di Pagamento...")
                                    My.Application.DoEvents()
                                    lRet = IncassoTipoDocumentoMODPAG(mDateFrom, mDateTo, lIdCliPC, StrNomePostazione, lIdOper, StrDescrOperatore, oPrinterFiscal)
                                Else
                                    lRet = True
                                End If
                                If lRet Then
                                    If mModPag Then
                                        frmW.Message = ClassiInterfaccia.clsCulturMessages.Translate("Incassi per Modalità di Pagamento...")
                                        My.Application.DoEvents()
                                        lRet = IncassoMODPAG(mDateFrom, mDateTo, lIdCliPC, StrNomePostazione, lIdOper, StrDescrOperatore, oPrinterFiscal)
                                    Else
                                        lRet = True
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        'Errore durante l'incasso operatore
                        ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'elaborazione degli Incassi." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End Try
                    frmW.Close()
                    frmW.Dispose()
                    My.Application.DoEvents()
                End If

                ' Runs even when the operator cancelled one of the forms.
                CloseFiscalPrinter()

            Catch ex As Exception
                'ERRORE PARTENZA MODULO INCASSO
                ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'avvio degli Incassi Operatore." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            ' Shows the menu again after the hide above, after either success or an error.
            Me.Show()
        End If
    End Sub

#End Region

End Class
End Namespace
