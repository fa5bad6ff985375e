Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>Inventario from 014's warehouse menu: counting in 012's frmInventario and saving the type-20 document.</summary>
<Collection("WinForms")>
Public Class InventarioMagazzinoTests

    ''' <summary>Stock article 9701 (purchase price 1.20 from supplier 3, 10 in stock from a goods-in note) and
    ''' 9702 (no purchase price); returns the first date later than every stock document.</summary>
    Private Shared Function Articoli(oConn As IConnection) As Date
        Db009.ArticoloDiProva(oConn)
        ' earlier runs' notes and counts of these articles go first
        For Each cSql In {"delete from MOVIMENTI where IDARTICOLO in (9701, 9702)", "delete from MOVIMENTI_PROV where IDARTICOLO in (9701, 9702)",
                          "delete from DOCUMENTI where IDDOC in (select IDDOC from VENDITE where IDARTICOLO in (9701, 9702))",
                          "delete from VENDITE where IDARTICOLO in (9701, 9702)", "delete from LISTINO where IDLISTINO in (9711, 9712)", "delete from LISTINI_ARTICOLI where IDARTICOLO in (9701, 9702)",
                          "delete from ARTICOLI where IDARTICOLO in (9701, 9702)", "delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO in (9701, 9702)",
                          "delete from GIACENZE where IDARTICOLO in (9701, 9702)", "delete from FORNITORI_ABITUALI where IDARTICOLO in (9701, 9702)",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9701, 'ARANCIATA', 'ARANCIATA 33CL', 'ARA33', 1, 0, 9100, 1, 0, 0, 0, 0, 0)",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9702, 'CHINOTTO', 'CHINOTTO 33CL', 'CHI33', 1, 0, 9100, 1, 0, 0, 0, 0, 0)",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9711, 9701, 0, 0, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9711, 9711, 0, 1, 2.5, 2.05, 0.45, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9712, 9701, 3, 1, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9712, 9712, 0, 1, 1.2, 0.98, 0.22, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        For Each nId In {9701, 9702}
            oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (:pA, 'E', 1)", New clsParameters(":pA", nId))
            oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (:pA, 'U', 2)", New clsParameters(":pA", nId))
        Next
        Dim oEntrata As New clsDocumento(oConn)
        oEntrata.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.BollaDiEntrata, oConn)
        oEntrata.Mittente = New clsAnagrafica(3, oConn)
        oEntrata.Destinatario = New clsAnagrafica(1, oConn)
        oEntrata.DestinatarioMerce = oEntrata.Destinatario
        oEntrata.Valuta = clsValuta.GetValutaDefault(oConn)
        oEntrata.AddRiga(New clsArticolo(9701, oConn), 10, 0)
        For Each r As clsRigaDocumento In oEntrata.Righe
            r.IdCategoriaDestinatarioMerce = 2
        Next
        Assert.True(oEntrata.SaveDocumento())
        Assert.Equal(10D, New clsArticolo(9701, oConn).GetGiacenza(1, 2))
        Return CDate(Db009.Scalar(oConn, "select greatest(sysdate, (select max(DATA_INS) from V_DOCUMENTI where IDTIP_DOC in (14, 20, 22, 26, 30, 32, 34, 36)), " &
                                         "(select nvl(max(DATA_INS), sysdate) from SCARICO_VENDITE)) from DUAL")).AddSeconds(1)
    End Function

    ''' <summary>Keeps the grid rows of the given articles (the count of this test), types each one's counted
    ''' quantity and confirms with OK.</summary>
    Private Shared Sub Conta(f As frmInventario, counts As Dictionary(Of Long, Decimal))
        Dim dgv = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvInventario")
        For Each r In dgv.Rows.Cast(Of DataGridViewRow).ToList
            If r.Cells(0).Value Is Nothing OrElse Not counts.ContainsKey(CType(r.Cells(0).Value, clsArticolo).IdArticolo) Then dgv.Rows.Remove(r)
        Next
        Assert.Equal(counts.Count, dgv.Rows.Count)
        For Each r As DataGridViewRow In dgv.Rows
            r.Selected = True
            Assert.Same(r, Ui012.Field(f, "oRowSelected"))
            Ui012.Find(Of ClassiInterfaccia.clsTextBoxNumber)(f, Function(t) t.Name = "txtQta").Number = counts(CType(r.Cells(0).Value, clsArticolo).IdArticolo)
            r.Selected = False
        Next
        Ui012.Invoke(f, "btnOK_Click", f, EventArgs.Empty)
    End Sub

    ''' <summary>Runs a job with the shops' Italian locale (the quantity box reads numbers as it writes them),
    ''' answering its boxes with Yes; gives the boxes' texts.</summary>
    Private Shared Function Esegui(job As Action) As List(Of String)
        Dim msgs As New List(Of String)
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Dim tmr = Ui012.AnswerBoxes(DialogResult.Yes, msgs)
        Try
            job()
        Finally
            tmr.Stop()
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
        Return msgs
    End Function

    ''' <summary>Counts in frmInventario as 014's Inventario opens it (the error paths of its save).</summary>
    Private Shared Function Conta(oConn As IConnection, dData As Date, counts As Dictionary(Of Long, Decimal), ByRef lSaved As Boolean) As List(Of String)
        Dim lOk As Boolean
        Dim msgs = Esegui(Sub()
                              Using f As New frmInventario(oConn, clsDocumento.DefTipiDocumento.InventarioAnteprima, 0, dData)
                                  f.Show()
                                  Application.DoEvents()
                                  Conta(f, counts)
                                  lOk = f.DialogResult = DialogResult.OK
                              End Using
                          End Sub)
        lSaved = lOk
        Return msgs
    End Function

    ''' <summary>Inventario on the warehouse menu: a new count in the list, its date, the count, saved as a type-20 document.</summary>
    <Fact>
    Public Sub InventoryStartsFromTheWarehouseMenu()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim dData = Articoli(oConn)
            Dim oPc As New ClassiInterfaccia.ClientPC(oConn)
            Dim lCounted As Boolean = False
            Dim cErrore As String = Nothing
            Dim oSeen As New List(Of Form)
            ' the user on each screen the job opens
            Dim tmrUser As New Timer With {.Interval = 150}
            AddHandler tmrUser.Tick, Sub()
                                         For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not oSeen.Contains(x)).ToList
                                             If TypeOf f Is TorviRen.frmListaDocumentiMagazzino Then
                                                 oSeen.Add(f)
                                                 Ui012.Invoke(f, "btnNew_Click", f, EventArgs.Empty)
                                             ElseIf TypeOf f Is TorviRen.frmDataInventario Then
                                                 oSeen.Add(f)
                                                 Ui012.Find(Of DateTimePicker)(f, Function(d) d.Name = "dtInventario").Value = dData
                                                 Ui012.Invoke(f, "btnOK_Click", f, EventArgs.Empty)
                                             ElseIf TypeOf f Is frmInventario AndAlso DocMagazzinoTests.Ctl(f, "chkCategoria").Enabled Then
                                                 ' once its Shown work is done (it enables the category box last)
                                                 oSeen.Add(f)
                                                 lCounted = True
                                                 Try
                                                     Conta(DirectCast(f, frmInventario), New Dictionary(Of Long, Decimal) From {{9701, 7D}})
                                                 Catch ex As Exception
                                                     ' a failed count closes the screen: the job ends and leaves nothing open
                                                     cErrore = ex.ToString
                                                     f.Close()
                                                 End Try
                                             End If
                                         Next
                                     End Sub
            Dim msgs As List(Of String)
            Using fMag As New TorviRen.frmMagazzino(oConn, oPc)
                fMag.Show()
                tmrUser.Start()
                Try
                    msgs = Esegui(Sub() Ui012.Invoke(fMag, "btnInventario_Click", fMag, EventArgs.Empty))
                Finally
                    tmrUser.Stop()
                End Try
            End Using
            Assert.True(lCounted, String.Join(" | ", msgs))
            Assert.True(cErrore Is Nothing, cErrore)
            Assert.Contains("Confermare l'Inventario ?", msgs)
            Dim nIdDoc = CLng(Db009.Scalar(oConn, "select max(IDDOC) from V_DOCUMENTI where IDTIP_DOC = 20 and DATA_INS = :pD", New clsParameters(":pD", dData)))
            ' 3 fewer than the 10 in stock: an exit line of 3, a provisional movement from 10, and the count's snapshot valued at the purchase price
            Assert.Equal(3D, CDec(Db009.Scalar(oConn, "select sum(QTA) from VENDITE where IDDOC = :pD and IDARTICOLO = 9701 and IDCAUSALE_MAG = 84", New clsParameters(":pD", nIdDoc))))
            Assert.Equal("U10", CStr(Db009.Scalar(oConn, "select TIPO || QTA_PREC_TOT from MOVIMENTI_PROV where IDVEND in (select IDVEND from VENDITE where IDDOC = :pD)", New clsParameters(":pD", nIdDoc))))
            Assert.Equal("7 8.4", CStr(Db009.Scalar(oConn, "select QTA_CONTATA || ' ' || COSTO_LORDO_CONTATO from INVENTARIO_PROVVISORIO where IDINVENTARIO = :pD and IDARTICOLO = 9701", New clsParameters(":pD", nIdDoc))))
        Finally
            oConn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CountIsRefusedBeforeLaterDocumentsOrWithoutPurchasePrice()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim dData = Articoli(oConn)
            Dim lSaved As Boolean
            Dim cContati = "select count(*) from VENDITE where IDARTICOLO = 9701 and IDDOC in (select IDDOC from DOCUMENTI where IDTIP_DOC = 20)"
            Dim nContati = CLng(Db009.Scalar(oConn, cContati))
            ' a goods-in note later than the count date: a second before the note of 9701
            Dim dNota = CDate(Db009.Scalar(oConn, "select max(DATA_INS) from DOCUMENTI where IDDOC in (select IDDOC from VENDITE where IDARTICOLO = 9701)"))
            Dim msgs = Conta(oConn, dNota.AddSeconds(-1), New Dictionary(Of Long, Decimal) From {{9701, 7D}}, lSaved)
            Assert.False(lSaved)
            Assert.Contains(msgs, Function(m) m.StartsWith("Data manuale precedente agli ultimi documenti"))
            ' an article without a purchase price
            msgs = Conta(oConn, dData, New Dictionary(Of Long, Decimal) From {{9701, 7D}, {9702, 1D}}, lSaved)
            Assert.False(lSaved)
            Assert.Contains(msgs, Function(m) m.StartsWith("Impossibile determinare il costo per l'articolo CHINOTTO"))
            Assert.Equal(nContati, CLng(Db009.Scalar(oConn, cContati)))
        Finally
            oConn.Close()
        End Try
    End Sub

End Class
