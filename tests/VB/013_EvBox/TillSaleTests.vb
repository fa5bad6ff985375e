' Runs full till sales against a live database and checks the form's state, the printed receipt
' text and the saved rows. Setup writes the fixture rows: a keyboard with one key for article
' 9101, three payment methods, a printer bound only to document type 10, and the station's payment
' list. Open builds and activates the form, and the other helpers press keys, calculator buttons
' and payment buttons by reaching the form's controls through reflection. Forms timers started
' before the form opens tick inside modal message loops, so they can read and close the dialogs a
' sale raises without blocking the test. Each test runs Setup, starts its timers, then Open, acts,
' and finally calls CloseTill and stops the timers in nested Finally blocks.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

''' <summary>The till in CASSA mode on this workstation, as mdlMainBox opens it: keyboard 9130 with a key for test article 9101,
''' the DEMO FISCALE printer 9140 for receipts, payment methods 9141 cash, 9142 card, 9143 coupon.</summary>
Public Module Till013

    Public Function Setup(oConn As IConnection) As ClassiInterfaccia.ClientPC
        ' Runs before the keyboard rows are written, because node 2 below refers to article 9101.
        Db009.ArticoloDiProva(oConn)
        Dim pc As New ClassiInterfaccia.ClientPC(oConn) With {.ClientCrypted = False, .TypeClientRefMode = ClassiInterfaccia.ClientPC.ClientReferenceMode.NoReference}
        ' Login is asserted before ClientID is read for the :pID parameter, which scopes the
        ' station rows written below.
        Assert.True(pc.Login())
        Dim p As New clsParameters(":pID", pc.ClientID)
        ' Each fixed id is deleted before it is inserted, so a rerun on a database left by an
        ' earlier run hits no duplicate keys. Node 1 is the root (parent 0), and node 2 is the key
        ' under it, of type 3 for article 9101. Promotions on category 9100 or article 9101 are
        ' disabled so the key sells at the plain 2.50. Fraction row 1 at 100% gives each method
        ' one due date for the whole amount. Printer bindings for types 2, 16 and 18 are removed,
        ' so only type 10 has a printer.
        For Each cSql In {"delete from NODI_TASTIERA where IDTASTIERA = 9130", "delete from TASTIERE where IDTASTIERA = 9130",
                          "insert into TASTIERE (IDTASTIERA, DESCR, TIPO, SCREEN_WIDTH, SCREEN_HEIGHT, SCREEN_MODE) values (9130, 'TASTIERA PROVA CASSA', 0, 0, 0, 0)",
                          "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO, AUTOSIZE, BACKCOLOR, FORECOLOR, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_UNDERLINE, FONT_ITALIC, TEXT_ALIGN, IMAGE_ALIGN, TEXT_IMAGE_RELATION, TOP, LEFT, WIDTH, HEIGHT, BACKGROUND_IMAGE_LAYOUT, GRID_WIDTH, IMAGE_ENABLED) values (9130, 1, 0, 'Root', 0, 0, 0, -1250856, -16777216, 'DejaVu Sans', 9, 1, 0, 0, 32, 32, 0, 0, 0, 75, 40, 1, 0, 0)",
                          "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO, AUTOSIZE, BACKCOLOR, FORECOLOR, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_UNDERLINE, FONT_ITALIC, TEXT_ALIGN, IMAGE_ALIGN, TEXT_IMAGE_RELATION, TOP, LEFT, WIDTH, HEIGHT, BACKGROUND_IMAGE_LAYOUT, GRID_WIDTH, IMAGE_ENABLED) values (9130, 2, 1, 'ACQUA', 3, 9101, 0, -1250856, -16777216, 'DejaVu Sans', 9, 1, 0, 0, 32, 32, 0, 0, 0, 75, 40, 1, 0, 0)",
                          "update PROMO_NOMI set ENABLED = 0 where IDPROMO in (select IDPROMO from PROMO_DETTAGLI where IDCATEGORIA = 9100 or IDARTICOLO = 9101)",
                          "delete from MOD_PAG where IDMOD_PAG in (9141, 9142, 9143)",
                          "insert into MOD_PAG (IDMOD_PAG, DESCR, TIPO, PERCENTUALE, IDSTATO) values (9141, 'CONTANTI CASSA', 'C', 0, 0)",
                          "insert into MOD_PAG (IDMOD_PAG, DESCR, TIPO, PERCENTUALE, IDSTATO) values (9142, 'CARTA DI CREDITO', 'V', 0, 0)",
                          "insert into MOD_PAG (IDMOD_PAG, DESCR, TIPO, PERCENTUALE, IDSTATO) values (9143, 'COUPON', 'X', 0, 0)",
                          "delete from FRAZIONI_COND_PAG where IDMOD_PAG in (9141, 9142, 9143)",
                          "insert into FRAZIONI_COND_PAG (IDCOND_PAG, RIGA, IDMOD_PAG, TIPO_SCADENZA, GIORNI, PERC, FINE_MESE) select 1, 1, IDMOD_PAG, 'S', 0, 100, 0 from MOD_PAG where IDMOD_PAG in (9141, 9142, 9143)",
                          "delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = :pID and IDTIP_DOC in (2, 10, 16, 18)",
                          "delete from STAMPANTI where IDPRINT = 9140",
                          "insert into STAMPANTI (IDPRINT, NOME, TIPO, MODELLO) values (9140, 'Cassa 013', 'FS', 'DEMO FISCALE')",
                          "insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT, DATA_INS, DATA_AGG) values (:pID, 10, 9140, SYSDATE, SYSDATE)",
                          "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'MODALITA_PAGAMENTO_PREVISTE'",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'MODALITA_PAGAMENTO_PREVISTE', '9141,9142,9143')"}
            ' Only statements that name :pID get the parameter set; the rest run without
            ' parameters.
            If cSql.Contains(":pID") Then oConn.ExecuteNonQuery(cSql, p) Else oConn.ExecuteNonQuery(cSql)
        Next
        ' Called after the fixture rows change, and OnePaymentIsSpreadOverTwoDueDates calls it
        ' again after editing FRAZIONI_COND_PAG, so it follows each change to shared setup data.
        clsSingletonCollection.Reset()
        Return pc
    End Function

    ''' <summary>The workstation as mdlMainBox logs it in, reading its properties afresh.</summary>
    Public Function NewPc(oConn As IConnection) As ClassiInterfaccia.ClientPC
        ' Uses the same settings as Setup but is not logged in; Open logs it in. Tests that change
        ' a station property after Setup use it instead of the instance Setup returned.
        Return New ClassiInterfaccia.ClientPC(oConn) With {.ClientCrypted = False, .TypeClientRefMode = ClassiInterfaccia.ClientPC.ClientReferenceMode.NoReference}
    End Function

    ''' <summary>Opens the till as mdlMainBox does (with the operator its login gives) and gives it its first activation.</summary>
    Public Function Open(oConn As IConnection, pc As ClassiInterfaccia.ClientPC, Optional oOperatore As EvBox.clsOperatoreBox = Nothing) As EvBox.frmBoxBar
        ' Open always logs in, so it also works for an instance from NewPc that has never logged
        ' in.
        Assert.True(pc.Login())
        ' Both members are reached through their type names, so they are shared state. They are
        ' reset before each form is built so nothing from an earlier till in the same test process
        ' carries over.
        ClassiArticolo.clsStopThreadTastiera.StopThreads = False
        EvBox.clsBufferedVariantiArticoliInVendita.ResetBuffers()
        ' Keyboard 9130 is the one Setup writes. When oOperatore is Nothing, the till gets
        ' whatever operator the login gives.
        Dim f As New EvBox.frmBoxBar(oConn, "evolution", pc, 9130, oOperatore)
        f.Show()
        ' Pump(10) then allows about half a second of message processing for the activation work
        ' to finish before the caller acts.
        Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
        Pump(10)
        Return f
    End Function

    ''' <summary>A control of the till by its designer name (WithEvents fields are properties).</summary>
    Public Function TillCtl(f As Object, cName As String) As Object
        ' The flags find both public and non-public instance properties. If no property has that
        ' name, GetProperty returns Nothing and the GetValue call throws instead of returning
        ' Nothing.
        Return f.GetType.GetProperty(cName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(f)
    End Function

    ''' <summary>Presses the keyboard key of article 9101, as a touch on it does.</summary>
    Public Sub PressArticleKey(f As EvBox.frmBoxBar)
        ' The key is found by what its node holds (an article node for 9101), not by its text or
        ' position.
        Dim b = Ui012.Find(Of clsButtonNode)(f, Function(x) x.Node IsNot Nothing AndAlso x.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo AndAlso x.Node.Articolo.IdArticolo = 9101)
        ' A single left click at (5, 5) falls inside the 75×40 key that Setup defines.
        Ui012.Invoke(b, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Pump(3)
    End Sub

    ''' <summary>Presses the calculator keys, one character a key ("3", "*", "CANC", "=").</summary>
    Public Sub Calc(f As EvBox.frmBoxBar, ParamArray keys() As String)
        ' TillCtl returns Object, and it is converted to Control here by late binding.
        Dim oCalc As Control = TillCtl(f, "usrCALC")
        For Each k In keys
            ' Each calculator button is found by its Tag text. The keys passed in must match those
            ' tags exactly, for example "CANC" rather than a caption.
            Ui012.Invoke(Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(oCalc, Function(b) b.Tag IsNot Nothing AndAlso b.Tag.ToString = k), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Pump(1)
        Next
    End Sub

    ''' <summary>EMETTI, then the payment method's button on the payment panel.</summary>
    Public Sub EmitAndChoose(f As EvBox.frmBoxBar, cModPag As String)
        ' The emit routine is called directly rather than through a click on btnEMETTI. This does
        ' not depend on the button being enabled, which QuantityFromCalculatorAndRowRemoval checks
        ' on its own.
        f.ExecuteBtnEMETTI()
        Pump(3)
        Choose(f, cModPag)
    End Sub

    Public Sub Choose(f As EvBox.frmBoxBar, cModPag As String)
        ' The button is matched by its text, so cModPag must equal a MOD_PAG DESCR that Setup
        ' writes, such as "CONTANTI CASSA".
        Ui012.Find(Of Button)(TillCtl(f, "UsrModPag"), Function(x) x.Text = cModPag).PerformClick()
        Pump(3)
    End Sub

    ''' <summary>The amount tendered on the calculator, confirmed with EMETTI.</summary>
    Public Sub Tender(f As EvBox.frmBoxBar, nImporto As Decimal)
        Dim oCalc As Object = TillCtl(f, "usrCALC")
        ' SetValue is called late-bound on the calculator, so the amount goes in without pressing
        ' digit keys. The second EMETTI then confirms it as the amount tendered for the chosen
        ' method.
        oCalc.SetValue(nImporto)
        f.ExecuteBtnEMETTI()
        ' The longer pump gives time for the save and the printing. During that time the timers
        ' from ReadReceipts or AnswerBoxes can close any dialog the payment opens.
        Pump(10)
    End Sub

    Public Function Scalar(oConn As IConnection, cSql As String, nIdDoc As Long) As Object
        ' The query text must use the :pIDDOC parameter name, which is the only one bound here.
        Return Db009.Scalar(oConn, cSql, New clsParameters(":pIDDOC", nIdDoc))
    End Function

    ''' <summary>Closes the plain message boxes a printer driver raises (Mono's MessageBoxForm), keeping their texts.</summary>
    Public Function CloseSystemBoxes(messages As List(Of String)) As Timer
        ' The form is matched by its type name as a string, since that type is not referenced
        ' here. Each message is recorded as "caption: texts" before the form is closed. The caller
        ' must stop the returned timer.
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Ui012.OpenFormsNow().Where(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm").ToList
                                     messages.Add(f.Text & ": " & String.Join(" ", Texts(f)))
                                     f.Close()
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>Closes the till as its exit button does (CloseActivities), then releases it.</summary>
    Public Sub CloseTill(f As EvBox.frmBoxBar)
        ' True is passed to the form's own close routine, and Pump lets that work finish before
        ' Dispose releases the form.
        Ui012.Invoke(f, "CloseActivities", True)
        Pump(2)
        f.Dispose()
    End Sub

    Public Sub Pump(n As Integer)
        ' Each round runs DoEvents and then sleeps 50 ms, so n = 10 gives about 500 ms in which
        ' posted messages and timer ticks are handled.
        For i = 1 To n : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
    End Sub

    ''' <summary>Closes each receipt the DEMO FISCALE printer shows, keeping its lines.</summary>
    Public Function ReadReceipts(receipts As List(Of String)) As Timer
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 ' Setting DialogResult on a modal form shown with ShowDialog
                                 ' closes it. The sale can then go on while the receipt text stays
                                 ' in the list.
                                 For Each f In Application.OpenForms.OfType(Of Printers.frmDemoPrinter).Where(Function(x) x.Visible).ToList
                                     ' The lines are joined with line feeds, so a test's regex can
                                     ' match a single printed line such as "RESTO +2\.50".
                                     receipts.Add(String.Join(vbLf, Texts(f)))
                                     f.DialogResult = DialogResult.OK
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>
    ''' Walks depth first, adding each control's text before the texts of its children and skipping
    ''' empty texts. The control passed in adds only its children's texts, not its own.
    ''' </summary>
    Private Function Texts(c As Control) As List(Of String)
        Dim l As New List(Of String)
        For Each x As Control In c.Controls
            If x.Text <> "" Then l.Add(x.Text)
            l.AddRange(Texts(x))
        Next
        Return l
    End Function

End Module

''' <summary>
''' xUnit does not run tests of the same collection in parallel. These tests rewrite the same
''' fixture rows, such as printer 9140 and the station properties, and they share form state.
''' </summary>
<Collection("WinForms")>
Public Class TillSaleTests

    ''' <summary>A key adds the article; EMETTI, cash and 5.00 tendered close the receipt on the DEMO FISCALE printer with 2.50 change.</summary>
    <Fact>
    Public Sub KeySaleInCashPrintsReceiptWithChange()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim msgs As New List(Of String), receipts As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrR = Till013.ReadReceipts(receipts)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                ' Price 2.50 with no discount, since Setup disabled the promotions on the article.
                Assert.Equal(2.5D, f.Documento.ImportoScontato)
                Till013.EmitAndChoose(f, "CONTANTI CASSA")
                ' Read before tendering, because after a completed sale the document's IdDoc reads
                ' 0, as the next assert checks.
                Dim nIdDoc As Long = f.Documento.IdDoc
                Till013.Tender(f, 5D)
                Assert.Equal(0L, f.Documento.IdDoc)
                Assert.Equal(1, receipts.Count)
                Assert.Matches("1 ACQUA FRIZZANTE x 1 +2\.50", receipts(0))
                Assert.Matches("CONTANTI CASSA +5\.00", receipts(0))
                Assert.Matches("RESTO +2\.50", receipts(0))
                ' One row comes back because Setup's single 100% fraction makes one due date. The
                ' expected text reads as document type 10, a due amount of 2.5, method 9141, 5
                ' paid and 2.5 change, which is 5.00 − 2.50.
                Assert.Equal("10|2.5|9141|5|2.5", Till013.Scalar(oConn, "select D.IDTIP_DOC || '|' || S.IMPORTO || '|' || P.IDMOD_PAG || '|' || P.IMPORTO_PAGATO || '|' || P.RESTO " &
                                                              "from DOCUMENTI D, SCADENZE S, PAGAMENTI P where D.IDDOC = :pIDDOC and S.IDDOC = D.IDDOC and P.IDSCAD = S.IDSCAD", nIdDoc))
                ' A counter row shows that the document was given a number when it was closed.
                Assert.NotNull(Till013.Scalar(oConn, "select CONTATORE from CONTATORI_DOCUMENTI where IDDOC = :pIDDOC", nIdDoc))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrR.Stop()
        End Try
        ' Checked after the timers stop, so a message box that was answered OK during the sale
        ' still fails the test.
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>Keyboard 9130 with four keys at four places (ACQUA at 0,0 and articles 9561..9563 at 170,10, 10,60 and 170,60, as the
    ''' keyboard designer saves them): each key stands at its place in the key panel, and a touch there adds its own article.</summary>
    <Fact>
    Public Sub KeysStandWhereTheKeyboardPutsThem()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' The first entry is the ACQUA key Setup already writes at (0, 0), so only the other three
        ' are created below.
        Dim keys As New Dictionary(Of Long, Drawing.Point) From {{9101, New Drawing.Point(0, 0)}, {9561, New Drawing.Point(170, 10)}, {9562, New Drawing.Point(10, 60)}, {9563, New Drawing.Point(170, 60)}}
        For Each k In keys.Keys.Skip(1)
            ' Each extra article gets a price list with a price of 1 (taxable 0.82 plus VAT 0.18)
            ' and a key under root node 1. In the format, {1} is X and {2} is Y, and the key
            ' statement puts {2} into TOP and {1} into LEFT.
            For Each cSql In {"delete from LISTINO where IDLISTINO = {0}", "delete from LISTINI_ARTICOLI where IDARTICOLO = {0}", "delete from ARTICOLI where IDARTICOLO = {0}",
                              "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values ({0}, 'TASTO {0}', 'TASTO {0}', 'T{0}', 1, 0, 9100, 1, 0, 0, 0, 0, 0)",
                              "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values ({0}, {0}, 0, 0, 0, 'EUR')",
                              "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values ({0}, {0}, 0, 1, 1, 0.82, 0.18, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                              "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO, AUTOSIZE, BACKCOLOR, FORECOLOR, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_UNDERLINE, FONT_ITALIC, TEXT_ALIGN, IMAGE_ALIGN, TEXT_IMAGE_RELATION, TOP, LEFT, WIDTH, HEIGHT, BACKGROUND_IMAGE_LAYOUT, GRID_WIDTH, IMAGE_ENABLED) values (9130, {0}, 1, 'TASTO {0}', 3, {0}, 0, -1250856, -16777216, 'DejaVu Sans', 9, 1, 0, 0, 32, 32, 0, {2}, {1}, 75, 40, 1, 0, 0)"}
                oConn.ExecuteNonQuery(String.Format(cSql, k, keys(k).X, keys(k).Y))
            Next
        Next
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Dim oPnl As Control = Till013.TillCtl(f, "usrTastieraBox").CurrentPanelPage
                For Each k In keys
                    ' The probe sits 5 pixels inside each key's top-left corner. For example, 9562
                    ' at (10, 60) is probed at (15, 65), which is inside its 75×40 bounds.
                    Dim b = oPnl.GetChildAtPoint(k.Value + New Drawing.Size(5, 5))
                    Assert.Equal(k.Key, CType(b, clsButtonNode).Node.Articolo.IdArticolo)
                    Ui012.Invoke(b, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    Till013.Pump(3)
                    ' Righe is indexed from 1, so Righe(Righe.Count) is the row the touch just
                    ' added.
                    Assert.Equal(k.Key, f.Documento.Righe(f.Documento.Righe.Count).Articolo.IdArticolo)
                Next
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop()
        End Try
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>A cash payment below the total leaves the receipt open with the rest due and the payment panel shown again; paying the rest prints it.</summary>
    <Fact>
    Public Sub PaymentBelowTotalKeepsReceiptOpen()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim msgs As New List(Of String), receipts As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrR = Till013.ReadReceipts(receipts)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Till013.EmitAndChoose(f, "CONTANTI CASSA")
                ' Read before the first payment so the same document can be checked after both
                ' payments.
                Dim nIdDoc As Long = f.Documento.IdDoc
                ' Tendering 1.00 against 2.50 leaves 1.50 due. The document stays open with the
                ' same IdDoc, nothing is printed, and the payment panel is shown again.
                Till013.Tender(f, 1D)
                Assert.Equal(nIdDoc, f.Documento.IdDoc)
                Assert.Equal(1.5D, f.Documento.Saldo)
                Assert.Empty(receipts)
                Assert.True(CType(Till013.TillCtl(f, "UsrModPag"), Control).Visible)
                Till013.Choose(f, "CONTANTI CASSA")
                Till013.Tender(f, 1.5D)
                Assert.Equal(1, receipts.Count)
                ' Two payments, 1.00 and 1.50, are saved against the single due date. count(*)
                ' comes back as a Decimal, so it is compared with 2D.
                Assert.Equal(2D, Till013.Scalar(oConn, "select count(*) from PAGAMENTI P, SCADENZE S where S.IDDOC = :pIDDOC and P.IDSCAD = S.IDSCAD", nIdDoc))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrR.Stop()
        End Try
        oConn.Close()
    End Sub

    ''' <summary>A card payment prints its own payment line and no change.</summary>
    <Fact>
    Public Sub CardPaymentPrintsCardLine()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim msgs As New List(Of String), receipts As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrR = Till013.ReadReceipts(receipts)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Till013.EmitAndChoose(f, "CARTA DI CREDITO")
                ' The exact total is tendered, so there is no change line to print, which the last
                ' assert checks.
                Till013.Tender(f, 2.5D)
                Assert.Equal(1, receipts.Count)
                Assert.Matches("CARTA DI CREDITO +2\.50", receipts(0))
                Assert.DoesNotMatch("RESTO", receipts(0))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrR.Stop()
        End Try
        oConn.Close()
    End Sub

    ''' <summary>3 and * on the calculator sell three pieces with one key; a selected row goes with CANC, and the empty receipt cannot be emitted.</summary>
    <Fact>
    Public Sub QuantityFromCalculatorAndRowRemoval()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Dim btnEmetti As Control = Till013.TillCtl(f, "btnEMETTI")
                ' EMETTI is disabled while the receipt has no rows.
                Assert.False(btnEmetti.Enabled)
                ' Quantity 3 is entered before the key, so one press makes a single row of 3: 3 ×
                ' 2.50 = 7.50.
                Till013.Calc(f, "3", "*")
                Till013.PressArticleKey(f)
                Assert.Equal(3D, f.Documento.Righe(1).Qta)
                Assert.Equal(7.5D, f.Documento.ImportoScontato)
                Assert.True(btnEmetti.Enabled)
                Dim oView As Object = Till013.TillCtl(f, "usrViewScontrino")
                ' The row is selected late-bound on the receipt view, so CANC acts on that row.
                ' Removing the only row empties the receipt and disables EMETTI again.
                oView.SelectViewRigaScontrino(f.Documento.Righe(1))
                Till013.Calc(f, "CANC")
                Assert.Equal(0, f.Documento.Righe.Count)
                Assert.False(btnEmetti.Enabled)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop()
        End Try
        oConn.Close()
    End Sub

    ''' <summary>A bar code read in the bar code panel sells the article that DECODE_ARTICOLI names for it.</summary>
    <Fact>
    Public Sub BarcodeSellsTheArticle()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim p As New clsParameters(":pID", pc.ClientID)
        ' Maps the bar code to article 9101 and turns on the bar code panel for this station. The
        ' property row is removed in Finally, so later tests open without that panel.
        For Each cSql In {"delete from DECODE_ARTICOLI where IDARTICOLO = 9101",
                          "insert into DECODE_ARTICOLI (IDARTICOLO, IDANAGRAFICA, COD_EXTERN, BAR_CODE) values (9101, 0, 'ACQ50', '8009101000017')",
                          "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'BAR_CODE_CASSA'",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'BAR_CODE_CASSA', 'BARCODE_CASSA_FORM')"}
            If cSql.Contains(":pID") Then oConn.ExecuteNonQuery(cSql, p) Else oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            ' A fresh workstation is opened so the BAR_CODE_CASSA property just written is read.
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                Ui012.Invoke(Till013.TillCtl(f, "btnBarCode"), "OnClick", EventArgs.Empty)
                ' The carriage return at the end is part of the text set into the box, together
                ' with the code.
                CType(Till013.TillCtl(f, "txtBarCode"), TextBox).Text = "8009101000017" & vbCr
                Till013.Pump(3)
                Assert.Equal(1, f.Documento.Righe.Count)
                Assert.Equal(9101L, f.Documento.Righe(1).Articolo.IdArticolo)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'BAR_CODE_CASSA'", p)
        End Try
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>With the workstation's fiscal printer unreachable (an EPSON FP TCP at an address where no printer answers) a key
    ''' adds nothing and the cashier is told the article cannot go on the receipt.</summary>
    <Fact>
    Public Sub PrinterErrorRefusesTheArticle()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' Switches printer 9140 to a network fiscal model at an address where no printer answers.
        ' Setup deletes and reinserts 9140, so the change does not reach the next test.
        oConn.ExecuteNonQuery("update STAMPANTI set TIPO = 'FR', MODELLO = 'EPSON FP TCP', PARAMETRI = 'IP=127.0.0.1:9' where IDPRINT = 9140")
        Dim msgs As New List(Of String)
        ' Message boxes from the driver go into the same list as the till's own messages, so the
        ' expected text can be found in either one.
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrS = Till013.CloseSystemBoxes(msgs)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Assert.Equal(0, f.Documento.Righe.Count)
                ' There is no Assert.Empty here, because an error message is the expected result.
                Assert.Contains("Impossibile aggiungere l'articolo allo scontrino.", String.Join("|", msgs))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop()
            tmrS.Stop()
        End Try
        oConn.Close()
    End Sub

    ''' <summary>With receipt and invoice printers set for the workstation, EMETTI asks which document to issue; choosing
    ''' the fiscal receipt (RICEVUTA) issues and numbers a RICEVUTA FISCALE (18) instead of a till receipt.</summary>
    <Fact>
    Public Sub ReceiptOrInvoiceChoice()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim p As New clsParameters(":pID", pc.ClientID)
        ' Binds types 2 and 18 only where TIPO_DOCUMENTO has them, and together with type 10 this
        ' makes EMETTI ask which document to issue. The bindings are deleted in Finally.
        oConn.ExecuteNonQuery("insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT, DATA_INS, DATA_AGG) select :pID, IDTIP_DOC, 9140, SYSDATE, SYSDATE from TIPO_DOCUMENTO where IDTIP_DOC in (2, 18)", p)
        Dim msgs As New List(Of String), receipts As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrR = Till013.ReadReceipts(receipts)
        Dim tmrC As New Timer With {.Interval = 150}
        AddHandler tmrC.Tick, Sub()
                                  For Each d In Application.OpenForms.OfType(Of EvBox.frmSelectTipoDocumentoDaStampare).Where(Function(x) x.Visible).ToList
                                      ' Answers every open choice dialog with the RICEVUTA button,
                                      ' by calling its click handler.
                                      Ui012.Invoke(d, "btnRICEVUTA_Click", Nothing, Nothing)
                                  Next
                              End Sub
        tmrC.Start()
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Till013.EmitAndChoose(f, "CONTANTI CASSA")
                Dim nIdDoc As Long = f.Documento.IdDoc
                ' The document has become type 18 by the time the payment panel is shown, before
                ' any payment is made.
                Assert.Equal(18L, f.Documento.TipoDocumento.IdTipoDocumento)
                Till013.Tender(f, 2.5D)
                Assert.Equal(1, receipts.Count)
                ' The column comes back as a Decimal, hence 18D.
                Assert.Equal(18D, Till013.Scalar(oConn, "select IDTIP_DOC from DOCUMENTI where IDDOC = :pIDDOC", nIdDoc))
                Assert.NotNull(Till013.Scalar(oConn, "select CONTATORE from CONTATORI_DOCUMENTI where IDDOC = :pIDDOC", nIdDoc))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrR.Stop() : tmrC.Stop()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = :pID and IDTIP_DOC in (2, 18)", p)
        End Try
        oConn.Close()
    End Sub

    ''' <summary>A promotion on the article (two pieces at 50%) is offered when the second piece is sold; applying it
    ''' marks the rows with the promotion and discounts them.</summary>
    <Fact>
    Public Sub PromotionIsOfferedAndApplied()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' Discount 9147 takes 50% off, group 1 needs a minimum quantity of 2, and its detail names
        ' article 9101. A start date of yesterday makes the promotion valid now.
        For Each cSql In {"delete from PROMO_GRUPPI where IDPROMO = 9146", "delete from PROMO_DETTAGLI where IDPROMO = 9146", "delete from PROMO_NOMI where IDPROMO = 9146",
                          "delete from CODICI_SCONTO where IDSCONTO = 9147",
                          "insert into CODICI_SCONTO (IDSCONTO, DESCR, PERC, FLAG_RIGHE, QTA_MIN, QTA_SCONTATA) values (9147, 'META PREZZO', 50, 0, 0, 0)",
                          "insert into PROMO_NOMI (IDPROMO, DESCR, ENABLED, INIZIO_VALIDITA) values (9146, 'PROMO ACQUA', 1, SYSDATE - 1)",
                          "insert into PROMO_GRUPPI (IDPROMO, GRUPPO_PROMO, QTA_MIN, IDSCONTO, MOD_CHECK_QTA_MIN, MOD_APPLICAZIONE_SCONTO) values (9146, 1, 2, 9147, 1, 7)",
                          "insert into PROMO_DETTAGLI (IDPROMO, GRUPPO_PROMO, IDCATEGORIA, IDARTICOLO) values (9146, 1, 0, 9101)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Dim lOffered As Boolean = False
        Dim tmrP As New Timer With {.Interval = 150}
        AddHandler tmrP.Tick, Sub()
                                  For Each d In Application.OpenForms.OfType(Of EvBox.frmPromoVendita).Where(Function(x) x.Visible).ToList
                                      ' Set from the timer tick, which runs on the UI thread
                                      ' during the pumps, and read after Pump(5).
                                      lOffered = True
                                      Ui012.Invoke(d, "btnApply_Click", Nothing, Nothing)
                                  Next
                              End Sub
        tmrP.Start()
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                ' The second press brings the quantity to the group minimum of 2, which is the
                ' case in which the offer dialog is expected.
                Till013.PressArticleKey(f)
                Till013.Pump(5)
                Assert.True(lOffered)
                Assert.True(f.Documento.Righe.Cast(Of clsRigaDocumento).All(Function(r) r.IdPromo = 9146))
                ' Two rows at 2.50 make 5.00, and 50% off leaves 2.50.
                Assert.Equal(2.5D, f.Documento.ImportoScontato)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrP.Stop()
            ' Disabled rather than deleted. Setup disables promotions on the article anyway, and
            ' the next run of this test deletes and recreates 9146.
            oConn.ExecuteNonQuery("update PROMO_NOMI set ENABLED = 0 where IDPROMO = 9146")
        End Try
        oConn.Close()
    End Sub

    ''' <summary>The station's payment list repeats an id (MODALITA_PAGAMENTO_PREVISTE '9141,9141,9142,9143'): the methods after the
    ''' repeated id are still offered on the payment panel.</summary>
    <Fact>
    Public Sub PaymentListWithRepeatedIdOffersEveryMethod()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' The repeated 9141 puts one id in the list twice. The new ClientPC on the next line reads
        ' the changed value.
        oConn.ExecuteNonQuery("update POSTAZIONI_PROPRIETA set VALORE = '9141,9141,9142,9143' where IDPOSTAZIONE = :pID and PROPRIETA = 'MODALITA_PAGAMENTO_PREVISTE'", New clsParameters(":pID", pc.ClientID))
        pc = Till013.NewPc(oConn)
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                f.ExecuteBtnEMETTI()
                Till013.Pump(3)
                For Each cModPag In {"CONTANTI CASSA", "CARTA DI CREDITO", "COUPON"}
                    ' Each method's button is looked up by its MOD_PAG description. Finding all
                    ' three shows the list was read past the repeated id.
                    Assert.NotNull(Ui012.Find(Of Button)(Till013.TillCtl(f, "UsrModPag"), Function(x) x.Text = cModPag))
                Next
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop()
        End Try
        oConn.Close()
    End Sub

    ''' <summary>Payment condition 1 in two due dates of 50% (1.25 and 1.25 for the 2.50 article): 2.00 tendered in cash pays 1.25 and 0.75,
    ''' so the receipt stays open with 0.50 due; paying it prints the receipt with 2.50 paid in all.</summary>
    <Fact>
    Public Sub OnePaymentIsSpreadOverTwoDueDates()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' Row 1 of condition 1 drops to 50% and row 2 adds another 50% for each method. The 2.50
        ' article therefore gets two due dates of 1.25 each, and Reset follows the change.
        oConn.ExecuteNonQuery("update FRAZIONI_COND_PAG set PERC = 50 where IDCOND_PAG = 1 and RIGA = 1")
        oConn.ExecuteNonQuery("insert into FRAZIONI_COND_PAG (IDCOND_PAG, RIGA, IDMOD_PAG, TIPO_SCADENZA, GIORNI, PERC, FINE_MESE) select 1, 2, IDMOD_PAG, 'S', 0, 50, 0 from MOD_PAG where IDMOD_PAG in (9141, 9142, 9143)")
        clsSingletonCollection.Reset()
        Dim msgs As New List(Of String), receipts As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrR = Till013.ReadReceipts(receipts)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Till013.EmitAndChoose(f, "CONTANTI CASSA")
                Dim nIdDoc As Long = f.Documento.IdDoc
                Assert.Equal(2, f.Documento.Scadenze.Count)
                ' 2.00 pays the first due date's 1.25 and 0.75 of the second, which leaves 0.50
                ' due.
                Till013.Tender(f, 2D)
                Assert.Equal(nIdDoc, f.Documento.IdDoc)
                Assert.Equal(0.5D, f.Documento.Saldo)
                Assert.Empty(receipts)
                Till013.Choose(f, "CONTANTI CASSA")
                Till013.Tender(f, 0.5D)
                Assert.Equal(1, receipts.Count)
                ' The sum of all payments, 1.25 + 0.75 + 0.50, equals the 2.50 total.
                Assert.Equal(2.5D, CDec(Till013.Scalar(oConn, "select sum(P.IMPORTO) from PAGAMENTI P, SCADENZE S where S.IDDOC = :pIDDOC and P.IDSCAD = S.IDSCAD", nIdDoc)))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrR.Stop()
            ' Restores condition 1 to a single 100% row. The PERC update matched row 1 of every
            ' method under condition 1, not only 9141 to 9143.
            oConn.ExecuteNonQuery("delete from FRAZIONI_COND_PAG where IDCOND_PAG = 1 and RIGA = 2")
            oConn.ExecuteNonQuery("update FRAZIONI_COND_PAG set PERC = 100 where IDCOND_PAG = 1 and RIGA = 1")
            clsSingletonCollection.Reset()
        End Try
        oConn.Close()
    End Sub

End Class
