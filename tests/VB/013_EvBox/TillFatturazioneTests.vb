Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>
''' 013's billing screen (MODALITA_AVVIO FATTURAZIONE): frmFatturazione over this class's room, a table
''' holding a delivered order, and the bill frmRicevutaFattura opened on it, paid and printed.
''' </summary>
<Collection("WinForms")>
Public Class TillFatturazioneTests

    Friend Const ID_PC As Long = 9361, ID_SALA As Long = 9362, ID_TIPO As Long = 9363, ID_F1 As Long = 9364, ID_F2 As Long = 9365

    ''' <summary>This class's workstation in FATTURAZIONE mode at its room with tables F1 and F2, receipts (10) on
    ''' the DEMO FISCALE printer, fiscal receipts (18) and invoices (2) on DEMO NON FISCALE; customer 2 is the
    ''' usual customer of the orders' receipts, the pizza the article a share of a split bill is sold as; cash (1) is its
    ''' only payment method.</summary>
    Friend Shared Function Postazione(oConn As IConnection) As ClassiInterfaccia.ClientPC
        TillTablesTests.Articolo(oConn)
        For Each cSql In {"delete from OCCUPAZIONE where IDUBICAZIONE in (9364, 9365)",
                          "delete from UBICAZIONE where IDUBICAZIONE between 9362 and 9365",
                          "delete from TIPO_UBICAZIONE where IDTIPO_UBICAZIONE = 9363",
                          "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = 9361",
                          "delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = 9361",
                          "delete from POSTAZIONI where IDPOSTAZIONE = 9361",
                          "delete from STAMPANTI where IDPRINT in (9366, 9367)",
                          "delete from PROPRIETA_GENERALI where PROPRIETA in ('CLIENTE_ABITUALE_ORD', 'ARTICOLO_PAGAMENTO_PER_PERSONA')",
                          "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('CLIENTE_ABITUALE_ORD', '2')",
                          "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('ARTICOLO_PAGAMENTO_PER_PERSONA', '9136')",
                          "insert into POSTAZIONI (IDPOSTAZIONE, DESCR, STRINGID, TIPO, IDZONA) values (9361, 'Fatture 013', 'TILL013FATTURE', 0, 0)",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9361, 'MODALITA_AVVIO', 'FATTURAZIONE')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9361, 'UBICAZIONE_AVVIO', '9362')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9361, 'MODALITA_PAGAMENTO_PREVISTE', '1')",
                          "insert into STAMPANTI (IDPRINT, NOME, TIPO, MODELLO) values (9366, 'Scontrini 013', 'FS', 'DEMO FISCALE')",
                          "insert into STAMPANTI (IDPRINT, NOME, TIPO, MODELLO) values (9367, 'Fatture 013', 'NR', 'DEMO NON FISCALE')",
                          "insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT) values (9361, 10, 9366)",
                          "insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT) values (9361, 18, 9367)",
                          "insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT) values (9361, 2, 9367)",
                          "insert into TIPO_UBICAZIONE (IDTIPO_UBICAZIONE, DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values (9363, 'TAVOLO F013', 0, 4, 'Tahoma', 10, 1, 0, 0, -16777216, 80, 60)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (9362, 0, 0, 1, 0, 'SALA F013', 1, 0, 1, 0, 0, 0, 0, -1)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (9364, 9362, 9363, 0, 4, 'F1', 1, 0, 1, 10, 20, 0, 0, 0)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (9365, 9362, 9363, 0, 4, 'F2', 1, 0, 2, 10, 120, 0, 0, 0)",
                          "commit"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Return New ClassiInterfaccia.ClientPC(oConn, ID_PC)
    End Function

    ''' <summary>An order (16) of nQta pizzas at 2.50, its rows delivered (20), on table F1 occupied for 2 covers as the
    ''' order screen occupies it (034's Occupa, state 300); returns its IDDOC.</summary>
    Friend Shared Function Ordine(oConn As IConnection, nQta As Decimal) As Long
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(16, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = oDoc.Destinatario.Valuta
        oDoc.AddRiga(New clsRigaDocumento(New clsArticolo(9136, oConn), oDoc.Valuta, oDoc.Destinatario.TipoListino, nQta, oConn, 0))
        Assert.True(oDoc.SaveDocumento(False, False))
        Dim oPar As New clsParameters(":pID", oDoc.IdDoc)
        oConn.ExecuteNonQuery("update VENDITE set IDSTATO_AVANZAMENTO = 20 where IDDOC = :pID", oPar, True)
        Assert.True(New ClassiGestionePosti.clsUbicazioneInVendita(ID_F1, 0, 0, oConn).Occupa(oDoc.IdDoc, ID_F1, 2))
        Return oDoc.IdDoc
    End Function

    ''' <summary>The billing screen as mdlMainBox opens it in FATTURAZIONE mode, at the workstation's start place.</summary>
    Friend Shared Function Fatturazione(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC) As EvBox.frmFatturazione
        EvBox.MdlMainBox.oConnection = oConn
        Dim oRoot = GetType(EvBox.MdlMainBox).GetMethod("GetUbicazioneInVenditaRoot", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {oPc})
        Return New EvBox.frmFatturazione(oConn, oPc, CType(oRoot, ClassiGestionePosti.clsUbicazioneInVendita), New EvBox.clsOperatoreBox(1, oConn))
    End Function

    ''' <summary>Touches a table of the map, as a finger does.</summary>
    Friend Shared Sub Tocca(oFatt As EvBox.frmFatturazione, nId As Long)
        Dim oBtn = oFatt.VenditaUbicazioni.Ubicazioni.Cast(Of ClassiGestionePosti.clsButtonVenditaUbicazione).First(Function(b) b.UbicazioneInvendita.IdUbicazione = nId)
        Invoke(oBtn, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>On the billing screen: touch table F1, open its bill (CREA FATTURA), let act work on it once its
    ''' rows are in the receipt, then close it (SALVA). The cash calculator takes the amount it proposes; the
    ''' printers' paper goes to receipts, message boxes are answered Yes into msgs. Returns whether the screen went
    ''' back to the orders.</summary>
    Friend Shared Function Conto(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC, act As Action(Of EvBox.frmRicevutaFattura),
                                 receipts As List(Of String), msgs As List(Of String)) As Boolean
        Dim tmrBoxes = AnswerBoxes(DialogResult.Yes, msgs), tmrR = Till013.ReadReceipts(receipts)
        Try
            Using oFatt = Fatturazione(oConn, oPc)
                TillTablesTests.WhenShown(Of EvBox.frmRicevutaFattura)(
                    Sub(f)
                        ' no window manager under Xvfb: the activation that loads the rows, as a shown bill gets it
                        Invoke(f, "OnActivated", EventArgs.Empty)
                        Dim t0 = Now
                        While Find(Of Panel)(f, Function(l) l.Name = "pnlItemRicevuta").Controls.Count = 0 AndAlso (Now - t0).TotalSeconds < 20
                            Application.DoEvents() : Threading.Thread.Sleep(50)
                        End While
                        act(f)
                        TillTablesTests.Btn(f, "btnSave").PerformClick()
                    End Sub)
                TillTablesTests.WhenShown(Of EvBox.frmCalculator)(Sub(f) TillTablesTests.Btn(f, "btnOK").PerformClick())
                oFatt.Show()
                Invoke(oFatt, "OnActivated", EventArgs.Empty)
                TillTablesTests.Btn(oFatt, "btnViewSala").PerformClick() ' Tavoli da fatturare
                Application.DoEvents()
                Tocca(oFatt, ID_F1)
                TillTablesTests.Btn(oFatt, "btnCreaFattura").PerformClick()
                Conto = oFatt.OrdiniClicked
                oFatt.Close()
            End Using
        Finally
            tmrBoxes.Stop() : tmrR.Stop()
            TillTablesTests.StopDrivers()
        End Try
    End Function

    ''' <summary>Type, amount and number of the document that billed the order's rows.</summary>
    Private Shared Function Fatturato(oConn As IConnection, nIdOrdine As Long) As Object
        Return Db009.Scalar(oConn, "select D.IDTIP_DOC || '|' || sum(V.IMPORTO) || '|' || max(C.CONTATORE) from VENDITE O, VENDITE V, DOCUMENTI D, CONTATORI_DOCUMENTI C " &
                            "where O.IDDOC = :pID and V.IDVEND_PREC = O.IDVEND and D.IDDOC = V.IDDOC and C.IDDOC = D.IDDOC group by D.IDTIP_DOC", New clsParameters(":pID", nIdOrdine))
    End Function

    ''' <summary>Billing a table: the bill opens with the order's rows in the receipt, which is paid in cash and printed on
    ''' the DEMO FISCALE printer; the receipt's rows point at the order's, and the screen goes back to the orders.</summary>
    <Fact>
    Public Sub ATableIsBilledWithAReceiptPaidInCash()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdOrdine = Ordine(oConn, 2)
        Dim receipts As New List(Of String), msgs As New List(Of String)
        Assert.True(Conto(oConn, oPc, Sub(f) TillTablesTests.Btn(f, "btnEMETTI").PerformClick(), receipts, msgs))
        Assert.Empty(msgs)
        Assert.Equal(1, receipts.Count)
        Assert.Matches("PIZZA 013", receipts(0))
        Assert.StartsWith("10|5|", Fatturato(oConn, nIdOrdine))
        oConn.Close()
    End Sub

    ''' <summary>Customer 9370 T013 VERDI SRL, with the data an invoice needs; the invoice's customer screen finds it by
    ''' name and a touch picks it.</summary>
    Friend Shared Sub ClienteFattura(oConn As IConnection)
        oConn.ExecuteNonQuery("delete from ANAGRAFICA where IDANAGRAFICA = 9370")
        oConn.ExecuteNonQuery("insert into ANAGRAFICA (IDANAGRAFICA, DESCR, RAG_SOC, PARTITA_IVA, INDIRIZZO, CIVICO, LOCALITA, CAP, PROV, IDNAZ, IDVALUTA, IDIVA, IDTIPO_LISTINO, IDMOD_PAG, IDCOND_PAG, IDTIPO_GIACENZA, IDSTATO) " &
                              "values (9370, 'T013 VERDI SRL', 'T013 VERDI SRL', '01234567890', 'VIA ROMA', '1', 'MILANO', '20100', 'MI', 'IT', 'EUR', 1, 0, 1, 1, 0, 1)")
        ClassiAnagrafica.clsAnagraficaList.CollectionAnagrafica = Nothing
        ClassiAnagrafica.clsAnagraficaList.InitList(oConn)
        TillTablesTests.WhenShown(Of ClassiAnagrafica.frmAnagraficaFatturazione)(Sub(f)
                                                                                    Invoke(f, "OnActivated", EventArgs.Empty)
                                                                                    f.ShowEditAfterSelect = False
                                                                                    TillTablesTests.Btn(f, "btnCloseEditor").PerformClick()
                                                                                    Find(Of TextBox)(f, Function(t) t.Name = "txtSearch").Text = "T013 VER"
                                                                                    TillTablesTests.Btn(f, "btnOKRicerca").PerformClick()
                                                                                End Sub)
    End Sub

    ''' <summary>An invoice under a number of its own: a long press on FATTURA asks for the number, a touch picks the
    ''' customer, and the invoice paid in cash is printed on DEMO NON FISCALE and counted under that number.</summary>
    <Fact>
    Public Sub ATableIsInvoicedUnderAManualNumber()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdOrdine = Ordine(oConn, 1)
        ClienteFattura(oConn)
        Dim nNumero = ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(oConn, 2, 0) + 40
        Dim receipts As New List(Of String), msgs As New List(Of String)
        TillTablesTests.WhenShown(Of EvBox.frmSelectNumFatturaManuale)(Sub(f)
                                                                           f.NumeroFattura = nNumero
                                                                           TillTablesTests.Btn(f, "btnSAVE").PerformClick()
                                                                       End Sub)
        Assert.True(Conto(oConn, oPc, Sub(f)
                                          Dim btnFattura = Find(Of EvBox.clsBtnRicevutaFattura)(f, Function(b) b.Name = "btnAnagrafica")
                                          Invoke(btnFattura, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                          Dim t0 = Now
                                          While Not btnFattura.TextNextVoid.EndsWith(nNumero.ToString) AndAlso (Now - t0).TotalSeconds < 10
                                              Application.DoEvents() : Threading.Thread.Sleep(50)
                                          End While
                                          Invoke(btnFattura, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                          btnFattura.PerformClick()
                                          TillTablesTests.Btn(f, "btnEMETTI").PerformClick()
                                      End Sub, receipts, msgs))
        Assert.Equal(1, receipts.Count)
        Assert.Matches("T013 VERDI SRL", receipts(0))
        Assert.Equal("2|2.5|" & nNumero, Fatturato(oConn, nIdOrdine))
        oConn.Close()
    End Sub

    ''' <summary>An invoice to a customer with no currency fails to save: the order's rows stay delivered (20), to be
    ''' billed again, rather than issued with no document.</summary>
    <Fact>
    Public Sub AnInvoiceThatFailsToSaveLeavesTheRowsToBill()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdOrdine = Ordine(oConn, 1)
        ClienteFattura(oConn)
        oConn.ExecuteNonQuery("update ANAGRAFICA set IDVALUTA = null where IDANAGRAFICA = 9370")
        oConn.ExecuteNonQuery("commit")
        Dim receipts As New List(Of String), msgs As New List(Of String), errs As New List(Of String)
        Dim tmrErr = Till013.CloseSystemBoxes(errs)
        Try
            Conto(oConn, oPc, Sub(f)
                                  Find(Of EvBox.clsBtnRicevutaFattura)(f, Function(b) b.Name = "btnAnagrafica").PerformClick()
                                  TillTablesTests.Btn(f, "btnEMETTI").PerformClick()
                              End Sub, receipts, msgs)
        Finally
            tmrErr.Stop()
        End Try
        Assert.Empty(receipts)
        Assert.Equal(20D, Db009.Scalar(oConn, "select max(IDSTATO_AVANZAMENTO) from VENDITE where IDDOC = :pID", New clsParameters(":pID", nIdOrdine)))
        oConn.Close()
    End Sub

    ''' <summary>The documents issued after nIdDocDa (the order): type and amount of each row, in order.</summary>
    Private Shared Function Quote(oConn As IConnection, nIdDocDa As Long) As String
        Dim rs As IRecordSet = oConn.ExecuteQuery("select D.IDTIP_DOC, V.IMPORTO from DOCUMENTI D, VENDITE V where D.IDDOC > :pID and D.IDTIP_DOC in (2, 10, 18) and V.IDDOC = D.IDDOC order by D.IDDOC", New clsParameters(":pID", nIdDocDa))
        Dim l As New List(Of String)
        While Not rs.EOF
            l.Add(rs.Fields(0).Value.ToString & ":" & CDec(rs.Fields(1).Value).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
            rs.MoveNext()
        End While
        rs.Close()
        Return String.Join(" ", l)
    End Function

    Private Shared Sub Tasto(oCalc As Control, cKey As String)
        Invoke(Find(Of ClassiInterfaccia.clsBoxButton)(oCalc, Function(b) b.Tag IsNot Nothing AndAlso b.Tag.ToString = cKey), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>The row panels of the scalar bill in row order (the last is the empty trailing row).</summary>
    Private Shared Function Righe(f As EvBox.frmRicevutaFatturaContoScalare) As List(Of Panel)
        Return Find(Of ClassiInterfaccia.clsPanelScroll)(f, Function(p) p.Name = "panelItems").Controls.Cast(Of Panel).OrderBy(Function(p) p.TabIndex).ToList
    End Function

    ''' <summary>The bill as a receipt split per person for 2 covers, the split confirmed as the dialog lays it out.</summary>
    Private Shared Function ContoPerDue(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC, receipts As List(Of String), msgs As List(Of String)) As Boolean
        TillTablesTests.WhenShown(Of EvBox.frmCoperti)(Sub(f)
                                                         f.NumeroCoperti = 2
                                                         TillTablesTests.Btn(f, "btnOK").PerformClick()
                                                     End Sub)
        ' the dialog lays out a row a person (and the empty last one) when shown
        TillTablesTests.WhenShown(Of EvBox.frmRicevutaFatturaContoScalare)(Sub(f) TillTablesTests.Btn(f, "btnOK").PerformClick(), Function(f) Righe(f).Count = 3)
        Return Conto(oConn, oPc, Sub(f)
                                     TillTablesTests.Btn(f, "btnFunctionRICEVUTA").PerformClick()
                                     TillTablesTests.Btn(f, "btnContoPerPersona").PerformClick()
                                 End Sub, receipts, msgs)
    End Function

    ''' <summary>Split bill: the bill of 5.00 split for 2 covers is emitted as two fiscal receipts of 2.50 each (the
    ''' per-person article at the share), both printed, and the order's rows are billed.</summary>
    <Fact>
    Public Sub ABillIsSplitPerPerson()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdOrdine = Ordine(oConn, 2)
        Dim receipts As New List(Of String), msgs As New List(Of String)
        Assert.True(ContoPerDue(oConn, oPc, receipts, msgs))
        Assert.Empty(msgs)
        Assert.Equal(2, receipts.Count)
        Assert.Equal("18:2.50 18:2.50", Quote(oConn, nIdOrdine))
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from VENDITE where IDDOC = :pID and IDSTATO_AVANZAMENTO = 24", New clsParameters(":pID", nIdOrdine)))
        oConn.Close()
    End Sub

    ''' <summary>Scalar bill: of the bill of 5.00 the first row is cut to 2.00 on the calculator and made a receipt, the
    ''' rest (3.00) goes to the next row as a fiscal receipt; each is emitted and printed on its printer.</summary>
    <Fact>
    Public Sub ABillIsPaidInScalarRows()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdOrdine = Ordine(oConn, 2)
        Dim receipts As New List(Of String), msgs As New List(Of String)
        TillTablesTests.WhenShown(Of EvBox.frmRicevutaFatturaContoScalare)(
            Sub(f)
                ' the first row holds the whole bill: 2 on the calculator, then SCONTRINO
                Dim oRiga1 = Righe(f)(0)
                Tasto(Find(Of EvBox.usrCalculator)(f), "2")
                Find(Of ClassiInterfaccia.clsBoxCheckBox)(oRiga1, Function(c) c.Tag.ToString = "S").PerformClick()
                ' the trailing row takes the rest: RICEVUTA
                Dim oRiga2 = Righe(f)(1)
                Invoke(oRiga2.Controls.OfType(Of Label).First, "OnClick", EventArgs.Empty)
                Find(Of ClassiInterfaccia.clsBoxCheckBox)(oRiga2, Function(c) c.Tag.ToString = "R").PerformClick()
                TillTablesTests.Btn(f, "btnOK").PerformClick()
            End Sub, Function(f) Righe(f).Count = 2)
        Assert.True(Conto(oConn, oPc, Sub(f)
                                          TillTablesTests.Btn(f, "btnFunctionRICEVUTA").PerformClick()
                                          TillTablesTests.Btn(f, "btnContoScalare").PerformClick()
                                      End Sub, receipts, msgs))
        Assert.Empty(msgs)
        Assert.Equal(2, receipts.Count)
        Assert.Equal("10:2.00 18:3.00", Quote(oConn, nIdOrdine))
        oConn.Close()
    End Sub

    ''' <summary>Without the usual customer (CLIENTE_ABITUALE_ORD) a receipt is refused, and without the per-person article
    ''' (ARTICOLO_PAGAMENTO_PER_PERSONA) a split bill is: each says what to set, and nothing is issued.</summary>
    <Fact>
    Public Sub WithoutTheBillSettingsNothingIsIssued()
        Dim oConn = Db009.OpenChecked()
        Postazione(oConn)
        oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA in ('CLIENTE_ABITUALE_ORD', 'ARTICOLO_PAGAMENTO_PER_PERSONA')")
        oConn.ExecuteNonQuery("commit")
        Dim oPc As New ClassiInterfaccia.ClientPC(oConn, ID_PC)
        Dim nIdOrdine = Ordine(oConn, 2)
        Dim receipts As New List(Of String), msgs As New List(Of String)
        ContoPerDue(oConn, oPc, receipts, msgs)
        Assert.Contains("Indicare nella configurazione di sistema il prodotto da stampare sul conto per persona.", msgs)
        Conto(oConn, oPc, Sub(f) TillTablesTests.Btn(f, "btnEMETTI").PerformClick(), receipts, msgs)
        Assert.Contains("Indicare un cliente o selezionare RICEVUTA", msgs)
        Assert.Empty(receipts)
        Assert.Equal("", Quote(oConn, nIdOrdine))
        oConn.Close()
    End Sub

    ''' <summary>A discount on the order's row: of the bill of 5.00 with 1.00 off its row, 4.00 is to be paid, as the
    ''' receipt issued bills it.</summary>
    <Fact>
    Public Sub ABillAsksTheOrderRowsDiscountedAmount()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdOrdine = Ordine(oConn, 2)
        oConn.ExecuteNonQuery("update VENDITE set VAL_SCONTO = 1 where IDDOC = :pID", New clsParameters(":pID", nIdOrdine), True)
        Dim receipts As New List(Of String), msgs As New List(Of String)
        Dim nDaSaldare As Decimal = -1
        Assert.True(Conto(oConn, oPc, Sub(f)
                                          nDaSaldare = CDec(Field(f, "nTotaleDaSaldare"))
                                          TillTablesTests.Btn(f, "btnEMETTI").PerformClick()
                                      End Sub, receipts, msgs))
        Assert.Equal(4D, nDaSaldare)
        Assert.Equal(1, receipts.Count)
        oConn.Close()
    End Sub

    ''' <summary>Scalar bill: the first row holds the whole bill of 5.00 (made a receipt), and a type ticked on the empty
    ''' trailing row after it (nothing left to pay) adds no second document: one receipt of 5.00 is issued.</summary>
    <Fact>
    Public Sub ATypeOnTheEmptyTrailingRowOfAScalarBillIssuesNothing()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdOrdine = Ordine(oConn, 2)
        Dim receipts As New List(Of String), msgs As New List(Of String)
        TillTablesTests.WhenShown(Of EvBox.frmRicevutaFatturaContoScalare)(
            Sub(f)
                Find(Of ClassiInterfaccia.clsBoxCheckBox)(Righe(f)(0), Function(c) c.Tag.ToString = "S").PerformClick()
                Find(Of ClassiInterfaccia.clsBoxCheckBox)(Righe(f)(1), Function(c) c.Tag.ToString = "R").PerformClick()
                TillTablesTests.Btn(f, "btnOK").PerformClick()
            End Sub, Function(f) Righe(f).Count = 2)
        Assert.True(Conto(oConn, oPc, Sub(f)
                                          TillTablesTests.Btn(f, "btnFunctionRICEVUTA").PerformClick()
                                          TillTablesTests.Btn(f, "btnContoScalare").PerformClick()
                                      End Sub, receipts, msgs))
        Assert.Empty(msgs)
        Assert.Equal(1, receipts.Count)
        Assert.Equal("10:5.00", Quote(oConn, nIdOrdine))
        oConn.Close()
    End Sub
End Class
