' Drives the till's sale screens end to end against the database and checks what each screen
' leaves on the receipt, on the row, in stock or in the operator tables. Each test first writes
' its own rows with Exec, registers timers that answer the modal forms expected to appear,
' triggers the till action, and then asserts on the document or by querying the database. The
' timers tick only while the message loop runs, so they act inside the modal loops the till opens,
' and also during Till013.Pump and ShowDialog. Every test stops its timers in a Finally block, so
' that no timer is left to act on the forms of a later test in the same collection. Message boxes
' are answered and recorded by Ui012.AnswerBoxes, and most tests end by asserting that none
' appeared.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>More of the till's CASSA sale (Till013's till and keyboard 9130): variants, the discount dialog, coupon
''' payment, and the operator's change of password. Own data 9401..9499.</summary>
<Collection("WinForms")>
Public Class TillSaleExtrasTests

    ''' <summary>Runs each tick's action on the visible forms of a type (by type name), as the cashier answers them.</summary>
    Private Shared Function OnForm(cTypeName As String, act As Action(Of Form)) As Timer
        ' A Windows Forms timer raises Tick on the UI thread only while messages are pumped, so
        ' the action runs inside whatever modal loop is open; 150 ms gives about 6-7 tries a
        ' second.
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 ' ToList takes a snapshot first, so the action may close or hide
                                 ' a form without changing Application.OpenForms while it is being
                                 ' enumerated; only visible forms whose runtime type name matches
                                 ' exactly are passed on.
                                 For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType.Name = cTypeName).ToList
                                     act(d)
                                 Next
                             End Sub
        ' The timer is returned already running and the caller owns it: it keeps firing until Stop
        ' is called, even after the expected form has closed.
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>
    ''' Runs the statements in order on the given connection; only those that mention :pID get the
    ''' workstation's ClientID bound, so the same helper serves both workstation-scoped and global
    ''' statements.
    ''' </summary>
    Private Shared Sub Exec(oConn As IConnection, pc As ClassiInterfaccia.ClientPC, ParamArray sqls() As String)
        ' One parameter set is built once and reused for every statement that needs it.
        Dim p As New clsParameters(":pID", pc.ClientID)
        For Each cSql In sqls
            If cSql.Contains(":pID") Then oConn.ExecuteNonQuery(cSql, p) Else oConn.ExecuteNonQuery(cSql)
        Next
    End Sub

    ''' <summary>Article 9401 (2.00) with its variant 9402 (sellable, priced 0.50) on a key of keyboard 9130.</summary>
    Private Shared Sub TeConLimone(oConn As IConnection, pc As ClassiInterfaccia.ClientPC)
        ' Shared column lists, so that each article or price row below only supplies its values.
        Dim cArt As String = "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values "
        Dim cLis As String = "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values "
        ' Deletes run children first (price rows, article-list links, variants, articles,
        ' category) before the inserts, so the test can run again on a database left dirty by an
        ' earlier run. Price row 9406 is 2.00 = 1.64 taxable + 0.36 VAT for the tea; 9404 is 0.50
        ' = 0.41 + 0.09 for the lemon variant. The final insert puts a key for article 9401 on
        ' keyboard 9130.
        Exec(oConn, pc, "delete from LISTINO where IDLISTINO in (9403, 9405)", "delete from LISTINI_ARTICOLI where IDARTICOLO in (9401, 9402)",
             "delete from ARTICOLI_VARIANTI where IDARTICOLO = 9401", "delete from ARTICOLI where IDARTICOLO in (9401, 9402)",
             "delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9400",
             "insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9400, 'TE E AGGIUNTE', 0, 0, 0)",
             cArt & "(9401, 'TE CALDO', 'TE CALDO', 'TE', 1, 0, 9400, 1, 0, 0, 0, 0, 0)",
             cArt & "(9402, 'CON LIMONE', 'CON LIMONE', 'TELIM', 1, 0, 9400, 0, 0, 0, 0, 0, 0)",
             "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9405, 9401, 0, 0, 0, 'EUR')",
             "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9403, 9402, 0, 0, 0, 'EUR')",
             cLis & "(9406, 9405, 0, 1, 2, 1.64, 0.36, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
             cLis & "(9404, 9403, 0, 1, 0.5, 0.41, 0.09, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
             "insert into ARTICOLI_VARIANTI (IDCATEGORIA, IDARTICOLO, IDVARIANTE, TIPO, DATA_INS) values (0, 9401, 9402, 0, SYSDATE)",
             "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO, AUTOSIZE, BACKCOLOR, FORECOLOR, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_UNDERLINE, FONT_ITALIC, TEXT_ALIGN, IMAGE_ALIGN, TEXT_IMAGE_RELATION, TOP, LEFT, WIDTH, HEIGHT, BACKGROUND_IMAGE_LAYOUT, GRID_WIDTH, IMAGE_ENABLED) values (9130, 9401, 1, 'TE', 3, 9401, 0, -1250856, -16777216, 'DejaVu Sans', 9, 1, 0, 0, 32, 32, 0, 0, 80, 75, 40, 1, 0, 0)")
    End Sub

    ''' <summary>Article 9401 (2.00) with its variant 9402 (sellable, priced 0.50) on a key of keyboard 9130: the key opens
    ''' the variant dialog, and the variant chosen there is added as the sub-row of the article.</summary>
    <Fact>
    Public Sub VariantChosenInDialogIsAddedAsSubRow()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        TeConLimone(oConn, pc)
        Dim msgs As New List(Of String)
        ' Set only when the dialog actually showed the 9402 variant button, so the test can tell
        ' that the dialog opened apart from whatever rows ended up on the receipt.
        Dim lShown As Boolean = False
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        ' The dialog loads its variants on its first activation (raised here as Till013.Open does for the till); it is
        ' abandoned after 30 ticks so that a failure leaves no modal dialog open.
        Dim nTicks As Integer = 0
        ' On each tick the dialog is activated and, once the 9402 button exists, it is clicked. At
        ' 150 ms, 30 ticks is about 4.5 seconds before the dialog is aborted.
        Dim tmrV = OnForm("frmVariantiRigaVendita", Sub(d)
                                                          Ui012.Invoke(d, "OnActivated", EventArgs.Empty)
                                                          Dim b = Ui012.Find(Of EvBox.clsButtonVariantiRigaVendita)(d, Function(x) x.Articolo IsNot Nothing AndAlso x.Articolo.IdArticolo = 9402)
                                                          ' Clicking the variant is what lets the dialog close
                                                          ' with OK; until the button is loaded the tick only
                                                          ' counts.
                                                          If b IsNot Nothing Then lShown = True : Ui012.Invoke(b, "OnClick", EventArgs.Empty)
                                                          nTicks += 1
                                                          If nTicks > 30 Then d.DialogResult = DialogResult.Abort
                                                      End Sub)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                ' Finds the keyboard key whose node is an article node for 9401, the key written
                ' by TeConLimone.
                Dim k = Ui012.Find(Of ClassiArticolo.clsButtonNode)(f, Function(x) x.Node IsNot Nothing AndAlso x.Node.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Articolo AndAlso x.Node.Articolo.IdArticolo = 9401)
                ' A left click at (5,5) inside the key is simulated, because the key reacts to
                ' mouse clicks.
                Ui012.Invoke(k, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                ' Pumps messages so that the variant dialog's timer can run and the till can add
                ' the rows.
                Till013.Pump(5)
                Assert.True(lShown)
                ' The expected two rows are the article and its variant. Righe is indexed from 1,
                ' so row 2 is the variant.
                Assert.Equal(2, f.Documento.Righe.Count)
                Dim rV As clsRigaDocumento = f.Documento.Righe(2)
                Assert.Equal(9402L, rV.Articolo.IdArticolo)
                ' The variant is stored as sub-row 1 sharing the parent row's NumRiga, which is
                ' how it stays attached to the article.
                Assert.Equal(1L, rV.SubRiga)
                Assert.Equal(CType(f.Documento.Righe(1), clsRigaDocumento).NumRiga, rV.NumRiga)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            ' Both timers are stopped even when an assertion inside has failed.
            tmr.Stop() : tmrV.Stop()
        End Try
        ' Checked only after the timers have stopped: any message box shown during the sale fails
        ' the test.
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>With PERC_MAX_SCONTO_DOCUMENTO 20 on the workstation, SCONTO opens the discount dialog (after the free
    ''' discount is chosen where discount codes are offered); 10% there discounts the receipt by a tenth.</summary>
    <Fact>
    Public Sub DiscountDialogDiscountsTheReceipt()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' The limit is written as the string '20' in the workstation properties, and the Finally
        ' block removes it again.
        Exec(oConn, pc, "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'PERC_MAX_SCONTO_DOCUMENTO'",
             "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'PERC_MAX_SCONTO_DOCUMENTO', '20')")
        Dim msgs As New List(Of String)
        Dim lShown As Boolean = False
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        ' Wherever the discount-type menu appears, it is answered with the free discount.
        Dim tmrM = OnForm("frmBoxMenu", Sub(d) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(d, Function(b) b.Text = "Sconto Libero").PerformClick())
        Dim tmrS = OnForm("frmSconto", Sub(d)
                                           lShown = True
                                           ' Presses the 10% preset by its Tag, then confirms
                                           ' through the dialog's OK handler.
                                           Ui012.Invoke(Ui012.Find(Of EvBox.clsNumberButtonSconto)(d, Function(b) "10%".Equals(b.Tag)), "OnClick", EventArgs.Empty)
                                           Ui012.Invoke(d, "btnOK_Click", Nothing, Nothing)
                                       End Sub)
        Try
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                Till013.PressArticleKey(f)
                Ui012.Invoke(Till013.TillCtl(f, "btnSconto"), "OnClick", EventArgs.Empty)
                Till013.Pump(3)
                Assert.True(lShown)
                ' Worked number: the article key sells 2.50, and 10% of it gives 2.50 × 0.9 = 2.25
                ' discounted.
                Assert.Equal(10D, f.Documento.PercSconto)
                Assert.Equal(2.25D, f.Documento.ImportoScontato)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrM.Stop() : tmrS.Stop()
            ' Cleanup runs whatever the outcome, so the discount limit does not leak into other
            ' tests.
            Exec(oConn, pc, "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'PERC_MAX_SCONTO_DOCUMENTO'")
        End Try
        ' Any message box shown during the discount fails the test.
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>Paying with COUPON asks the coupon's number; coupon 9411 (1.00, not yet redeemed) pays part of the 2.50, cash
    ''' the rest, and the receipt prints both payments. A coupon already redeemed is refused in the dialog.</summary>
    <Fact>
    Public Sub CouponPaysPartOfTheReceipt()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' Coupon 9411 has no withdrawal document and so is still open; 9412 has IDDOC_RITIRO and
        ' DATA_RIT set, so it counts as already redeemed.
        Exec(oConn, pc, "delete from DOCUMENTI_COUPON where IDCOUPON in (9411, 9412)",
             "insert into DOCUMENTI_COUPON (IDCOUPON, IDDOC_EMISSIONE, IMPORTO, DATA_INS) values (9411, 0, 1, SYSDATE)",
             "insert into DOCUMENTI_COUPON (IDCOUPON, IDDOC_EMISSIONE, IDDOC_RITIRO, IMPORTO, DATA_INS, DATA_RIT) values (9412, 0, 1, 1, SYSDATE, SYSDATE)")
        Dim msgs As New List(Of String), receipts As New List(Of String), helps As New List(Of String)
        ' Starts with the redeemed coupon so that the refusal path is exercised before the valid
        ' one.
        Dim cNumero As String = "9412"
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrR = Till013.ReadReceipts(receipts)
        ' Each tick types the current number into the coupon label and presses Enter. If the
        ' dialog stays open (DialogResult None), the refusal text is recorded and the next tick
        ' tries 9411.
        Dim tmrC = OnForm("frmNumCoupon", Sub(d)
                                              CType(Till013.TillCtl(d, "lblNumCoupon"), Control).Text = cNumero
                                              Ui012.Invoke(d, "frmNumCoupon_KeyDown", d, New KeyEventArgs(Keys.Enter))
                                              If d.DialogResult = DialogResult.None Then helps.Add(CType(Till013.TillCtl(d, "lblHelp"), Control).Text) : cNumero = "9411"
                                          End Sub)
        ' Any confirmation menu shown along the way is answered with Conferma.
        Dim tmrM = OnForm("frmBoxMenu", Sub(d) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(d, Function(b) b.Text = "Conferma").PerformClick())
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Till013.EmitAndChoose(f, "COUPON")
                ' The document id is read before the cash payment closes the receipt, so the final
                ' query can find this receipt's payments.
                Dim nIdDoc As Long = f.Documento.IdDoc
                ' Exactly one refusal must have been recorded: the one for 9412.
                Assert.Equal({"Buono ritirato precedentemente"}, helps)
                ' Worked number: a 2.50 receipt less the 1.00 coupon leaves a balance of 1.50.
                Assert.Equal(1.5D, f.Documento.Saldo)
                Till013.Choose(f, "CONTANTI CASSA")
                ' Tendering exactly the 1.50 balance in cash completes the receipt, which triggers
                ' the printed receipt that ReadReceipts collects.
                Till013.Tender(f, 1.5D)
                Assert.Equal(1, receipts.Count)
                ' Both payment lines must appear on the single receipt, with amounts to two
                ' decimals.
                Assert.Matches("COUPON +1\.00", receipts(0))
                Assert.Matches("CONTANTI CASSA +1\.50", receipts(0))
                ' The payment stored under payment mode 9143 for this document's due dates must
                ' carry the coupon's 1.00.
                Assert.Equal(1D, Till013.Scalar(oConn, "select P.IMPORTO_PAGATO from PAGAMENTI P, SCADENZE S where S.IDDOC = :pIDDOC and P.IDSCAD = S.IDSCAD and P.IDMOD_PAG = 9143", nIdDoc))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrR.Stop() : tmrC.Stop() : tmrM.Stop()
        End Try
        ' The refused coupon must be reported in the dialog's help label, not in a message box.
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>ChangePassword (asked at login when the password is due) opens the change form: a confirmation that differs
    ''' is refused, a matching strong password is saved to PWD_OPERATORI for the operator.</summary>
    <Fact>
    Public Sub ChangePasswordSavesTheNewPassword()
        Dim oConn As IConnection = Db009.OpenChecked()
        ' Called with the connection before the operator rows are touched.
        ClasseOperatore.clsOperatore.CheckDatabase(oConn, True)
        ' Operator 9401 is recreated with an old password; its PWD_OPERATORI rows are deleted
        ' first, so the final count only sees what ChangePassword wrote.
        For Each cSql In {"delete from PWD_OPERATORI where IDOPERATORE = 9401", "delete from OPERATORI where IDOPERATORE = 9401",
                          "insert into OPERATORI (IDOPERATORE, LOGIN, PASSWORD, NOME, COGNOME, IDSTATO_RIGA) values (9401, 'cassa9401', 'vecchia', 'Anna', 'Cassa', 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String), errors As New List(Of String)
        ' The confirmation starts one character off from the new password, so the first OK must be
        ' refused.
        Dim cCheck As String = "Nuova#2026y"
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        ' Each tick fills both boxes and presses OK. While the form stays open, the error text is
        ' recorded and the confirmation is made equal, so the second tick succeeds.
        Dim tmrP = OnForm("frmLoginUserChangePsw", Sub(d)
                                                       CType(Till013.TillCtl(d, "txtNewPassword"), TextBox).Text = "Nuova#2026x"
                                                       CType(Till013.TillCtl(d, "txtCheckPassword"), TextBox).Text = cCheck
                                                       Ui012.Invoke(d, "btnOK_Click", Nothing, Nothing)
                                                       If d.DialogResult = DialogResult.None Then errors.Add(CType(Till013.TillCtl(d, "lblError"), Control).Text) : cCheck = "Nuova#2026x"
                                                   End Sub)
        Try
            ' ChangePassword returns only after the modal form has closed, and it must report
            ' success.
            Assert.True(EvBox.clsOperatoreBox.ChangePassword(oConn, 9401))
        Finally
            tmr.Stop() : tmrP.Stop()
        End Try
        ' Exactly one refusal means the mismatch was caught once, and the matching pair was then
        ' accepted.
        Assert.Equal(1, errors.Count)
        Assert.NotEqual("", errors(0))
        ' A non-null password row for the operator proves the new password was saved.
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from PWD_OPERATORI where IDOPERATORE = 9401 and PASSWORD is not null"))
        oConn.Close()
    End Sub

    ''' <summary>The same variant sale with a touch tolerance on the workstation that is not a number (TOLLERANZA_TOUCH 'X'):
    ''' the till opens its keyboard, and the key still opens the variant dialog and adds the article with its variant.</summary>
    <Fact>
    Public Sub VariantSaleWithNonNumericTouchTolerance()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' 'X' cannot be read as a number; the test checks that the till still opens and sells with
        ' it.
        Exec(oConn, pc, "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'TOLLERANZA_TOUCH'",
             "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'TOLLERANZA_TOUCH', 'X')")
        Try
            ' Runs the whole variant sale again under this property. That test opens and closes
            ' its own connection, while this outer one only writes and removes the property.
            VariantChosenInDialogIsAddedAsSubRow()
        Finally
            ' The property is removed and this connection closed even if the inner test fails.
            Exec(oConn, pc, "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'TOLLERANZA_TOUCH'")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The variant dialog as the till opens it for article 9401 asking for two variants (QtaMin 2, QtaMax 2), with
    ''' stock tracking on (sales stock category 2), shown and loaded.</summary>
    Private Shared Function TwoVariantsDialog(oConn As IConnection, f As EvBox.frmBoxBar) As EvBox.frmVariantiRigaVendita
        ' The article is loaded from the database and then set to require exactly two variant
        ' picks, min 2 and max 2.
        Dim oArt As New clsArticolo(9401, oConn) With {.QtaMinVariantiInVendita = 2, .QtaMaxVariantiInVendita = 2}
        Dim d As New EvBox.frmVariantiRigaVendita(oConn, oArt, f.Documento, 10, False, True, "", 2)
        ' The dialog is shown modeless, so the test can click it directly without a timer.
        ' Activation is raised by hand to load its variant buttons, and the caller owns and
        ' disposes it.
        d.Show()
        Ui012.Invoke(d, "OnActivated", EventArgs.Empty)
        Return d
    End Function

    ''' <summary>Two variants asked for, with stock tracking on: the first touch of variant 9402 counts one on its button and
    ''' leaves the dialog open; the second closes it with both picks.</summary>
    <Fact>
    Public Sub TwoVariantsAskedWithStockTrackingTakeTwoPicks()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        TeConLimone(oConn, pc)
        Dim f = Till013.Open(oConn, pc)
        Try
            Using d = TwoVariantsDialog(oConn, f)
                ' The variant button for 9402 (the lemon) is looked up among the loaded buttons.
                Dim b = Ui012.Find(Of EvBox.clsButtonVariantiRigaVendita)(d, Function(x) x.Articolo IsNot Nothing AndAlso x.Articolo.IdArticolo = 9402)
                Ui012.Invoke(b, "OnClick", EventArgs.Empty)
                ' One pick of two required leaves the dialog without a result.
                Assert.Equal(DialogResult.None, d.DialogResult)
                ' The button counts its own picks; Qta 1 shows the first one.
                Assert.Equal(1D, b.Qta)
                Ui012.Invoke(b, "OnClick", EventArgs.Empty)
                ' The second pick reaches QtaMax 2, so the dialog closes itself with OK and holds
                ' two selections of the same variant.
                Assert.Equal(DialogResult.OK, d.DialogResult)
                Assert.Equal(2, d.VariantiSelected.Count)
            End Using
        Finally
            Till013.CloseTill(f)
        End Try
        oConn.Close()
    End Sub

    ''' <summary>The same dialog with variant 9402 kept in stock (5 in warehouse 1, category 2): its pick books one piece for
    ''' the sale, and abandoning the dialog hands it back.</summary>
    <Fact>
    Public Sub AbandonedVariantPickHandsItsStockBack()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        TeConLimone(oConn, pc)
        ' Clears booked and actual stock for the variant, then stores 5 pieces in category 2 for
        ' party 1.
        Exec(oConn, pc, "delete from GIACENZE_IMPEGNATE where IDARTICOLO = 9402", "delete from GIACENZE where IDARTICOLO = 9402",
             "insert into GIACENZE (IDGIACENZA, IDARTICOLO, IDSERIALE, IDANAGRAFICA, IDCAT_GIACENZA, QTA, IDMOV_ENT, IDMOV_USC, IDSTATO) values (9407, 9402, 0, 1, 2, 5, 0, 0, 1)")
        ' NVL turns "no booked rows" into 0, so the same query checks both the booked and the
        ' released state.
        Dim cBooked As String = "select NVL(SUM(QTA), 0) from GIACENZE_IMPEGNATE where IDARTICOLO = 9402"
        Dim f = Till013.Open(oConn, pc)
        Try
            Using d = TwoVariantsDialog(oConn, f)
                Dim b = Ui012.Find(Of EvBox.clsButtonVariantiRigaVendita)(d, Function(x) x.Articolo IsNot Nothing AndAlso x.Articolo.IdArticolo = 9402)
                ' The button's own article is switched to stock tracking with a sale outgoing
                ' type, so that the pick books stock; this is in memory only, not in the database.
                b.Articolo.TipoGiacenza = New clsTipoGiacenza(clsTipoGiacenza.DefTipiGiacenza.STOCK)
                b.Articolo.TipoCausaleUsc = New clsTipoCausale(2, "VENDITA", "U", "N", "A")
                Ui012.Invoke(b, "OnClick", EventArgs.Empty)
                ' One pick books exactly one piece.
                Assert.Equal(1D, CDec(Db009.Scalar(oConn, cBooked)))
                ' Abandoning through the Abort button must release every piece booked by the
                ' dialog.
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(d, Function(x) x.Name = "btnAbort").PerformClick()
                Assert.Equal(DialogResult.Abort, d.DialogResult)
                Assert.Equal(0D, CDec(Db009.Scalar(oConn, cBooked)))
            End Using
        Finally
            Till013.CloseTill(f)
            ' Both stock tables are cleaned up whatever the outcome.
            Exec(oConn, pc, "delete from GIACENZE_IMPEGNATE where IDARTICOLO = 9402", "delete from GIACENZE where IDARTICOLO = 9402")
        End Try
        oConn.Close()
    End Sub

    ''' <summary>An employee discount left blank in the general properties (PERC_SCONTO_DIPENDENTI with no value) counts
    ''' as none: SCONTO still opens the discount dialog of the workstation's PERC_MAX_SCONTO_DOCUMENTO 20.</summary>
    <Fact>
    Public Sub BlankEmployeeDiscountStillOpensTheDiscountDialog()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' The property row exists but has a NULL value, which is different from having no row at
        ' all.
        Exec(oConn, pc, "delete from PROPRIETA_GENERALI where PROPRIETA = 'PERC_SCONTO_DIPENDENTI'",
             "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('PERC_SCONTO_DIPENDENTI', NULL)")
        Try
            ' Reuses the discount test as-is, so the same 10% → 2.25 result must hold with the
            ' blank property present.
            DiscountDialogDiscountsTheReceipt()
        Finally
            ' The property row is removed and the connection closed even when the inner test
            ' fails.
            Exec(oConn, pc, "delete from PROPRIETA_GENERALI where PROPRIETA = 'PERC_SCONTO_DIPENDENTI'")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The discount dialog opened again on a receipt discounted by 10% shows that 10%: confirmed untouched, the
    ''' receipt keeps its discount.</summary>
    <Fact>
    Public Sub DiscountDialogReopenedKeepsTheReceiptDiscount()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Exec(oConn, pc, "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'PERC_MAX_SCONTO_DOCUMENTO'",
             "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'PERC_MAX_SCONTO_DOCUMENTO', '20')")
        Dim msgs As New List(Of String)
        ' Counts dialog openings, so the test can act differently on the first one and prove that
        ' a second one happened.
        Dim nShown As Integer = 0
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Dim tmrM = OnForm("frmBoxMenu", Sub(d) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(d, Function(b) b.Text = "Sconto Libero").PerformClick())
        Dim tmrS = OnForm("frmSconto", Sub(d)
                                           nShown += 1
                                           ' The 10% preset is pressed only the first time; on the
                                           ' second opening the dialog is just confirmed, so its
                                           ' preset value must already be 10%.
                                           If nShown = 1 Then Ui012.Invoke(Ui012.Find(Of EvBox.clsNumberButtonSconto)(d, Function(b) "10%".Equals(b.Tag)), "OnClick", EventArgs.Empty)
                                           Ui012.Invoke(d, "btnOK_Click", Nothing, Nothing)
                                       End Sub)
        Try
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                Till013.PressArticleKey(f)
                Ui012.Invoke(Till013.TillCtl(f, "btnSconto"), "OnClick", EventArgs.Empty)
                Till013.Pump(3)
                Assert.Equal(10D, f.Documento.PercSconto)
                Ui012.Invoke(Till013.TillCtl(f, "btnSconto"), "OnClick", EventArgs.Empty)
                Till013.Pump(3)
                ' Two openings confirm that the second SCONTO really reached the dialog.
                Assert.Equal(2, nShown)
                Assert.Equal(10D, f.Documento.PercSconto)
                ' The discount is not applied twice: it stays 10%, and the amount stays 2.25
                ' rather than 2.25 × 0.9.
                Assert.Equal(2.25D, f.Documento.ImportoScontato)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrM.Stop() : tmrS.Stop()
            Exec(oConn, pc, "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'PERC_MAX_SCONTO_DOCUMENTO'")
        End Try
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>A row whose price list allows a 100% discount: on the row's discount dialog, in amount mode, 1 . 7 then 3
    ''' replaces the tenths, so the row is discounted by 1.30 (not 2.30).</summary>
    <Fact>
    Public Sub RowDiscountTypedWithTenthsReplacesTheTenths()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' With no document discount limit on the workstation, SCONTO leads to the row's discount
        ' dialog instead of the receipt's.
        Exec(oConn, pc, "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'PERC_MAX_SCONTO_DOCUMENTO'")
        Dim msgs As New List(Of String)
        Dim lShown As Boolean = False
        ' Stays 0 until the row's price list is found, so the cleanup only runs once there is
        ' something to remove.
        Dim nIdListino As Long = 0
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Dim tmrM = OnForm("frmBoxMenu", Sub(d) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(d, Function(b) b.Text = "Sconto Libero").PerformClick())
        Dim tmrS = OnForm("frmSconto", Sub(d)
                                           lShown = True
                                           ' Switches the dialog to amount mode before the keys
                                           ' are typed.
                                           Ui012.Invoke(d, "btnVal_Click", Nothing, Nothing)
                                           ' Trace: 1 → 1, "." → 1., 7 → 1.7, and 3 replaces the
                                           ' tenth, giving 1.3, not 1.73.
                                           For Each k In {"1", ".", "7", "3"}
                                               Ui012.Invoke(Ui012.Find(Of EvBox.clsNumberButtonSconto)(d, Function(b) k.Equals(b.Tag)), "OnClick", EventArgs.Empty)
                                           Next
                                           Ui012.Invoke(d, "btnOK_Click", Nothing, Nothing)
                                       End Sub)
        Try
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                Till013.PressArticleKey(f)
                Dim oRiga As clsRigaDocumento = f.Documento.Righe(1)
                ' The price list is found from the row's price id, so the discount is tied to the
                ' price list actually used by the sale.
                nIdListino = CLng(Db009.Scalar(oConn, "select IDLISTINO from LISTINO where IDPREZZO = " & oRiga.Listino.IdPrezzo.ToString))
                ' The 100% allowance lets a 1.30 discount on the row be accepted. The commit makes
                ' the new row persist before SCONTO is pressed.
                Exec(oConn, pc, "delete from SCONTI_LISTINO where IDLISTINO = " & nIdListino.ToString,
                     "insert into SCONTI_LISTINO (IDLISTINO, PERC_SCONTO) values (" & nIdListino.ToString & ", 100)", "commit")
                Ui012.Invoke(Till013.TillCtl(f, "btnSconto"), "OnClick", EventArgs.Empty)
                Till013.Pump(3)
                Assert.True(lShown)
                ' The row discount equals the typed amount, 1.30.
                Assert.Equal(1.3D, oRiga.ValSconto)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrM.Stop() : tmrS.Stop()
            ' Removed and committed only if the price list was found.
            If nIdListino > 0 Then Exec(oConn, pc, "delete from SCONTI_LISTINO where IDLISTINO = " & nIdListino.ToString, "commit")
        End Try
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>The till's favourites (ApriPreferiti, frmPreferitiBox): after sorting them by name, touching a favourite still
    ''' picks it, and it is sold on the receipt.</summary>
    <Fact>
    Public Sub FavouriteSortedByNameIsStillPickedAndSold()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim msgs As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Dim lTouched As Boolean = False
        Dim tmr = OnForm("frmPreferitiBox", Sub(d)
                                                ' Later ticks abort the form if it is still open, so
                                                ' a failed pick cannot leave the modal form blocking
                                                ' the test.
                                                If lTouched Then d.DialogResult = DialogResult.Abort : Exit Sub
                                                lTouched = True
                                                ' Sorts by name first, so the pick is made on the
                                                ' buttons rebuilt by the sort.
                                                Ui012.Invoke(d, "btnArtOrdName_Click", d, EventArgs.Empty)
                                                ' The favourite's article is read by reflection from
                                                ' the button's public Articolo field, and only
                                                ' buttons inside the favourites panel are
                                                ' considered.
                                                Dim b = Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(d, Function(x) x.Parent IsNot Nothing AndAlso x.Parent.Name = "pnlScrollArticolipreferiti" AndAlso CType(x.GetType.GetField("Articolo").GetValue(x), clsArticolo).IdArticolo = 9101)
                                                b.PerformClick()
                                            End Sub)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                ' Waits up to 20 seconds for the background loading of favourites to finish, so
                ' the favourite added next is not overwritten by it.
                f.oThreadLoadPreferiti.Join(20000)
                ' Article 9101 is added to the favourites so the dialog has a known entry.
                f.AddNewArticoloPreferito(9101)
                Ui012.Invoke(f, "ApriPreferiti")
                Till013.Pump(3)
                Assert.True(lTouched)
                ' Exactly one row means the touch sold the article once.
                Assert.Equal(1, f.Documento.Righe.Count)
                Assert.Equal(9101L, CType(f.Documento.Righe(1), clsRigaDocumento).Articolo.IdArticolo)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrBox.Stop()
        End Try
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>The menu proposal (frmProposizioneMenu, as the till shows it) for two products: touching a component of
    ''' the second product's menu chooses that menu.</summary>
    <Fact>
    Public Sub AMenuProposedForTwoProductsIsChosenByTouch()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oMenus As New Collection
        ' Two menus, 9411 and 9412, each with one component whose id is n + 10.
        For Each n In {9411L, 9412L}
            Dim m As New EvBox.usrTastieraBox.clsItemMenuProposto(n, 1, "MENU " & n, "M")
            m.Items.Add(New EvBox.usrTastieraBox.clsItemMenuProposto(n + 10, "PANINO " & n, "P"))
            oMenus.Add(m)
        Next
        Dim oErr As Exception = Nothing, nTicks As Integer = 0
        Dim tmr = OnForm("frmProposizioneMenu", Sub(d)
                                                    nTicks += 1
                                                    ' At 150 ms, 60 ticks is about 9 seconds before the
                                                    ' dialog is aborted.
                                                    If nTicks > 60 Then d.DialogResult = DialogResult.Abort
                                                    Dim l = Ui012.Find(Of Label)(d, Function(x) x.Text = "MENU 9412")
                                                    ' Waits until the 9412 menu label exists and the
                                                    ' tick is not running inside Ui012's own message
                                                    ' pumping.
                                                    If l Is Nothing OrElse Ui012.InsideDoEvents() Then Exit Sub
                                                    ' The menu's button is looked for under the label's
                                                    ' grandparent, i.e. within the same menu's block.
                                                    Dim b = Ui012.Find(Of ClassiArticolo.clsButtonNode)(l.Parent.Parent)
                                                    Try
                                                        Ui012.Invoke(b, "OnClick", EventArgs.Empty)
                                                    Catch ex As Exception
                                                        ' An exception inside the tick is captured and the
                                                        ' dialog aborted, so the failure reaches the Assert
                                                        ' after ShowDialog returns.
                                                        oErr = ex : d.DialogResult = DialogResult.Abort
                                                    End Try
                                                End Sub)
        Using f As New EvBox.frmProposizioneMenu(oMenus, New clsDocumento(oConn), oConn)
            Try
                ' ShowDialog runs the modal loop that lets the timer's ticks fire.
                f.ShowDialog()
            Finally
                tmr.Stop()
            End Try
            Assert.Null(oErr)
            ' The menu chosen must be that of the second product, whose component was touched.
            Assert.Equal(9412L, f.MenuSelected.IdProdotto)
        End Using
        oConn.Close()
    End Sub

    ''' <summary>The till's stock check (CheckGiacenzaXXX) of a stock article with no unit scale, asked for more than it
    ''' holds: the shortage window shows the article, then the cashier is asked whether to go on, and Yes lets it through.</summary>
    <Fact>
    Public Sub ShortageOfAnArticleWithoutUnitScaleIsShownAndAsked()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim msgs As New List(Of String), cShown As String = Nothing
        ' Every message box is answered Yes, which is the answer that lets the shortage through.
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes, msgs)
        ' Records the shortage window's title, then closes it with Abort so the check can go on to
        ' its question.
        Dim tmr = OnForm("frmViewCheckGiacenzaLorlaVio", Sub(d)
                                                             cShown = Ui012.Find(Of Label)(d, Function(l) l.Name = "lblTitle").Text
                                                             d.DialogResult = DialogResult.Abort
                                                         End Sub)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Dim oArt As New clsArticolo(9101, oConn)
                ' The unit scale is cleared and the article set to stock tracking, so the check
                ' runs with no scale.
                oArt.ScalaUdm = Nothing
                oArt.TipoGiacenza = New clsTipoGiacenza(clsTipoGiacenza.DefTipiGiacenza.STOCK)
                oArt.TipoCausaleUsc = New clsTipoCausale(2, "VENDITA", "U", "N", "A")
                ' A quantity of 100000 exceeds the stock held. The private check is invoked by
                ' name, and its True result means the sale may go on.
                Assert.True(CBool(Ui012.Invoke(f, "CheckGiacenzaXXX", oArt, 100000D, Nothing)))
                Assert.Equal(oArt.Nome, cShown)
                ' The "go on anyway" question must have been asked; no assertion requires the
                ' message list to be empty here, because a question is expected.
                Assert.Contains(msgs, Function(m) m.Contains("Procedere comunque"))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrBox.Stop()
        End Try
        oConn.Close()
    End Sub

End Class
